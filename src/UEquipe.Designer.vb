<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UEquipe
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then AToolTip.Dispose() : AToolTip = Nothing
                If APen IsNot Nothing Then APen.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.B_Fichier = New System.Windows.Forms.Button()
        Me.U_Club = New ElvaNor.UClub()
        Me.U_Joueurs = New ElvaNor.UEcran()
        Me.U_Entraineurs = New ElvaNor.UEcran()
        Me.SuspendLayout()
        '
        'B_Fichier
        '
        Me.B_Fichier.Location = New System.Drawing.Point(448, 2)
        Me.B_Fichier.Name = "B_Fichier"
        Me.B_Fichier.Size = New System.Drawing.Size(59, 45)
        Me.B_Fichier.TabIndex = 3
        Me.B_Fichier.Text = "Fichier joueurs"
        '
        'U_Club
        '
        Me.U_Club.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Club.Location = New System.Drawing.Point(2, 2)
        Me.U_Club.Name = "U_Club"
        Me.U_Club.Size = New System.Drawing.Size(446, 44)
        Me.U_Club.TabIndex = 6
        '
        'U_Joueurs
        '
        Me.U_Joueurs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Joueurs.Location = New System.Drawing.Point(0, 47)
        Me.U_Joueurs.Name = "U_Joueurs"
        Me.U_Joueurs.Size = New System.Drawing.Size(509, 213)
        Me.U_Joueurs.TabIndex = 4
        '
        'U_Entraineurs
        '
        Me.U_Entraineurs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Entraineurs.Location = New System.Drawing.Point(0, 259)
        Me.U_Entraineurs.Name = "U_Entraineurs"
        Me.U_Entraineurs.Size = New System.Drawing.Size(509, 42)
        Me.U_Entraineurs.TabIndex = 5
        '
        'UEquipe
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.U_Entraineurs)
        Me.Controls.Add(Me.U_Joueurs)
        Me.Controls.Add(Me.U_Club)
        Me.Controls.Add(Me.B_Fichier)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Name = "UEquipe"
        Me.Size = New System.Drawing.Size(550, 350)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents U_Entraineurs As UEcran
    Private WithEvents U_Joueurs As UEcran
    Private WithEvents B_Fichier As System.Windows.Forms.Button
    Private WithEvents U_Club As UClub
End Class
