<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UMotif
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
        Me.U_Texte = New ElvaNor.UTexte()
        Me.SuspendLayout()
        '
        'U_Texte
        '
        Me.U_Texte.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Texte.Location = New System.Drawing.Point(0, 0)
        Me.U_Texte.Name = "U_Texte"
        Me.U_Texte.Size = New System.Drawing.Size(840, 325)
        Me.U_Texte.TabIndex = 0
        Me.U_Texte.ValeurLengthMax = 32767
        Me.U_Texte.ValeurLigne = 18
        '
        'UMotif
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.U_Texte)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UMotif"
        Me.Size = New System.Drawing.Size(840, 325)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents U_Texte As UTexte
End Class
