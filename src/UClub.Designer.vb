<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UClub
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If APen1 IsNot Nothing Then APen1.Dispose()
                If APen2 IsNot Nothing Then APen2.Dispose()
                If components IsNot Nothing Then components.Dispose()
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
        Me.U_Couleur = New ElvaNor.UCombo()
        Me.U_Entité = New ElvaNor.UTexte()
        Me.U_Informatique = New ElvaNor.UTexte()
        Me.SuspendLayout()
        '
        'U_Couleur
        '
        Me.U_Couleur.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Couleur.Location = New System.Drawing.Point(200, 22)
        Me.U_Couleur.Name = "U_Couleur"
        Me.U_Couleur.Size = New System.Drawing.Size(246, 23)
        Me.U_Couleur.TabIndex = 2
        Me.U_Couleur.ValeurTitre = "Maillot"
        '
        'U_Entité
        '
        Me.U_Entité.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Entité.Location = New System.Drawing.Point(0, 0)
        Me.U_Entité.Name = "U_Entité"
        Me.U_Entité.Size = New System.Drawing.Size(446, 22)
        Me.U_Entité.TabIndex = 0
        Me.U_Entité.ValeurAlign = 80
        Me.U_Entité.ValeurASCII = ElvaNor.EASCII.Majuscule
        Me.U_Entité.ValeurLengthMax = 60
        Me.U_Entité.ValeurTitre = "EQUIPE A"
        '
        'U_Informatique
        '
        Me.U_Informatique.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Informatique.Location = New System.Drawing.Point(0, 22)
        Me.U_Informatique.Name = "U_Informatique"
        Me.U_Informatique.Size = New System.Drawing.Size(200, 22)
        Me.U_Informatique.TabIndex = 1
        Me.U_Informatique.ValeurAlign = 150
        Me.U_Informatique.ValeurASCII = ElvaNor.EASCII.Numérique
        Me.U_Informatique.ValeurLengthMax = 3
        Me.U_Informatique.ValeurTitre = "Informatique : IDF0078"
        '
        'UClub
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.U_Couleur)
        Me.Controls.Add(Me.U_Entité)
        Me.Controls.Add(Me.U_Informatique)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Name = "UClub"
        Me.Size = New System.Drawing.Size(550, 350)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents U_Couleur As UCombo
    Private WithEvents U_Informatique As UTexte
    Private WithEvents U_Entité As UTexte
End Class
