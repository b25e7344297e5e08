<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UFaute
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AFormat IsNot Nothing Then
                    AFormat.Dispose()
                    AFormat = Nothing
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
        V_Titre = New System.Windows.Forms.Label()
        V_Classe = New System.Windows.Forms.Label()
        V_Rapport = New System.Windows.Forms.Label()
        V_Motif = New System.Windows.Forms.Label()
        SuspendLayout()
        ' 
        ' V_Titre
        ' 
        V_Titre.BackColor = System.Drawing.SystemColors.Info
        V_Titre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        V_Titre.ForeColor = System.Drawing.SystemColors.InfoText
        V_Titre.Location = New System.Drawing.Point(0, 0)
        V_Titre.Name = "V_Titre"
        V_Titre.Size = New System.Drawing.Size(111, 22)
        V_Titre.TabIndex = 0
        V_Titre.Text = "Titre"
        V_Titre.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' V_Classe
        ' 
        V_Classe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        V_Classe.Location = New System.Drawing.Point(0, 21)
        V_Classe.Name = "V_Classe"
        V_Classe.Size = New System.Drawing.Size(200, 37)
        V_Classe.TabIndex = 2
        V_Classe.Text = "Motif"
        V_Classe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' V_Rapport
        ' 
        V_Rapport.BackColor = System.Drawing.Color.Pink
        V_Rapport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        V_Rapport.ForeColor = System.Drawing.SystemColors.InfoText
        V_Rapport.Location = New System.Drawing.Point(110, 0)
        V_Rapport.Name = "V_Rapport"
        V_Rapport.Size = New System.Drawing.Size(90, 22)
        V_Rapport.TabIndex = 1
        V_Rapport.Text = "Avec rapport"
        V_Rapport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' 
        ' V_Motif
        ' 
        V_Motif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        V_Motif.Location = New System.Drawing.Point(0, 57)
        V_Motif.Name = "V_Motif"
        V_Motif.Size = New System.Drawing.Size(200, 37)
        V_Motif.TabIndex = 3
        V_Motif.Text = "Motif"
        V_Motif.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' 
        ' UFaute
        ' 
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Controls.Add(V_Motif)
        Controls.Add(V_Rapport)
        Controls.Add(V_Classe)
        Controls.Add(V_Titre)
        Font = New System.Drawing.Font("Arial", 9.75F)
        Name = "UFaute"
        Size = New System.Drawing.Size(400, 200)
        ResumeLayout(False)
    End Sub

    Private WithEvents V_Titre As System.Windows.Forms.Label
    Private WithEvents V_Classe As System.Windows.Forms.Label
    Private WithEvents V_Rapport As System.Windows.Forms.Label
    Private WithEvents V_Motif As System.Windows.Forms.Label

End Class
