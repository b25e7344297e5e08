<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class URadios
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
                End If
                If APen1 IsNot Nothing Then
                    APen1.Dispose()
                End If
                If APen2 IsNot Nothing Then
                    APen2.Dispose()
                End If
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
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
        'URadio
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Cadre)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "URadio"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents V_Cadre As Label
End Class
