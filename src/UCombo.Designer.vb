<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCombo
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

    'Requise par le Concepteur de composants
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.V_Combo = New System.Windows.Forms.ComboBox()
        Me.B_Raz = New System.Windows.Forms.PictureBox()
        Me.V_Titre = New System.Windows.Forms.Label()
        Me.V_Fixe = New System.Windows.Forms.Label()
        Me.V_Fleche_B = New System.Windows.Forms.Label()
        Me.V_Fleche_H = New System.Windows.Forms.Label()
        Me.V_Cadre = New System.Windows.Forms.Label()
        CType(Me.B_Raz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_Combo
        '
        Me.V_Combo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.V_Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.V_Combo.Location = New System.Drawing.Point(40, 25)
        Me.V_Combo.Name = "V_Combo"
        Me.V_Combo.Size = New System.Drawing.Size(80, 27)
        Me.V_Combo.TabIndex = 1
        '
        'B_Raz
        '
        Me.B_Raz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_Raz.Image = My.Resources.Resources.B_Raz
        Me.B_Raz.Location = New System.Drawing.Point(120, 25)
        Me.B_Raz.Name = "B_Raz"
        Me.B_Raz.Size = New System.Drawing.Size(26, 26)
        Me.B_Raz.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.B_Raz.TabIndex = 4
        Me.B_Raz.TabStop = False
        Me.B_Raz.Visible = False
        '
        'V_Titre
        '
        Me.V_Titre.Location = New System.Drawing.Point(10, 25)
        Me.V_Titre.Name = "V_Titre"
        Me.V_Titre.Size = New System.Drawing.Size(30, 24)
        Me.V_Titre.TabIndex = 0
        Me.V_Titre.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'V_Fixe
        '
        Me.V_Fixe.BackColor = System.Drawing.SystemColors.Info
        Me.V_Fixe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V_Fixe.Location = New System.Drawing.Point(40, 25)
        Me.V_Fixe.Name = "V_Fixe"
        Me.V_Fixe.Size = New System.Drawing.Size(30, 22)
        Me.V_Fixe.TabIndex = 5
        '
        'V_Fleche_B
        '
        Me.V_Fleche_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V_Fleche_B.Image = My.Resources.Resources.I_Flêche_bas
        Me.V_Fleche_B.Location = New System.Drawing.Point(104, 37)
        Me.V_Fleche_B.Name = "V_Fleche_B"
        Me.V_Fleche_B.Size = New System.Drawing.Size(16, 12)
        Me.V_Fleche_B.TabIndex = 3
        '
        'V_Fleche_H
        '
        Me.V_Fleche_H.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V_Fleche_H.Image = My.Resources.Resources.I_Flêche_haut
        Me.V_Fleche_H.Location = New System.Drawing.Point(104, 25)
        Me.V_Fleche_H.Name = "V_Fleche_H"
        Me.V_Fleche_H.Size = New System.Drawing.Size(16, 12)
        Me.V_Fleche_H.TabIndex = 2
        '
        'V_Cadre
        '
        Me.V_Cadre.AutoSize = True
        Me.V_Cadre.Location = New System.Drawing.Point(5, 0)
        Me.V_Cadre.Name = "V_Cadre"
        Me.V_Cadre.Size = New System.Drawing.Size(0, 19)
        Me.V_Cadre.TabIndex = 6
        '
        'UCombo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.B_Raz)
        Me.Controls.Add(Me.V_Fleche_B)
        Me.Controls.Add(Me.V_Fleche_H)
        Me.Controls.Add(Me.V_Combo)
        Me.Controls.Add(Me.V_Fixe)
        Me.Controls.Add(Me.V_Titre)
        Me.Controls.Add(Me.V_Cadre)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UCombo"
        CType(Me.B_Raz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents V_Combo As System.Windows.Forms.ComboBox
    Private WithEvents V_Fleche_B As System.Windows.Forms.Label
    Private WithEvents V_Fleche_H As System.Windows.Forms.Label
    Private WithEvents V_Titre As System.Windows.Forms.Label
    Private WithEvents B_Raz As System.Windows.Forms.PictureBox
    Private WithEvents V_Cadre As System.Windows.Forms.Label
    Private WithEvents V_Fixe As System.Windows.Forms.Label

End Class
