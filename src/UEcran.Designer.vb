<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UEcran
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
                If APenGris IsNot Nothing Then APenGris.Dispose()
                ' Les bandeaux reçus par Paramètres_Init appartiennent à la grille.
                For Each vCache As ClsCache In ACaches
                    vCache.Dispose()
                Next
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
        Me.V_Grille = New System.Windows.Forms.DataGridView()
        CType(Me.V_Grille, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_Grille
        '
        Me.V_Grille.AllowUserToAddRows = False
        Me.V_Grille.AllowUserToDeleteRows = False
        Me.V_Grille.AllowUserToOrderColumns = False
        Me.V_Grille.AllowUserToResizeColumns = False
        Me.V_Grille.AllowUserToResizeRows = False
        Me.V_Grille.BackgroundColor = System.Drawing.SystemColors.Window
        Me.V_Grille.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V_Grille.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        Me.V_Grille.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        Me.V_Grille.ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.SystemColors.Control
        Me.V_Grille.ColumnHeadersDefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.V_Grille.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.V_Grille.ColumnHeadersHeight = 21
        Me.V_Grille.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.V_Grille.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.V_Grille.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.V_Grille.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Grille.EnableHeadersVisualStyles = False
        Me.V_Grille.GridColor = System.Drawing.SystemColors.ControlDark
        Me.V_Grille.Location = New System.Drawing.Point(0, 0)
        Me.V_Grille.MultiSelect = False
        Me.V_Grille.Name = "V_Grille"
        Me.V_Grille.ReadOnly = True
        Me.V_Grille.RowHeadersVisible = False
        Me.V_Grille.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.V_Grille.Size = New System.Drawing.Size(300, 150)
        Me.V_Grille.TabIndex = 0
        '
        'UEcran
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Grille)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UEcran"
        Me.Size = New System.Drawing.Size(300, 150)
        CType(Me.V_Grille, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Grille As System.Windows.Forms.DataGridView
End Class
