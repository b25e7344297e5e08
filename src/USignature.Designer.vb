<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USignature
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then

                APenB?.Dispose()
                APenR?.Dispose()
                APen1?.Dispose()
                APen2?.Dispose()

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
        Me.V_Image = New System.Windows.Forms.PictureBox()
        Me.B_Effacer = New System.Windows.Forms.Button()
        Me.V_Texte1 = New System.Windows.Forms.Label()
        Me.V_Texte2 = New System.Windows.Forms.Label()
        CType(Me.V_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_Image
        '
        Me.V_Image.BackColor = System.Drawing.Color.Azure
        Me.V_Image.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V_Image.Location = New System.Drawing.Point(2, 40)
        Me.V_Image.Name = "V_Image"
        Me.V_Image.Size = New System.Drawing.Size(256, 98)
        Me.V_Image.TabIndex = 0
        Me.V_Image.TabStop = False
        '
        'B_Effacer
        '
        Me.B_Effacer.Location = New System.Drawing.Point(179, 1)
        Me.B_Effacer.Name = "B_Effacer"
        Me.B_Effacer.Size = New System.Drawing.Size(80, 40)
        Me.B_Effacer.TabIndex = 1
        Me.B_Effacer.Text = "Effacer"
        '
        'V_Texte1
        '
        Me.V_Texte1.Location = New System.Drawing.Point(2, 2)
        Me.V_Texte1.Name = "V_Texte1"
        Me.V_Texte1.Size = New System.Drawing.Size(178, 19)
        Me.V_Texte1.TabIndex = 0
        Me.V_Texte1.Text = "Fonction"
        Me.V_Texte1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'V_Texte2
        '
        Me.V_Texte2.AutoEllipsis = True
        Me.V_Texte2.Location = New System.Drawing.Point(2, 21)
        Me.V_Texte2.Name = "V_Texte2"
        Me.V_Texte2.Size = New System.Drawing.Size(178, 19)
        Me.V_Texte2.TabIndex = 2
        Me.V_Texte2.Text = "Nom prénom"
        Me.V_Texte2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'USignature
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Texte1)
        Me.Controls.Add(Me.V_Texte2)
        Me.Controls.Add(Me.V_Image)
        Me.Controls.Add(Me.B_Effacer)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Name = "USignature"
        Me.Size = New System.Drawing.Size(400, 300)
        CType(Me.V_Image, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents V_Image As PictureBox
    Private WithEvents B_Effacer As Button
    Private WithEvents V_Texte1 As Label
    Private WithEvents V_Texte2 As Label
End Class
