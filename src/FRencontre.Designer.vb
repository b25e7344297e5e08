<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRencontre
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
                End If
                If ADimension IsNot Nothing Then
                    ADimension.Dispose()
                    ADimension = Nothing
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
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.U_Anomalies = New ElvaNor.UButtons()
        Me.B_Rencontre = New System.Windows.Forms.Button()
        Me.B_Feuille = New System.Windows.Forms.Button()
        Me.B_Retour = New System.Windows.Forms.Button()
        Me.L_Temps = New System.Windows.Forms.Label()
        Me.B_Moins = New System.Windows.Forms.Button()
        Me.B_Plus = New System.Windows.Forms.Button()
        Me.L_Période = New System.Windows.Forms.Label()
        Me.L_Points_A = New System.Windows.Forms.Label()
        Me.L_Points_B = New System.Windows.Forms.Label()
        Me.L_Club_A = New System.Windows.Forms.Label()
        Me.L_Club_B = New System.Windows.Forms.Label()
        Me.B_Début = New System.Windows.Forms.Button()
        Me.P_Score = New System.Windows.Forms.Panel()
        Me.U_Possession = New ElvaNor.UPossession()
        Me.L_Inversion_A = New System.Windows.Forms.Label()
        Me.L_Inversion_B = New System.Windows.Forms.Label()
        Me.U_Commande = New ElvaNor.UCommande()
        Me.U_Equipe_B = New ElvaNor.UEcran()
        Me.U_Rencontre = New ElvaNor.UTexte()
        Me.U_Equipe_A = New ElvaNor.UEcran()
        Me.U_Entraineurs_B = New ElvaNor.UEcran()
        Me.U_Entraineurs_A = New ElvaNor.UEcran()
        Me.U_Score_B = New ElvaNor.UEcran()
        Me.U_Score_A = New ElvaNor.UEcran()
        Me.P_Commande.SuspendLayout()
        Me.P_Score.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(1200, 655)
        Me.V_Fond.TabIndex = 13
        '
        'P_Commande
        '
        Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande.Controls.Add(Me.U_Anomalies)
        Me.P_Commande.Controls.Add(Me.B_Rencontre)
        Me.P_Commande.Controls.Add(Me.B_Feuille)
        Me.P_Commande.Controls.Add(Me.B_Retour)
        Me.P_Commande.Location = New System.Drawing.Point(1070, 210)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 435)
        Me.P_Commande.TabIndex = 12
        '
        'U_Anomalies
        '
        Me.U_Anomalies.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Anomalies.Location = New System.Drawing.Point(0, 5)
        Me.U_Anomalies.Name = "U_Anomalies"
        Me.U_Anomalies.Size = New System.Drawing.Size(120, 220)
        Me.U_Anomalies.TabIndex = 14
        Me.U_Anomalies.ValeurCadre = "Anomalies"
        Me.U_Anomalies.ValeurEspace = 10
        Me.U_Anomalies.ValeurHeights = "0;0;0;0"
        Me.U_Anomalies.ValeurTextes = "Réserves;Réclamations;Incidents;Forfaits"
        '
        'B_Rencontre
        '
        Me.B_Rencontre.Enabled = False
        Me.B_Rencontre.Location = New System.Drawing.Point(10, 285)
        Me.B_Rencontre.Name = "B_Rencontre"
        Me.B_Rencontre.Size = New System.Drawing.Size(100, 40)
        Me.B_Rencontre.TabIndex = 5
        Me.B_Rencontre.Text = "Rencontre"
        '
        'B_Feuille
        '
        Me.B_Feuille.Location = New System.Drawing.Point(10, 235)
        Me.B_Feuille.Name = "B_Feuille"
        Me.B_Feuille.Size = New System.Drawing.Size(100, 40)
        Me.B_Feuille.TabIndex = 4
        Me.B_Feuille.Text = "Feuille de marque"
        '
        'B_Retour
        '
        Me.B_Retour.Location = New System.Drawing.Point(10, 335)
        Me.B_Retour.Name = "B_Retour"
        Me.B_Retour.Size = New System.Drawing.Size(100, 40)
        Me.B_Retour.TabIndex = 6
        Me.B_Retour.Text = "Paramètres avant match"
        '
        'L_Temps
        '
        Me.L_Temps.BackColor = System.Drawing.Color.Azure
        Me.L_Temps.Font = New System.Drawing.Font("Arial", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Temps.ForeColor = System.Drawing.Color.Crimson
        Me.L_Temps.Location = New System.Drawing.Point(100, 10)
        Me.L_Temps.Name = "L_Temps"
        Me.L_Temps.Size = New System.Drawing.Size(120, 30)
        Me.L_Temps.TabIndex = 0
        Me.L_Temps.Text = "04:00"
        Me.L_Temps.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'B_Moins
        '
        Me.B_Moins.Image = My.Resources.Resources.B_Moins
        Me.B_Moins.Location = New System.Drawing.Point(230, 10)
        Me.B_Moins.Name = "B_Moins"
        Me.B_Moins.Size = New System.Drawing.Size(30, 30)
        Me.B_Moins.TabIndex = 2
        Me.B_Moins.TabStop = False
        Me.B_Moins.Tag = -1
        '
        'B_Plus
        '
        Me.B_Plus.Image = My.Resources.Resources.B_Plus
        Me.B_Plus.Location = New System.Drawing.Point(60, 10)
        Me.B_Plus.Name = "B_Plus"
        Me.B_Plus.Size = New System.Drawing.Size(30, 30)
        Me.B_Plus.TabIndex = 1
        Me.B_Plus.TabStop = False
        Me.B_Plus.Tag = 1
        '
        'L_Période
        '
        Me.L_Période.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Période.Location = New System.Drawing.Point(85, 45)
        Me.L_Période.Name = "L_Période"
        Me.L_Période.Size = New System.Drawing.Size(150, 48)
        Me.L_Période.TabIndex = 4
        Me.L_Période.Text = "1 / 6"
        Me.L_Période.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Points_A
        '
        Me.L_Points_A.Font = New System.Drawing.Font("Arial", 28.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Points_A.Location = New System.Drawing.Point(5, 41)
        Me.L_Points_A.Name = "L_Points_A"
        Me.L_Points_A.Size = New System.Drawing.Size(80, 54)
        Me.L_Points_A.TabIndex = 3
        Me.L_Points_A.Text = "0"
        Me.L_Points_A.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Points_B
        '
        Me.L_Points_B.Font = New System.Drawing.Font("Arial", 28.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Points_B.Location = New System.Drawing.Point(235, 41)
        Me.L_Points_B.Name = "L_Points_B"
        Me.L_Points_B.Size = New System.Drawing.Size(80, 54)
        Me.L_Points_B.TabIndex = 5
        Me.L_Points_B.Text = "0"
        Me.L_Points_B.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Club_A
        '
        Me.L_Club_A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_Club_A.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Club_A.Location = New System.Drawing.Point(20, 62)
        Me.L_Club_A.Name = "L_Club_A"
        Me.L_Club_A.Size = New System.Drawing.Size(331, 30)
        Me.L_Club_A.TabIndex = 1
        Me.L_Club_A.Text = "Equipe A"
        Me.L_Club_A.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Club_B
        '
        Me.L_Club_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_Club_B.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Club_B.Location = New System.Drawing.Point(729, 62)
        Me.L_Club_B.Name = "L_Club_B"
        Me.L_Club_B.Size = New System.Drawing.Size(331, 30)
        Me.L_Club_B.TabIndex = 6
        Me.L_Club_B.Text = "Equipe B"
        Me.L_Club_B.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'B_Début
        '
        Me.B_Début.Location = New System.Drawing.Point(5, 133)
        Me.B_Début.Name = "B_Début"
        Me.B_Début.Size = New System.Drawing.Size(310, 40)
        Me.B_Début.TabIndex = 7
        Me.B_Début.Text = "Information"
        Me.B_Début.UseVisualStyleBackColor = False
        '
        'P_Score
        '
        Me.P_Score.Controls.Add(Me.B_Début)
        Me.P_Score.Controls.Add(Me.U_Possession)
        Me.P_Score.Controls.Add(Me.L_Points_B)
        Me.P_Score.Controls.Add(Me.L_Points_A)
        Me.P_Score.Controls.Add(Me.L_Période)
        Me.P_Score.Controls.Add(Me.L_Temps)
        Me.P_Score.Controls.Add(Me.B_Plus)
        Me.P_Score.Controls.Add(Me.B_Moins)
        Me.P_Score.Location = New System.Drawing.Point(380, 52)
        Me.P_Score.Name = "P_Score"
        Me.P_Score.Size = New System.Drawing.Size(320, 180)
        Me.P_Score.TabIndex = 11
        '
        'U_Possession
        '
        Me.U_Possession.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Possession.Location = New System.Drawing.Point(5, 101)
        Me.U_Possession.Name = "U_Possession"
        Me.U_Possession.Size = New System.Drawing.Size(310, 24)
        Me.U_Possession.TabIndex = 6
        Me.U_Possession.TabStop = False
        '
        'L_Inversion_A
        '
        Me.L_Inversion_A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_Inversion_A.Location = New System.Drawing.Point(350, 62)
        Me.L_Inversion_A.Name = "L_Inversion_A"
        Me.L_Inversion_A.Size = New System.Drawing.Size(20, 30)
        Me.L_Inversion_A.TabIndex = 2
        Me.L_Inversion_A.Text = ">"
        Me.L_Inversion_A.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_Inversion_B
        '
        Me.L_Inversion_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_Inversion_B.Location = New System.Drawing.Point(710, 62)
        Me.L_Inversion_B.Name = "L_Inversion_B"
        Me.L_Inversion_B.Size = New System.Drawing.Size(20, 30)
        Me.L_Inversion_B.TabIndex = 7
        Me.L_Inversion_B.Text = "<"
        Me.L_Inversion_B.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'U_Commande
        '
        Me.U_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_Commande.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Commande.Location = New System.Drawing.Point(1080, 20)
        Me.U_Commande.Name = "U_Commande"
        Me.U_Commande.Size = New System.Drawing.Size(100, 195)
        Me.U_Commande.TabIndex = 0
        '
        'U_Equipe_B
        '
        Me.U_Equipe_B.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Equipe_B.Location = New System.Drawing.Point(550, 245)
        Me.U_Equipe_B.Name = "U_Equipe_B"
        Me.U_Equipe_B.Size = New System.Drawing.Size(510, 332)
        Me.U_Equipe_B.TabIndex = 9
        '
        'U_Rencontre
        '
        Me.U_Rencontre.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Rencontre.Location = New System.Drawing.Point(20, 20)
        Me.U_Rencontre.Name = "U_Rencontre"
        Me.U_Rencontre.Size = New System.Drawing.Size(1040, 22)
        Me.U_Rencontre.TabIndex = 0
        Me.U_Rencontre.TabStop = False
        Me.U_Rencontre.ValeurAlign = 80
        Me.U_Rencontre.ValeurASCII = ElvaNor.ModEnumération.EASCII.Fixe
        Me.U_Rencontre.ValeurLengthMax = 8
        Me.U_Rencontre.ValeurTitre = "Rencontre"
        '
        'U_Equipe_A
        '
        Me.U_Equipe_A.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Equipe_A.Location = New System.Drawing.Point(20, 245)
        Me.U_Equipe_A.Name = "U_Equipe_A"
        Me.U_Equipe_A.Size = New System.Drawing.Size(510, 332)
        Me.U_Equipe_A.TabIndex = 4
        '
        'U_Entraineurs_B
        '
        Me.U_Entraineurs_B.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Entraineurs_B.Location = New System.Drawing.Point(550, 575)
        Me.U_Entraineurs_B.Name = "U_Entraineurs_B"
        Me.U_Entraineurs_B.Size = New System.Drawing.Size(411, 63)
        Me.U_Entraineurs_B.TabIndex = 10
        '
        'U_Entraineurs_A
        '
        Me.U_Entraineurs_A.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Entraineurs_A.Location = New System.Drawing.Point(20, 575)
        Me.U_Entraineurs_A.Name = "U_Entraineurs_A"
        Me.U_Entraineurs_A.Size = New System.Drawing.Size(411, 63)
        Me.U_Entraineurs_A.TabIndex = 5
        '
        'U_Score_B
        '
        Me.U_Score_B.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Score_B.Location = New System.Drawing.Point(710, 112)
        Me.U_Score_B.Name = "U_Score_B"
        Me.U_Score_B.Size = New System.Drawing.Size(350, 113)
        Me.U_Score_B.TabIndex = 8
        '
        'U_Score_A
        '
        Me.U_Score_A.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Score_A.Location = New System.Drawing.Point(20, 112)
        Me.U_Score_A.Name = "U_Score_A"
        Me.U_Score_A.Size = New System.Drawing.Size(350, 113)
        Me.U_Score_A.TabIndex = 3
        '
        'FRencontre
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 655)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.U_Commande)
        Me.Controls.Add(Me.U_Equipe_B)
        Me.Controls.Add(Me.U_Rencontre)
        Me.Controls.Add(Me.U_Equipe_A)
        Me.Controls.Add(Me.U_Entraineurs_B)
        Me.Controls.Add(Me.U_Entraineurs_A)
        Me.Controls.Add(Me.U_Score_B)
        Me.Controls.Add(Me.U_Score_A)
        Me.Controls.Add(Me.L_Inversion_B)
        Me.Controls.Add(Me.L_Inversion_A)
        Me.Controls.Add(Me.L_Club_B)
        Me.Controls.Add(Me.L_Club_A)
        Me.Controls.Add(Me.P_Score)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "FRencontre"
        Me.Text = "Rencontre"
        Me.P_Commande.ResumeLayout(False)
        Me.P_Score.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Fond As System.Windows.Forms.Label
    Private WithEvents P_Commande As System.Windows.Forms.Panel
    Private WithEvents B_Retour As System.Windows.Forms.Button
    Private WithEvents U_Rencontre As ElvaNor.UTexte
    Private WithEvents U_Score_B As ElvaNor.UEcran
    Private WithEvents U_Score_A As ElvaNor.UEcran
    Private WithEvents L_Temps As System.Windows.Forms.Label
    Private WithEvents B_Moins As System.Windows.Forms.Button
    Private WithEvents B_Plus As System.Windows.Forms.Button
    Private WithEvents L_Période As System.Windows.Forms.Label
    Private WithEvents L_Points_A As System.Windows.Forms.Label
    Private WithEvents L_Points_B As System.Windows.Forms.Label
    Private WithEvents U_Equipe_A As ElvaNor.UEcran
    Private WithEvents U_Equipe_B As ElvaNor.UEcran
    Private WithEvents L_Club_A As System.Windows.Forms.Label
    Private WithEvents L_Club_B As System.Windows.Forms.Label
    Private WithEvents U_Entraineurs_A As ElvaNor.UEcran
    Private WithEvents U_Entraineurs_B As ElvaNor.UEcran
    Private WithEvents B_Feuille As System.Windows.Forms.Button
    Private WithEvents B_Début As System.Windows.Forms.Button
    Private WithEvents B_Rencontre As System.Windows.Forms.Button
    Private WithEvents P_Score As System.Windows.Forms.Panel
    Private WithEvents U_Commande As ElvaNor.UCommande
    Private WithEvents L_Inversion_A As System.Windows.Forms.Label
    Private WithEvents L_Inversion_B As System.Windows.Forms.Label
    Private WithEvents U_Possession As ElvaNor.UPossession
    Private WithEvents U_Anomalies As ElvaNor.UButtons

End Class
