<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UImageCheck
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
        Me.C_Grille = New System.Windows.Forms.CheckBox()
        Me.C_Fond = New System.Windows.Forms.CheckBox()
        Me.C_Zoom = New System.Windows.Forms.CheckBox()
        Me.B_Aperçu = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'C_Grille
        '
        Me.C_Grille.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_Grille.Location = New System.Drawing.Point(2, 2)
        Me.C_Grille.Name = "C_Grille"
        Me.C_Grille.Size = New System.Drawing.Size(56, 20)
        Me.C_Grille.TabIndex = 0
        Me.C_Grille.Text = "Grille"
        '
        'C_Fond
        '
        Me.C_Fond.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_Fond.Location = New System.Drawing.Point(2, 25)
        Me.C_Fond.Name = "C_Fond"
        Me.C_Fond.Size = New System.Drawing.Size(56, 20)
        Me.C_Fond.TabIndex = 1
        Me.C_Fond.Text = "Fond"
        '
        'C_Zoom
        '
        Me.C_Zoom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C_Zoom.Location = New System.Drawing.Point(2, 48)
        Me.C_Zoom.Name = "C_Zoom"
        Me.C_Zoom.Size = New System.Drawing.Size(56, 20)
        Me.C_Zoom.TabIndex = 2
        Me.C_Zoom.Text = "Zoom"
        '
        'B_Aperçu
        '
        Me.B_Aperçu.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Aperçu.Location = New System.Drawing.Point(58, 45)
        Me.B_Aperçu.Name = "B_Aperçu"
        Me.B_Aperçu.Size = New System.Drawing.Size(50, 23)
        Me.B_Aperçu.TabIndex = 3
        Me.B_Aperçu.Text = "Aperçu"
        Me.B_Aperçu.UseVisualStyleBackColor = True
        '
        'UImageCheck
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.C_Grille)
        Me.Controls.Add(Me.C_Fond)
        Me.Controls.Add(Me.C_Zoom)
        Me.Controls.Add(Me.B_Aperçu)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UImageCheck"
        Me.Size = New System.Drawing.Size(110, 70)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents C_Grille As CheckBox
    Private WithEvents C_Fond As CheckBox
    Private WithEvents C_Zoom As CheckBox
    Private WithEvents B_Aperçu As Button
End Class
