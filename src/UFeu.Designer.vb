<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UFeu
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UFeu))
        T_Tempo = New System.Windows.Forms.Timer(components)
        I_Feux_0 = New System.Windows.Forms.PictureBox()
        I_Feux_2 = New System.Windows.Forms.PictureBox()
        I_Feux_1 = New System.Windows.Forms.PictureBox()
        CType(I_Feux_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(I_Feux_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(I_Feux_1, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' T_Tempo
        ' 
        T_Tempo.Interval = 1000
        ' 
        ' I_Feux_0
        ' 
        I_Feux_0.Image = CType(resources.GetObject("I_Feux_0.Image"), System.Drawing.Image)
        I_Feux_0.Location = New System.Drawing.Point(0, 0)
        I_Feux_0.Name = "I_Feux_0"
        I_Feux_0.Size = New System.Drawing.Size(32, 32)
        I_Feux_0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        I_Feux_0.TabIndex = 0
        I_Feux_0.TabStop = False
        ' 
        ' I_Feux_2
        ' 
        I_Feux_2.Image = CType(resources.GetObject("I_Feux_2.Image"), System.Drawing.Image)
        I_Feux_2.Location = New System.Drawing.Point(0, 0)
        I_Feux_2.Name = "I_Feux_2"
        I_Feux_2.Size = New System.Drawing.Size(32, 32)
        I_Feux_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        I_Feux_2.TabIndex = 2
        I_Feux_2.TabStop = False
        ' 
        ' I_Feux_1
        ' 
        I_Feux_1.Image = CType(resources.GetObject("I_Feux_1.Image"), System.Drawing.Image)
        I_Feux_1.Location = New System.Drawing.Point(0, 0)
        I_Feux_1.Name = "I_Feux_1"
        I_Feux_1.Size = New System.Drawing.Size(32, 32)
        I_Feux_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        I_Feux_1.TabIndex = 1
        I_Feux_1.TabStop = False
        ' 
        ' UFeu
        ' 
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Controls.Add(I_Feux_0)
        Controls.Add(I_Feux_2)
        Controls.Add(I_Feux_1)
        Name = "UFeu"
        Size = New System.Drawing.Size(150, 100)
        CType(I_Feux_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(I_Feux_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(I_Feux_1, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Private WithEvents T_Tempo As System.Windows.Forms.Timer
    Private WithEvents I_Feux_1 As System.Windows.Forms.PictureBox
    Private WithEvents I_Feux_2 As System.Windows.Forms.PictureBox
    Private WithEvents I_Feux_0 As System.Windows.Forms.PictureBox

End Class
