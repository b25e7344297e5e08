<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FRéglement
    Inherits System.Windows.Forms.Form

    Private WithEvents V_Fond As Windows.Forms.Label
    Private WithEvents P_Commande As Windows.Forms.Panel
    Private WithEvents B_Principale As Windows.Forms.Button
    Private WithEvents B_Feuille As Windows.Forms.Button
    Private WithEvents U_Image As UImage
    Private WithEvents B_Rencontre As Windows.Forms.Button
    Private WithEvents U_Commande As UCommande
    Private WithEvents U_Formats As UCatégories

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
                End If
                If ADimension IsNot Nothing Then
                    ADimension.Dispose()
                    ADimension = Nothing
                End If
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée en utilisant le Concepteur Windows Form. 
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        V_Fond = New Windows.Forms.Label()
        P_Commande = New Windows.Forms.Panel()
        B_Rencontre = New Windows.Forms.Button()
        B_Feuille = New Windows.Forms.Button()
        B_Principale = New Windows.Forms.Button()
        U_Commande = New UCommande()
        U_Image = New UImage()
        U_Formats = New UCatégories()
        P_Commande.SuspendLayout()
        SuspendLayout()
        '
        'V_Fond
        '
        V_Fond.Dock = Windows.Forms.DockStyle.Fill
        V_Fond.Location = New Drawing.Point(0, 0)
        V_Fond.Name = "V_Fond"
        V_Fond.Size = New Drawing.Size(1200, 655)
        V_Fond.TabIndex = 3
        '
        'P_Commande
        '
        P_Commande.Anchor = Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right
        P_Commande.Controls.Add(U_Formats)
        P_Commande.Controls.Add(B_Rencontre)
        P_Commande.Controls.Add(B_Feuille)
        P_Commande.Controls.Add(B_Principale)
        P_Commande.Location = New Drawing.Point(1070, 210)
        P_Commande.Name = "P_Commande"
        P_Commande.Size = New Drawing.Size(120, 435)
        P_Commande.TabIndex = 2
        '
        'B_Rencontre
        '
        B_Rencontre.DialogResult = Windows.Forms.DialogResult.Ignore
        B_Rencontre.Location = New Drawing.Point(10, 285)
        B_Rencontre.Name = "B_Rencontre"
        B_Rencontre.Size = New Drawing.Size(100, 40)
        B_Rencontre.TabIndex = 2
        B_Rencontre.Text = "Rencontre"
        '
        'B_Feuille
        '
        B_Feuille.Location = New Drawing.Point(10, 235)
        B_Feuille.Name = "B_Feuille"
        B_Feuille.Size = New Drawing.Size(100, 40)
        B_Feuille.TabIndex = 1
        B_Feuille.Text = "Feuille de marque"
        '
        'B_Principale
        '
        B_Principale.DialogResult = Windows.Forms.DialogResult.Retry
        B_Principale.Location = New Drawing.Point(10, 335)
        B_Principale.Name = "B_Principale"
        B_Principale.Size = New Drawing.Size(100, 40)
        B_Principale.TabIndex = 3
        B_Principale.Text = "Paramètres avant match"
        '
        'U_Commande
        '
        U_Commande.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Right
        U_Commande.Font = New Drawing.Font("Arial", 9.75!)
        U_Commande.Location = New Drawing.Point(1080, 20)
        U_Commande.Name = "U_Commande"
        U_Commande.Size = New Drawing.Size(100, 195)
        U_Commande.TabIndex = 1
        '
        'U_Image
        '
        U_Image.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Right
        U_Image.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        U_Image.Font = New Drawing.Font("Arial", 9.75!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
        U_Image.Location = New Drawing.Point(20, 20)
        U_Image.Name = "U_Image"
        U_Image.Size = New Drawing.Size(1040, 615)
        U_Image.TabIndex = 0
        '
        'U_Formats
        '
        U_Formats.Font = New Drawing.Font("Arial", 9.75!)
        U_Formats.Location = New Drawing.Point(0, 75)
        U_Formats.Name = "U_Formats"
        U_Formats.Size = New Drawing.Size(120, 101)
        U_Formats.TabIndex = 0
        U_Formats.ValeurCadre = "Format"
        U_Formats.ValeurVisible = New Boolean() {True, False, True, True}
        '
        'FRéglement
        '
        AutoScaleMode = Windows.Forms.AutoScaleMode.None
        ClientSize = New Drawing.Size(1200, 655)
        Controls.Add(U_Commande)
        Controls.Add(U_Image)
        Controls.Add(P_Commande)
        Controls.Add(V_Fond)
        Font = New Drawing.Font("Arial", 9.75!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Name = "FRéglement"
        Text = "Réglement"
        P_Commande.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

End Class
