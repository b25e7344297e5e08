<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FAvertissement
    Inherits System.Windows.Forms.Form

    Private WithEvents V_Fond As Windows.Forms.Label
    Private WithEvents P_Commande As Windows.Forms.Panel
    Private WithEvents B_Quitter As Windows.Forms.Button
    Private WithEvents U_Feu As UFeu
    Private WithEvents L_Texte As Windows.Forms.TextBox
    Private WithEvents B_Valider As Windows.Forms.Button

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

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        V_Fond = New Windows.Forms.Label()
        P_Commande = New Windows.Forms.Panel()
        B_Valider = New Windows.Forms.Button()
        B_Quitter = New Windows.Forms.Button()
        U_Feu = New UFeu()
        L_Texte = New Windows.Forms.TextBox()
        P_Commande.SuspendLayout()
        SuspendLayout()
        '
        'V_Fond
        '
        V_Fond.Dock = Windows.Forms.DockStyle.Fill
        V_Fond.Location = New Drawing.Point(0, 0)
        V_Fond.Name = "V_Fond"
        V_Fond.Size = New Drawing.Size(520, 270)
        V_Fond.TabIndex = 3
        '
        'P_Commande
        '
        P_Commande.Controls.Add(B_Valider)
        P_Commande.Controls.Add(B_Quitter)
        P_Commande.Location = New Drawing.Point(390, 10)
        P_Commande.Name = "P_Commande"
        P_Commande.Size = New Drawing.Size(120, 250)
        P_Commande.TabIndex = 2
        '
        'B_Valider
        '
        B_Valider.DialogResult = Windows.Forms.DialogResult.OK
        B_Valider.Location = New Drawing.Point(10, 150)
        B_Valider.Name = "B_Valider"
        B_Valider.Size = New Drawing.Size(100, 40)
        B_Valider.TabIndex = 0
        B_Valider.Text = "Valider"
        '
        'B_Quitter
        '
        B_Quitter.DialogResult = Windows.Forms.DialogResult.Cancel
        B_Quitter.Location = New Drawing.Point(10, 200)
        B_Quitter.Name = "B_Quitter"
        B_Quitter.Size = New Drawing.Size(100, 40)
        B_Quitter.TabIndex = 1
        B_Quitter.Text = "Quitter"
        '
        'U_Feu
        '
        U_Feu.Location = New Drawing.Point(20, 20)
        U_Feu.Name = "U_Feu"
        U_Feu.Size = New Drawing.Size(32, 32)
        U_Feu.TabIndex = 0
        U_Feu.TabStop = False
        '
        'L_Texte
        '
        L_Texte.BackColor = Drawing.Color.Azure
        L_Texte.Location = New Drawing.Point(70, 20)
        L_Texte.Multiline = True
        L_Texte.Name = "L_Texte"
        L_Texte.ReadOnly = True
        L_Texte.ScrollBars = Windows.Forms.ScrollBars.Vertical
        L_Texte.Size = New Drawing.Size(310, 230)
        L_Texte.TabIndex = 1
        L_Texte.TabStop = False
        '
        'FAvertissement
        '
        AutoScaleMode = Windows.Forms.AutoScaleMode.None
        ClientSize = New Drawing.Size(520, 270)
        Controls.Add(U_Feu)
        Controls.Add(P_Commande)
        Controls.Add(L_Texte)
        Controls.Add(V_Fond)
        Font = New Drawing.Font("Arial", 9.75!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Name = "FAvertissement"
        StartPosition = Windows.Forms.FormStartPosition.CenterParent
        Text = "Avertissement"
        P_Commande.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()

    End Sub

End Class
