<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSaisieSignature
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
		Me.B_Quitter = New System.Windows.Forms.Button()
		Me.B_Valider = New System.Windows.Forms.Button()
		Me.U_Signature = New ElvaNor.USignature()
		Me.P_Commande.SuspendLayout()
		Me.SuspendLayout()
		'
		'V_Fond
		'
		Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
		Me.V_Fond.Location = New System.Drawing.Point(0, 0)
		Me.V_Fond.Name = "V_Fond"
		Me.V_Fond.Size = New System.Drawing.Size(420, 180)
		Me.V_Fond.TabIndex = 2
		'
		'P_Commande
		'
		Me.P_Commande.Controls.Add(Me.B_Quitter)
		Me.P_Commande.Controls.Add(Me.B_Valider)
		Me.P_Commande.Location = New System.Drawing.Point(290, 10)
		Me.P_Commande.Name = "P_Commande"
		Me.P_Commande.Size = New System.Drawing.Size(120, 160)
		Me.P_Commande.TabIndex = 1
		'
		'B_Quitter
		'
		Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.B_Quitter.Location = New System.Drawing.Point(10, 110)
		Me.B_Quitter.Name = "B_Quitter"
		Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
		Me.B_Quitter.TabIndex = 1
		Me.B_Quitter.Text = "Quitter"
		'
		'B_Valider
		'
		Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.B_Valider.Location = New System.Drawing.Point(10, 60)
		Me.B_Valider.Name = "B_Valider"
		Me.B_Valider.Size = New System.Drawing.Size(100, 40)
		Me.B_Valider.TabIndex = 0
		Me.B_Valider.Text = "Valider"
		'
		'U_Signature
		'
		Me.U_Signature.Font = New System.Drawing.Font("Arial", 9.75!)
		Me.U_Signature.Location = New System.Drawing.Point(20, 20)
		Me.U_Signature.Name = "U_Signature"
		Me.U_Signature.Size = New System.Drawing.Size(260, 140)
		Me.U_Signature.TabIndex = 0
		Me.U_Signature.ValeurTexte1 = "Fonction"
		'
		'FSaisieSignature
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(420, 180)
		Me.Controls.Add(Me.U_Signature)
		Me.Controls.Add(Me.P_Commande)
		Me.Controls.Add(Me.V_Fond)
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Name = "FSaisieSignature"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Saisie de la signature"
		Me.P_Commande.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Private WithEvents V_Fond As Label
	Private WithEvents P_Commande As Panel
	Private WithEvents B_Quitter As Button
	Private WithEvents B_Valider As Button
	Private WithEvents U_Signature As USignature
End Class
