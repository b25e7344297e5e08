<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSaisieRapport
	Inherits System.Windows.Forms.Form

	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> _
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
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.V_Fond = New System.Windows.Forms.Label()
		Me.P_Commande = New System.Windows.Forms.Panel()
		Me.U_Rapport = New ElvaNor.URadios()
		Me.B_Quitter = New System.Windows.Forms.Button()
		Me.B_Valider = New System.Windows.Forms.Button()
		Me.U_Classe = New ElvaNor.UCombo()
		Me.U_Motif = New ElvaNor.UMotif()
		Me.U_Texte = New ElvaNor.UTexte()
		Me.P_Commande.SuspendLayout()
		Me.SuspendLayout()
		'
		'V_Fond
		'
		Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
		Me.V_Fond.Location = New System.Drawing.Point(0, 0)
		Me.V_Fond.Name = "V_Fond"
		Me.V_Fond.Size = New System.Drawing.Size(1000, 420)
		Me.V_Fond.TabIndex = 4
		'
		'P_Commande
		'
		Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.P_Commande.Controls.Add(Me.U_Rapport)
		Me.P_Commande.Controls.Add(Me.B_Quitter)
		Me.P_Commande.Controls.Add(Me.B_Valider)
		Me.P_Commande.Location = New System.Drawing.Point(870, 10)
		Me.P_Commande.Name = "P_Commande"
		Me.P_Commande.Size = New System.Drawing.Size(120, 400)
		Me.P_Commande.TabIndex = 2
		'
		'U_Rapport
		'
		Me.U_Rapport.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.U_Rapport.Location = New System.Drawing.Point(0, 65)
		Me.U_Rapport.Name = "U_Rapport"
		Me.U_Rapport.Size = New System.Drawing.Size(120, 75)
		Me.U_Rapport.TabIndex = 0
		Me.U_Rapport.ValeurCadre = "Rapport"
		Me.U_Rapport.ValeurHeights = "1;1"
		Me.U_Rapport.ValeurTextes = "Sans;Avec "
		'
		'B_Quitter
		'
		Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.B_Quitter.Location = New System.Drawing.Point(10, 350)
		Me.B_Quitter.Name = "B_Quitter"
		Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
		Me.B_Quitter.TabIndex = 2
		Me.B_Quitter.Text = "Quitter"
		'
		'B_Valider
		'
		Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.B_Valider.Location = New System.Drawing.Point(10, 300)
		Me.B_Valider.Name = "B_Valider"
		Me.B_Valider.Size = New System.Drawing.Size(100, 40)
		Me.B_Valider.TabIndex = 1
		Me.B_Valider.Text = "Valider"
		'
		'U_Classe
		'
		Me.U_Classe.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.U_Classe.Location = New System.Drawing.Point(20, 75)
		Me.U_Classe.Name = "U_Classe"
		Me.U_Classe.Size = New System.Drawing.Size(840, 60)
		Me.U_Classe.TabIndex = 3
		Me.U_Classe.ValeurHeight = 2
		Me.U_Classe.ValeurSens = True
		Me.U_Classe.ValeurTitre = "Classification"
		'
		'U_Motif
		'
		Me.U_Motif.Font = New System.Drawing.Font("Arial", 9.75!)
		Me.U_Motif.Location = New System.Drawing.Point(20, 75)
		Me.U_Motif.Name = "U_Motif"
		Me.U_Motif.Size = New System.Drawing.Size(840, 325)
		Me.U_Motif.TabIndex = 0
		Me.U_Motif.ValeurCadre = "Motif"
		'
		'U_Texte
		'
		Me.U_Texte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.U_Texte.Location = New System.Drawing.Point(20, 20)
		Me.U_Texte.Name = "U_Texte"
		Me.U_Texte.Size = New System.Drawing.Size(840, 40)
		Me.U_Texte.TabIndex = 1
		Me.U_Texte.TabStop = False
		Me.U_Texte.ValeurASCII = ElvaNor.EASCII.Fixe
		Me.U_Texte.ValeurLigne = 2
		'
		'FSaisieRapport
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(1000, 420)
		Me.Controls.Add(Me.U_Classe)
		Me.Controls.Add(Me.U_Motif)
		Me.Controls.Add(Me.U_Texte)
		Me.Controls.Add(Me.P_Commande)
		Me.Controls.Add(Me.V_Fond)
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Name = "FSaisieRapport"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Saisie motif"
		Me.P_Commande.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Private WithEvents V_Fond As Label                  'Fond de la feuille créer dynamiquement
	Private WithEvents P_Commande As Panel              'Cadre des commandes de la feuille 
	Private WithEvents B_Quitter As Button              'Bouton quitter
	Private WithEvents B_Valider As Button              'Bouton valider
	Private WithEvents U_Texte As UTexte                'Texte de présentation
	Private WithEvents U_Rapport As URadios             'Saisie du rapport
	Private WithEvents U_Motif As UMotif                'Saisie du motif
	Private WithEvents U_Classe As UCombo               'Saisie de la classification
End Class
