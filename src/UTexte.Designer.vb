<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UTexte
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
                If APen1 IsNot Nothing Then APen1.Dispose()
                If APen2 IsNot Nothing Then APen2.Dispose()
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
        Me.V_Texte = New System.Windows.Forms.TextBox()
        Me.V_Cadre = New System.Windows.Forms.Label()
        Me.V_Fixe = New System.Windows.Forms.Label()
        Me.V_Titre = New System.Windows.Forms.Label()
        Me.B_RAZ = New System.Windows.Forms.PictureBox()
        Me.B_Copie = New System.Windows.Forms.PictureBox()
        CType(Me.B_RAZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_Copie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_Texte
        '
        Me.V_Texte.Location = New System.Drawing.Point(30, 60)
        Me.V_Texte.MaxLength = 10
        Me.V_Texte.Multiline = True
        Me.V_Texte.Name = "V_Texte"
        Me.V_Texte.Size = New System.Drawing.Size(68, 23)
        Me.V_Texte.TabIndex = 0
        '
        'V_Cadre
        '
        Me.V_Cadre.AutoSize = True
        Me.V_Cadre.Location = New System.Drawing.Point(5, 0)
        Me.V_Cadre.Name = "V_Cadre"
        Me.V_Cadre.Size = New System.Drawing.Size(0, 19)
        Me.V_Cadre.TabIndex = 3
        '
        'V_Fixe
        '
        Me.V_Fixe.BackColor = System.Drawing.SystemColors.Info
        Me.V_Fixe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V_Fixe.ForeColor = System.Drawing.SystemColors.InfoText
        Me.V_Fixe.Location = New System.Drawing.Point(30, 60)
        Me.V_Fixe.Name = "V_Fixe"
        Me.V_Fixe.Padding = New System.Windows.Forms.Padding(2)
        Me.V_Fixe.Size = New System.Drawing.Size(30, 22)
        Me.V_Fixe.TabIndex = 2
        '
        'V_Titre
        '
        Me.V_Titre.Location = New System.Drawing.Point(0, 60)
        Me.V_Titre.Name = "V_Titre"
        Me.V_Titre.Size = New System.Drawing.Size(30, 22)
        Me.V_Titre.TabIndex = 1
        Me.V_Titre.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'B_RAZ
        '
        Me.B_RAZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_RAZ.Image = My.Resources.Resources.B_Raz
        Me.B_RAZ.Location = New System.Drawing.Point(98, 60)
        Me.B_RAZ.Name = "B_RAZ"
        Me.B_RAZ.Size = New System.Drawing.Size(22, 22)
        Me.B_RAZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.B_RAZ.TabIndex = 4
        Me.B_RAZ.TabStop = False
        Me.B_RAZ.Visible = False
        '
        'B_Copie
        '
        Me.B_Copie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_Copie.Image = My.Resources.Resources.B_Copy
        Me.B_Copie.Location = New System.Drawing.Point(120, 60)
        Me.B_Copie.Name = "B_Copie"
        Me.B_Copie.Size = New System.Drawing.Size(22, 22)
        Me.B_Copie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.B_Copie.TabIndex = 5
        Me.B_Copie.TabStop = False
        Me.B_Copie.Visible = False
        '
        'UTexte
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Texte)
        Me.Controls.Add(Me.B_RAZ)
        Me.Controls.Add(Me.B_Copie)
        Me.Controls.Add(Me.V_Fixe)
        Me.Controls.Add(Me.V_Titre)
        Me.Controls.Add(Me.V_Cadre)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UTexte"
        CType(Me.B_RAZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_Copie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents V_Texte As TextBox
    Private WithEvents V_Fixe As Label
    Private WithEvents V_Titre As Label
    Private WithEvents B_Copie As PictureBox
    Private WithEvents B_RAZ As PictureBox
    Private WithEvents V_Cadre As Label
End Class
