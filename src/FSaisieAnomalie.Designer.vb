<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FSaisieAnomalie
    Inherits System.Windows.Forms.Form

    Private WithEvents V_Fond As Windows.Forms.Label
    Private WithEvents P_Commande As Windows.Forms.Panel
    Private WithEvents B_Quitter As Windows.Forms.Button
    Private WithEvents B_Valider As Windows.Forms.Button
    Private WithEvents U_Motif As UMotif

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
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
        B_Quitter = New Windows.Forms.Button()
        B_Valider = New Windows.Forms.Button()
        U_Motif = New UMotif()
        P_Commande.SuspendLayout()
        SuspendLayout()
        '
        'V_Fond
        '
        V_Fond.Dock = Windows.Forms.DockStyle.Fill
        V_Fond.Location = New Drawing.Point(0, 0)
        V_Fond.Name = "V_Fond"
        V_Fond.Size = New Drawing.Size(1000, 420)
        V_Fond.TabIndex = 2
        '
        'P_Commande
        '
        P_Commande.Controls.Add(B_Quitter)
        P_Commande.Controls.Add(B_Valider)
        P_Commande.Location = New Drawing.Point(870, 10)
        P_Commande.Name = "P_Commande"
        P_Commande.Size = New Drawing.Size(120, 400)
        P_Commande.TabIndex = 1
        '
        'B_Quitter
        '
        B_Quitter.DialogResult = Windows.Forms.DialogResult.Cancel
        B_Quitter.Location = New Drawing.Point(10, 350)
        B_Quitter.Name = "B_Quitter"
        B_Quitter.Size = New Drawing.Size(100, 40)
        B_Quitter.TabIndex = 1
        B_Quitter.Text = "Quitter"
        '
        'B_Valider
        '
        B_Valider.DialogResult = Windows.Forms.DialogResult.OK
        B_Valider.Location = New Drawing.Point(10, 300)
        B_Valider.Name = "B_Valider"
        B_Valider.Size = New Drawing.Size(100, 40)
        B_Valider.TabIndex = 0
        B_Valider.Text = "Valider"
        '
        'U_Motif
        '
        U_Motif.Font = New Drawing.Font("Arial", 9.75!)
        U_Motif.Location = New Drawing.Point(20, 15)
        U_Motif.Name = "U_Motif"
        U_Motif.Size = New Drawing.Size(840, 385)
        U_Motif.TabIndex = 0
        U_Motif.ValeurCadre = "Motif"
        '
        'FSaisieAnomalie
        '
        AutoScaleMode = Windows.Forms.AutoScaleMode.None
        ClientSize = New Drawing.Size(1000, 420)
        Controls.Add(U_Motif)
        Controls.Add(P_Commande)
        Controls.Add(V_Fond)
        Font = New Drawing.Font("Arial", 9.75!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Name = "FSaisieAnomalie"
        StartPosition = Windows.Forms.FormStartPosition.CenterParent
        Text = "Saisie des anomalies"
        P_Commande.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

End Class
