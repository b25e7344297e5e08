<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UChoix
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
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
        Me.B_Verrou = New System.Windows.Forms.PictureBox()
        Me.V_Titre = New System.Windows.Forms.Label()
        CType(Me.B_Verrou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'B_Verrou
        '
        Me.B_Verrou.Location = New System.Drawing.Point(0, 0)
        Me.B_Verrou.Name = "B_Verrou"
        Me.B_Verrou.Size = New System.Drawing.Size(35, 17)
        Me.B_Verrou.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.B_Verrou.TabIndex = 0
        Me.B_Verrou.TabStop = False
        '
        'V_Titre
        '
        Me.V_Titre.Location = New System.Drawing.Point(40, 0)
        Me.V_Titre.Name = "V_Titre"
        Me.V_Titre.Size = New System.Drawing.Size(43, 17)
        Me.V_Titre.TabIndex = 2
        '
        'UVerrou
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Titre)
        Me.Controls.Add(Me.B_Verrou)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UVerrou"
        Me.Size = New System.Drawing.Size(230, 130)
        CType(Me.B_Verrou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents B_Verrou As System.Windows.Forms.PictureBox
    Private WithEvents V_Titre As System.Windows.Forms.Label

End Class
