<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSaisieLicencié
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                'Libération de l'objet mesure de la fenêtre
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.B_Quitter = New System.Windows.Forms.Button()
        Me.B_Valider = New System.Windows.Forms.Button()
        Me.B_Ajouter = New System.Windows.Forms.Button()
        Me.B_Supprimer = New ElvaNor.UButtons()
        Me.U_Nom = New ElvaNor.UTexte()
        Me.U_Prénom = New ElvaNor.UTexte()
        Me.U_Maillot = New ElvaNor.UTexte()
        Me.U_Licencié = New ElvaNor.UCadre()
        Me.U_Licence = New ElvaNor.UTexte()
        Me.U_Groupement = New ElvaNor.UTexte()
        Me.P_Commande.SuspendLayout()
        Me.U_Licencié.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(480, 220)
        Me.V_Fond.TabIndex = 2
        '
        'P_Commande
        '
        Me.P_Commande.Controls.Add(Me.B_Quitter)
        Me.P_Commande.Controls.Add(Me.B_Valider)
        Me.P_Commande.Controls.Add(Me.B_Ajouter)
        Me.P_Commande.Controls.Add(Me.B_Supprimer)
        Me.P_Commande.Location = New System.Drawing.Point(350, 10)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 200)
        Me.P_Commande.TabIndex = 1
        '
        'B_Quitter
        '
        Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Quitter.Location = New System.Drawing.Point(10, 150)
        Me.B_Quitter.Name = "B_Quitter"
        Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.B_Quitter.TabIndex = 3
        Me.B_Quitter.Text = "Quitter"
        '
        'B_Valider
        '
        Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_Valider.Location = New System.Drawing.Point(10, 100)
        Me.B_Valider.Name = "B_Valider"
        Me.B_Valider.Size = New System.Drawing.Size(100, 40)
        Me.B_Valider.TabIndex = 2
        Me.B_Valider.Text = "Valider"
        '
        'B_Ajouter
        '
        Me.B_Ajouter.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.B_Ajouter.Location = New System.Drawing.Point(10, 50)
        Me.B_Ajouter.Name = "B_Ajouter"
        Me.B_Ajouter.Size = New System.Drawing.Size(100, 40)
        Me.B_Ajouter.TabIndex = 0
        Me.B_Ajouter.Text = "Ajouter"
        '
        'B_Supprimer
        '
        Me.B_Supprimer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Supprimer.Location = New System.Drawing.Point(10, 50)
        Me.B_Supprimer.Name = "B_Supprimer"
        Me.B_Supprimer.Size = New System.Drawing.Size(100, 40)
        Me.B_Supprimer.TabIndex = 5
        Me.B_Supprimer.ValeurConfirmation = True
        Me.B_Supprimer.ValeurTextes = "Supprimer"
        '
        'U_Nom
        '
        Me.U_Nom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nom.Location = New System.Drawing.Point(10, 25)
        Me.U_Nom.Name = "U_Nom"
        Me.U_Nom.Size = New System.Drawing.Size(300, 22)
        Me.U_Nom.TabIndex = 0
        Me.U_Nom.ValeurAlign = 100
        Me.U_Nom.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaMaj
        Me.U_Nom.ValeurLengthMax = 30
        Me.U_Nom.ValeurTitre = "Nom"
        '
        'U_Prénom
        '
        Me.U_Prénom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Prénom.Location = New System.Drawing.Point(10, 65)
        Me.U_Prénom.Name = "U_Prénom"
        Me.U_Prénom.Size = New System.Drawing.Size(300, 22)
        Me.U_Prénom.TabIndex = 1
        Me.U_Prénom.ValeurAlign = 100
        Me.U_Prénom.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaMaj
        Me.U_Prénom.ValeurLengthMax = 30
        Me.U_Prénom.ValeurTitre = "Prénom"
        '
        'U_Maillot
        '
        Me.U_Maillot.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Maillot.Location = New System.Drawing.Point(10, 145)
        Me.U_Maillot.Name = "U_Maillot"
        Me.U_Maillot.Size = New System.Drawing.Size(180, 22)
        Me.U_Maillot.TabIndex = 3
        Me.U_Maillot.ValeurAlign = 100
        Me.U_Maillot.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaNumMaj
        Me.U_Maillot.ValeurLengthMax = 2
        Me.U_Maillot.ValeurTitre = "N° de maillot"
        '
        'U_Licencié
        '
        Me.U_Licencié.Controls.Add(Me.U_Nom)
        Me.U_Licencié.Controls.Add(Me.U_Prénom)
        Me.U_Licencié.Controls.Add(Me.U_Maillot)
        Me.U_Licencié.Controls.Add(Me.U_Licence)
        Me.U_Licencié.Controls.Add(Me.U_Groupement)
        Me.U_Licencié.Location = New System.Drawing.Point(20, 15)
        Me.U_Licencié.Name = "U_Licencié"
        Me.U_Licencié.Size = New System.Drawing.Size(325, 185)
        Me.U_Licencié.TabIndex = 0
        Me.U_Licencié.Text = "Licencié"
        '
        'U_Licence
        '
        Me.U_Licence.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Licence.Location = New System.Drawing.Point(10, 105)
        Me.U_Licence.Name = "U_Licence"
        Me.U_Licence.Size = New System.Drawing.Size(200, 22)
        Me.U_Licence.TabIndex = 2
        Me.U_Licence.ValeurAlign = 100
        Me.U_Licence.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaNumMaj
        Me.U_Licence.ValeurLengthMax = 9
        Me.U_Licence.ValeurTitre = "N° Licence"
        '
        'U_Groupement
        '
        Me.U_Groupement.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Groupement.Location = New System.Drawing.Point(10, 145)
        Me.U_Groupement.Name = "U_Groupement"
        Me.U_Groupement.Size = New System.Drawing.Size(200, 22)
        Me.U_Groupement.TabIndex = 4
        Me.U_Groupement.ValeurAlign = 100
        Me.U_Groupement.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaNumMaj
        Me.U_Groupement.ValeurTitre = "Groupement"
        '
        'FSaisieLicencié
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(480, 220)
        Me.Controls.Add(Me.U_Licencié)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FSaisieLicencié"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Saisie licencié"
        Me.P_Commande.ResumeLayout(False)
        Me.U_Licencié.ResumeLayout(False)
        Me.U_Licencié.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents V_Fond As Label
    Private WithEvents U_Licencié As UCadre
    Private WithEvents U_Licence As UTexte
    Private WithEvents U_Prénom As UTexte
    Private WithEvents U_Nom As UTexte
    Private WithEvents U_Maillot As UTexte
    Private WithEvents P_Commande As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents B_Valider As Button
    Private WithEvents B_Ajouter As Button
    Private WithEvents U_Groupement As UTexte
    Private WithEvents B_Supprimer As UButtons
End Class
