<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UImage
    Inherits System.Windows.Forms.UserControl

    'UImage remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AImage IsNot Nothing Then
                    For Each ImageLoop As Bitmap In AImage
                        If ImageLoop IsNot Nothing Then ImageLoop.Dispose()
                    Next
                    AImage = Nothing
                End If
                If AFontDéfaut IsNot Nothing Then AFontDéfaut.Dispose()
                If ASFormat IsNot Nothing Then ASFormat.Dispose()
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
        Me.V_Image = New System.Windows.Forms.PictureBox()
        Me.V_Scroll_Vertical = New System.Windows.Forms.VScrollBar()
        Me.V_Scroll_Horizontal = New System.Windows.Forms.HScrollBar()
        CType(Me.V_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_Image
        '
        Me.V_Image.BackColor = System.Drawing.SystemColors.Window
        Me.V_Image.Location = New System.Drawing.Point(0, 0)
        Me.V_Image.Name = "V_Image"
        Me.V_Image.Size = New System.Drawing.Size(580, 280)
        Me.V_Image.TabIndex = 0
        Me.V_Image.TabStop = False
        '
        'V_Scroll_Vertical
        '
        Me.V_Scroll_Vertical.Location = New System.Drawing.Point(579, 0)
        Me.V_Scroll_Vertical.Name = "V_Scroll_Vertical"
        Me.V_Scroll_Vertical.Size = New System.Drawing.Size(17, 280)
        Me.V_Scroll_Vertical.TabIndex = 0
        Me.V_Scroll_Vertical.TabStop = True
        '
        'V_Scroll_Horizontal
        '
        Me.V_Scroll_Horizontal.Location = New System.Drawing.Point(0, 280)
        Me.V_Scroll_Horizontal.Name = "V_Scroll_Horizontal"
        Me.V_Scroll_Horizontal.Size = New System.Drawing.Size(580, 17)
        Me.V_Scroll_Horizontal.TabIndex = 1
        '
        'UImage
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.V_Scroll_Horizontal)
        Me.Controls.Add(Me.V_Scroll_Vertical)
        Me.Controls.Add(Me.V_Image)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UImage"
        Me.Size = New System.Drawing.Size(600, 300)
        CType(Me.V_Image, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents V_Image As System.Windows.Forms.PictureBox
    Private WithEvents V_Scroll_Vertical As System.Windows.Forms.VScrollBar
    Private WithEvents V_Scroll_Horizontal As System.Windows.Forms.HScrollBar

End Class
