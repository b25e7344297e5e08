Partial Class UButtons
	Inherits System.Windows.Forms.UserControl

	'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If AToolTip IsNot Nothing Then AToolTip.Dispose() : AToolTip = Nothing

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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.V_Cadre = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'V_Cadre
        '
        Me.V_Cadre.AutoSize = True
        Me.V_Cadre.Location = New System.Drawing.Point(5, 0)
        Me.V_Cadre.Name = "V_Cadre"
        Me.V_Cadre.Size = New System.Drawing.Size(54, 19)
        Me.V_Cadre.TabIndex = 1
        Me.V_Cadre.Text = "Cadre"
        '
        'UButtonsTempo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Cadre)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UButtonsTempo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

	Private WithEvents V_Cadre As System.Windows.Forms.Label
End Class
