<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FSaisieFaute
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.B_Supprimer = New ElvaNor.UButtons()
        Me.B_Quitter = New System.Windows.Forms.Button()
        Me.B_Valider = New System.Windows.Forms.Button()
        Me.B_Modifier = New System.Windows.Forms.Button()
        Me.U_Joueur = New ElvaNor.UCadre()
        Me.U_Faute_Entraineur = New ElvaNor.URadios()
        Me.U_Faute_Joueur = New ElvaNor.URadios()
        Me.U_Réparation = New ElvaNor.URadios()
        Me.U_Faute_Plus = New ElvaNor.UEcran()
        Me.U_Fautes = New ElvaNor.UEcran()
        Me.P_Commande.SuspendLayout()
        Me.U_Joueur.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(570, 291)
        Me.V_Fond.TabIndex = 2
        '
        'P_Commande
        '
        Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande.Controls.Add(Me.B_Supprimer)
        Me.P_Commande.Controls.Add(Me.B_Quitter)
        Me.P_Commande.Controls.Add(Me.B_Valider)
        Me.P_Commande.Controls.Add(Me.B_Modifier)
        Me.P_Commande.Location = New System.Drawing.Point(440, 10)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 270)
        Me.P_Commande.TabIndex = 1
        '
        'B_Supprimer
        '
        Me.B_Supprimer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Supprimer.Location = New System.Drawing.Point(10, 120)
        Me.B_Supprimer.Name = "B_Supprimer"
        Me.B_Supprimer.Size = New System.Drawing.Size(100, 40)
        Me.B_Supprimer.TabIndex = 0
        Me.B_Supprimer.ValeurConfirmation = True
        Me.B_Supprimer.ValeurTextes = "Supprimer"
        '
        'B_Quitter
        '
        Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Quitter.Location = New System.Drawing.Point(10, 220)
        Me.B_Quitter.Name = "B_Quitter"
        Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.B_Quitter.TabIndex = 3
        Me.B_Quitter.Text = "Quitter"
        '
        'B_Valider
        '
        Me.B_Valider.Location = New System.Drawing.Point(10, 170)
        Me.B_Valider.Name = "B_Valider"
        Me.B_Valider.Size = New System.Drawing.Size(100, 40)
        Me.B_Valider.TabIndex = 1
        Me.B_Valider.Text = "Valider"
        '
        'B_Modifier
        '
        Me.B_Modifier.Location = New System.Drawing.Point(10, 170)
        Me.B_Modifier.Name = "B_Modifier"
        Me.B_Modifier.Size = New System.Drawing.Size(100, 40)
        Me.B_Modifier.TabIndex = 2
        Me.B_Modifier.Text = "Modifier"
        '
        'U_Joueur
        '
        Me.U_Joueur.Controls.Add(Me.U_Faute_Entraineur)
        Me.U_Joueur.Controls.Add(Me.U_Faute_Joueur)
        Me.U_Joueur.Controls.Add(Me.U_Réparation)
        Me.U_Joueur.Controls.Add(Me.U_Faute_Plus)
        Me.U_Joueur.Controls.Add(Me.U_Fautes)
        Me.U_Joueur.Location = New System.Drawing.Point(20, 15)
        Me.U_Joueur.Name = "U_Joueur"
        Me.U_Joueur.Size = New System.Drawing.Size(415, 255)
        Me.U_Joueur.TabIndex = 0
        Me.U_Joueur.Text = "Faute du Joueur n° X - XXXXX X."
        '
        'U_Faute_Entraineur
        '
        Me.U_Faute_Entraineur.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Faute_Entraineur.Location = New System.Drawing.Point(15, 89)
        Me.U_Faute_Entraineur.Name = "U_Faute_Entraineur"
        Me.U_Faute_Entraineur.Size = New System.Drawing.Size(260, 125)
        Me.U_Faute_Entraineur.TabIndex = 2
        Me.U_Faute_Entraineur.ValeurCadre = "Type de faute "
        Me.U_Faute_Entraineur.ValeurHeights = "1;1;1;1"
        Me.U_Faute_Entraineur.ValeurTextes = "Faute banc - B;Faute technique coach - C;Faute disqualifiante coach - D;Faute dis" &
    "qualifiante pour bagarre - F"
        '
        'U_Faute_Joueur
        '
        Me.U_Faute_Joueur.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Faute_Joueur.Location = New System.Drawing.Point(15, 89)
        Me.U_Faute_Joueur.Name = "U_Faute_Joueur"
        Me.U_Faute_Joueur.Size = New System.Drawing.Size(260, 150)
        Me.U_Faute_Joueur.TabIndex = 3
        Me.U_Faute_Joueur.ValeurCadre = "Type de faute "
        Me.U_Faute_Joueur.ValeurHeights = "1;1;1;1;1"
        Me.U_Faute_Joueur.ValeurTextes = "Faute personnelle - P;Faute antisportive - U;Faute technique - T;Faute disqualifi" &
    "ante - D;Faute disqualifiante pour bagarre - F"
        '
        'U_Réparation
        '
        Me.U_Réparation.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Réparation.Location = New System.Drawing.Point(290, 89)
        Me.U_Réparation.Name = "U_Réparation"
        Me.U_Réparation.Size = New System.Drawing.Size(110, 125)
        Me.U_Réparation.TabIndex = 4
        Me.U_Réparation.ValeurCadre = "Réparation"
        Me.U_Réparation.ValeurHeights = "1;1;1;1"
        Me.U_Réparation.ValeurTextes = "Aucun LF;1 LF;2 LF;Compensé"
        '
        'U_Faute_Plus
        '
        Me.U_Faute_Plus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Faute_Plus.Location = New System.Drawing.Point(255, 25)
        Me.U_Faute_Plus.Name = "U_Faute_Plus"
        Me.U_Faute_Plus.Size = New System.Drawing.Size(38, 53)
        Me.U_Faute_Plus.TabIndex = 1
        '
        'U_Fautes
        '
        Me.U_Fautes.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Fautes.Location = New System.Drawing.Point(15, 25)
        Me.U_Fautes.Name = "U_Fautes"
        Me.U_Fautes.Size = New System.Drawing.Size(238, 53)
        Me.U_Fautes.TabIndex = 0
        '
        'FSaisieFaute
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(570, 291)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.U_Joueur)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FSaisieFaute"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Saisie d'une faute"
        Me.P_Commande.ResumeLayout(False)
        Me.U_Joueur.ResumeLayout(False)
        Me.U_Joueur.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents V_Fond As Label
    Private WithEvents U_Joueur As UCadre
    Private WithEvents P_Commande As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents B_Valider As Button
    Private WithEvents U_Fautes As UEcran
    Private WithEvents U_Faute_Plus As UEcran
    Private WithEvents B_Modifier As Button
    Private WithEvents U_Réparation As URadios
    Private WithEvents U_Faute_Entraineur As URadios
    Private WithEvents U_Faute_Joueur As URadios
    Private WithEvents B_Supprimer As UButtons
End Class
