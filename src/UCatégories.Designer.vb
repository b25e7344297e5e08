<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UCatégories
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                APen1?.Dispose()
                APen2?.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.V_Titre = New System.Windows.Forms.Label()
        Me.V_Cadre = New System.Windows.Forms.Label()
        Me.U_Catégorie = New ElvaNor.UCombo()
        Me.U_Périodes = New ElvaNor.UCombo()
        Me.U_Sexe = New ElvaNor.UCombo()
        Me.U_Style = New ElvaNor.UCombo()
        Me.SuspendLayout()
        '
        'V_Titre
        '
        Me.V_Titre.Location = New System.Drawing.Point(0, 0)
        Me.V_Titre.Name = "V_Titre"
        Me.V_Titre.Size = New System.Drawing.Size(90, 22)
        Me.V_Titre.TabIndex = 1
        Me.V_Titre.Text = "Format"
        Me.V_Titre.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'V_Cadre
        '
        Me.V_Cadre.AutoSize = True
        Me.V_Cadre.Location = New System.Drawing.Point(5, 0)
        Me.V_Cadre.Name = "V_Cadre"
        Me.V_Cadre.Size = New System.Drawing.Size(0, 19)
        Me.V_Cadre.TabIndex = 6
        '
        'U_Catégorie
        '
        Me.U_Catégorie.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Catégorie.Location = New System.Drawing.Point(0, 23)
        Me.U_Catégorie.Name = "U_Catégorie"
        Me.U_Catégorie.Size = New System.Drawing.Size(90, 23)
        Me.U_Catégorie.TabIndex = 2
        '
        'U_Périodes
        '
        Me.U_Périodes.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Périodes.Location = New System.Drawing.Point(0, 96)
        Me.U_Périodes.Name = "U_Périodes"
        Me.U_Périodes.Size = New System.Drawing.Size(90, 23)
        Me.U_Périodes.TabIndex = 5
        '
        'U_Sexe
        '
        Me.U_Sexe.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Sexe.Location = New System.Drawing.Point(0, 46)
        Me.U_Sexe.Name = "U_Sexe"
        Me.U_Sexe.Size = New System.Drawing.Size(90, 23)
        Me.U_Sexe.TabIndex = 3
        '
        'U_Style
        '
        Me.U_Style.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Style.Location = New System.Drawing.Point(0, 69)
        Me.U_Style.Name = "U_Style"
        Me.U_Style.Size = New System.Drawing.Size(90, 23)
        Me.U_Style.TabIndex = 4
        '
        'UCatégories
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.U_Catégorie)
        Me.Controls.Add(Me.V_Cadre)
        Me.Controls.Add(Me.V_Titre)
        Me.Controls.Add(Me.U_Périodes)
        Me.Controls.Add(Me.U_Sexe)
        Me.Controls.Add(Me.U_Style)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Name = "UCatégories"
        Me.Size = New System.Drawing.Size(300, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents U_Style As UCombo
    Private WithEvents U_Sexe As UCombo
    Private WithEvents U_Périodes As UCombo
    Private WithEvents V_Titre As Label
    Private WithEvents V_Cadre As Label
    Private WithEvents U_Catégorie As UCombo
End Class
