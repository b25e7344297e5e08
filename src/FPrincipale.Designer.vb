<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPrincipale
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
            End If

            If disposing AndAlso (components IsNot Nothing) Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.V_Attente1 = New System.Windows.Forms.Label()
        Me.V_Logo_FFBB = New System.Windows.Forms.PictureBox()
        Me.L_Line1 = New System.Windows.Forms.Label()
        Me.V_Logo_JALMELIA = New System.Windows.Forms.PictureBox()
        Me.L_Line2 = New System.Windows.Forms.Label()
        Me.L_Pied1 = New System.Windows.Forms.Label()
        Me.L_Pied2 = New System.Windows.Forms.Label()
        Me.V_Logo_Esprit = New System.Windows.Forms.PictureBox()
        Me.P_Commande2 = New System.Windows.Forms.Panel()
        Me.B_Feuille = New System.Windows.Forms.Button()
        Me.B_Rencontre = New System.Windows.Forms.Button()
        Me.P_Commande1 = New System.Windows.Forms.Panel()
        Me.V_Logo_CreditMutuel = New System.Windows.Forms.PictureBox()
        Me.L_Titre = New System.Windows.Forms.Label()
        Me.V_Attente2 = New System.Windows.Forms.Label()
        Me.V_Logo_Décathlon = New System.Windows.Forms.PictureBox()
        Me.V_Logo_Minibasket = New System.Windows.Forms.PictureBox()
        Me.U_Quitter = New ElvaNor.UButtons()
        Me.U_Anomalies = New ElvaNor.UButtons()
        Me.U_Ouvrir = New ElvaNor.UButtons()
        Me.U_Paramètres = New ElvaNor.UParamètres()
        Me.U_Formats = New ElvaNor.UCatégories()
        Me.U_Commande = New ElvaNor.UCommande()
        Me.U_Equipe_A = New ElvaNor.UEquipe()
        Me.U_Equipe_B = New ElvaNor.UEquipe()
        Me.U_Officiels = New ElvaNor.UEcran()
        CType(Me.V_Logo_FFBB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.V_Logo_JALMELIA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.V_Logo_Esprit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_Commande2.SuspendLayout()
        Me.P_Commande1.SuspendLayout()
        CType(Me.V_Logo_CreditMutuel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.V_Logo_Décathlon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.V_Logo_Minibasket, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(1200, 675)
        Me.V_Fond.TabIndex = 14
        '
        'V_Attente1
        '
        Me.V_Attente1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.V_Attente1.Font = New System.Drawing.Font("Arial", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.V_Attente1.ForeColor = System.Drawing.Color.Red
        Me.V_Attente1.Location = New System.Drawing.Point(20, 200)
        Me.V_Attente1.Name = "V_Attente1"
        Me.V_Attente1.Size = New System.Drawing.Size(1040, 51)
        Me.V_Attente1.TabIndex = 12
        Me.V_Attente1.Text = "Démarrage en cours...     veuillez patienter"
        Me.V_Attente1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'V_Logo_FFBB
        '
        Me.V_Logo_FFBB.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.V_Logo_FFBB.Image = My.Resources.Resources.I_Logo_FFBB_78
        Me.V_Logo_FFBB.Location = New System.Drawing.Point(946, 555)
        Me.V_Logo_FFBB.Name = "V_Logo_FFBB"
        Me.V_Logo_FFBB.Size = New System.Drawing.Size(62, 90)
        Me.V_Logo_FFBB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.V_Logo_FFBB.TabIndex = 14
        Me.V_Logo_FFBB.TabStop = False
        '
        'L_Line1
        '
        Me.L_Line1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.L_Line1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.L_Line1.Location = New System.Drawing.Point(193, 47)
        Me.L_Line1.Name = "L_Line1"
        Me.L_Line1.Size = New System.Drawing.Size(198, 5)
        Me.L_Line1.TabIndex = 4
        '
        'V_Logo_JALMELIA
        '
        Me.V_Logo_JALMELIA.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.V_Logo_JALMELIA.Image = My.Resources.Resources.T_Logo_JALMELIA
        Me.V_Logo_JALMELIA.Location = New System.Drawing.Point(417, 10)
        Me.V_Logo_JALMELIA.Name = "V_Logo_JALMELIA"
        Me.V_Logo_JALMELIA.Size = New System.Drawing.Size(227, 74)
        Me.V_Logo_JALMELIA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.V_Logo_JALMELIA.TabIndex = 16
        Me.V_Logo_JALMELIA.TabStop = False
        '
        'L_Line2
        '
        Me.L_Line2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.L_Line2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.L_Line2.Location = New System.Drawing.Point(670, 47)
        Me.L_Line2.Name = "L_Line2"
        Me.L_Line2.Size = New System.Drawing.Size(198, 5)
        Me.L_Line2.TabIndex = 5
        '
        'L_Pied1
        '
        Me.L_Pied1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.L_Pied1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Pied1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.L_Pied1.Location = New System.Drawing.Point(350, 575)
        Me.L_Pied1.Name = "L_Pied1"
        Me.L_Pied1.Size = New System.Drawing.Size(380, 16)
        Me.L_Pied1.TabIndex = 9
        Me.L_Pied1.Text = "Comité"
        Me.L_Pied1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'L_Pied2
        '
        Me.L_Pied2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.L_Pied2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Pied2.Location = New System.Drawing.Point(300, 589)
        Me.L_Pied2.Name = "L_Pied2"
        Me.L_Pied2.Size = New System.Drawing.Size(480, 50)
        Me.L_Pied2.TabIndex = 10
        Me.L_Pied2.Text = "Adresse"
        Me.L_Pied2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'V_Logo_Esprit
        '
        Me.V_Logo_Esprit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.V_Logo_Esprit.Image = My.Resources.Resources.I_Logo_Esprit_Sportif_Partagé
        Me.V_Logo_Esprit.Location = New System.Drawing.Point(185, 570)
        Me.V_Logo_Esprit.Name = "V_Logo_Esprit"
        Me.V_Logo_Esprit.Size = New System.Drawing.Size(75, 75)
        Me.V_Logo_Esprit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.V_Logo_Esprit.TabIndex = 17
        Me.V_Logo_Esprit.TabStop = False
        '
        'P_Commande2
        '
        Me.P_Commande2.Controls.Add(Me.U_Anomalies)
        Me.P_Commande2.Controls.Add(Me.B_Feuille)
        Me.P_Commande2.Controls.Add(Me.U_Ouvrir)
        Me.P_Commande2.Controls.Add(Me.B_Rencontre)
        Me.P_Commande2.Location = New System.Drawing.Point(0, 0)
        Me.P_Commande2.Name = "P_Commande2"
        Me.P_Commande2.Size = New System.Drawing.Size(120, 380)
        Me.P_Commande2.TabIndex = 1
        '
        'B_Feuille
        '
        Me.B_Feuille.Location = New System.Drawing.Point(10, 235)
        Me.B_Feuille.Name = "B_Feuille"
        Me.B_Feuille.Size = New System.Drawing.Size(100, 40)
        Me.B_Feuille.TabIndex = 2
        Me.B_Feuille.Text = "Feuille de marque"
        '
        'B_Rencontre
        '
        Me.B_Rencontre.Location = New System.Drawing.Point(10, 285)
        Me.B_Rencontre.Name = "B_Rencontre"
        Me.B_Rencontre.Size = New System.Drawing.Size(100, 40)
        Me.B_Rencontre.TabIndex = 1
        Me.B_Rencontre.Text = "Rencontre"
        '
        'P_Commande1
        '
        Me.P_Commande1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande1.Controls.Add(Me.U_Quitter)
        Me.P_Commande1.Controls.Add(Me.P_Commande2)
        Me.P_Commande1.Location = New System.Drawing.Point(1070, 210)
        Me.P_Commande1.Name = "P_Commande1"
        Me.P_Commande1.Size = New System.Drawing.Size(120, 435)
        Me.P_Commande1.TabIndex = 1
        '
        'V_Logo_CreditMutuel
        '
        Me.V_Logo_CreditMutuel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.V_Logo_CreditMutuel.Image = My.Resources.Resources.I_Logo_Crédit_Mutuel
        Me.V_Logo_CreditMutuel.Location = New System.Drawing.Point(30, 580)
        Me.V_Logo_CreditMutuel.Name = "V_Logo_CreditMutuel"
        Me.V_Logo_CreditMutuel.Size = New System.Drawing.Size(100, 20)
        Me.V_Logo_CreditMutuel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.V_Logo_CreditMutuel.TabIndex = 18
        Me.V_Logo_CreditMutuel.TabStop = False
        '
        'L_Titre
        '
        Me.L_Titre.Font = New System.Drawing.Font("Arial", 28.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Titre.ForeColor = System.Drawing.Color.DarkBlue
        Me.L_Titre.Location = New System.Drawing.Point(30, 80)
        Me.L_Titre.Name = "L_Titre"
        Me.L_Titre.Size = New System.Drawing.Size(1020, 60)
        Me.L_Titre.TabIndex = 11
        Me.L_Titre.Text = "Comité"
        Me.L_Titre.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'V_Attente2
        '
        Me.V_Attente2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.V_Attente2.Font = New System.Drawing.Font("Arial", 25.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.V_Attente2.ForeColor = System.Drawing.Color.Red
        Me.V_Attente2.Location = New System.Drawing.Point(20, 251)
        Me.V_Attente2.Name = "V_Attente2"
        Me.V_Attente2.Size = New System.Drawing.Size(1040, 51)
        Me.V_Attente2.TabIndex = 13
        Me.V_Attente2.Text = "Cela peut prendre du temps."
        Me.V_Attente2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'V_Logo_Décathlon
        '
        Me.V_Logo_Décathlon.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.V_Logo_Décathlon.Image = My.Resources.Resources.I_Logo_Décathlon
        Me.V_Logo_Décathlon.Location = New System.Drawing.Point(30, 610)
        Me.V_Logo_Décathlon.Name = "V_Logo_Décathlon"
        Me.V_Logo_Décathlon.Size = New System.Drawing.Size(100, 25)
        Me.V_Logo_Décathlon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.V_Logo_Décathlon.TabIndex = 19
        Me.V_Logo_Décathlon.TabStop = False
        '
        'V_Logo_Minibasket
        '
        Me.V_Logo_Minibasket.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.V_Logo_Minibasket.Image = My.Resources.Resources.I_Logo_Minibasket
        Me.V_Logo_Minibasket.Location = New System.Drawing.Point(832, 555)
        Me.V_Logo_Minibasket.Name = "V_Logo_Minibasket"
        Me.V_Logo_Minibasket.Size = New System.Drawing.Size(62, 90)
        Me.V_Logo_Minibasket.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.V_Logo_Minibasket.TabIndex = 20
        Me.V_Logo_Minibasket.TabStop = False
        '
        'U_Quitter
        '
        Me.U_Quitter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Quitter.Location = New System.Drawing.Point(10, 385)
        Me.U_Quitter.Name = "U_Quitter"
        Me.U_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.U_Quitter.TabIndex = 0
        Me.U_Quitter.ValeurConfirmation = True
        Me.U_Quitter.ValeurTextes = "Quitter"
        '
        'U_Anomalies
        '
        Me.U_Anomalies.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Anomalies.Location = New System.Drawing.Point(0, 5)
        Me.U_Anomalies.Name = "U_Anomalies"
        Me.U_Anomalies.Size = New System.Drawing.Size(120, 220)
        Me.U_Anomalies.TabIndex = 3
        Me.U_Anomalies.ValeurCadre = "Anomalies"
        Me.U_Anomalies.ValeurEspace = 10
        Me.U_Anomalies.ValeurHeights = "0;0;0;0"
        Me.U_Anomalies.ValeurTextes = "Réserves;Réclamations;Incidents;Forfaits"
        '
        'U_Ouvrir
        '
        Me.U_Ouvrir.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Ouvrir.Location = New System.Drawing.Point(10, 335)
        Me.U_Ouvrir.Name = "U_Ouvrir"
        Me.U_Ouvrir.Size = New System.Drawing.Size(100, 40)
        Me.U_Ouvrir.TabIndex = 0
        Me.U_Ouvrir.ValeurTextes = "Ouvrir une rencontre"
        '
        'U_Paramètres
        '
        Me.U_Paramètres.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Paramètres.Location = New System.Drawing.Point(20, 95)
        Me.U_Paramètres.Name = "U_Paramètres"
        Me.U_Paramètres.Size = New System.Drawing.Size(1040, 24)
        Me.U_Paramètres.TabIndex = 0
        '
        'U_Formats
        '
        Me.U_Formats.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Formats.Location = New System.Drawing.Point(20, 14)
        Me.U_Formats.Name = "U_Formats"
        Me.U_Formats.Size = New System.Drawing.Size(160, 68)
        Me.U_Formats.TabIndex = 3
        Me.U_Formats.ValeurTitre = "Format de la rencontre"
        Me.U_Formats.ValeurVisible = New Boolean() {True, True, True, True}
        '
        'U_Commande
        '
        Me.U_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_Commande.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Commande.Location = New System.Drawing.Point(1080, 20)
        Me.U_Commande.Name = "U_Commande"
        Me.U_Commande.Size = New System.Drawing.Size(100, 195)
        Me.U_Commande.TabIndex = 2
        '
        'U_Equipe_A
        '
        Me.U_Equipe_A.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Equipe_A.Location = New System.Drawing.Point(20, 130)
        Me.U_Equipe_A.Name = "U_Equipe_A"
        Me.U_Equipe_A.Size = New System.Drawing.Size(450, 300)
        Me.U_Equipe_A.TabIndex = 6
        Me.U_Equipe_A.ValeurBouton = "Fichier joueurs"
        '
        'U_Equipe_B
        '
        Me.U_Equipe_B.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Equipe_B.Location = New System.Drawing.Point(545, 130)
        Me.U_Equipe_B.Name = "U_Equipe_B"
        Me.U_Equipe_B.Size = New System.Drawing.Size(450, 300)
        Me.U_Equipe_B.TabIndex = 7
        Me.U_Equipe_B.ValeurBouton = "Fichier joueurs"
        '
        'U_Officiels
        '
        Me.U_Officiels.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Officiels.Location = New System.Drawing.Point(20, 447)
        Me.U_Officiels.Name = "U_Officiels"
        Me.U_Officiels.Size = New System.Drawing.Size(610, 118)
        Me.U_Officiels.TabIndex = 8
        '
        'FPrincipale
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 655)
        Me.Controls.Add(Me.V_Attente1)
        Me.Controls.Add(Me.V_Attente2)
        Me.Controls.Add(Me.P_Commande1)
        Me.Controls.Add(Me.U_Paramètres)
        Me.Controls.Add(Me.U_Formats)
        Me.Controls.Add(Me.U_Commande)
        Me.Controls.Add(Me.U_Equipe_A)
        Me.Controls.Add(Me.U_Equipe_B)
        Me.Controls.Add(Me.U_Officiels)
        Me.Controls.Add(Me.V_Logo_CreditMutuel)
        Me.Controls.Add(Me.V_Logo_Esprit)
        Me.Controls.Add(Me.V_Logo_JALMELIA)
        Me.Controls.Add(Me.V_Logo_Minibasket)
        Me.Controls.Add(Me.V_Logo_Décathlon)
        Me.Controls.Add(Me.V_Logo_FFBB)
        Me.Controls.Add(Me.L_Line1)
        Me.Controls.Add(Me.L_Line2)
        Me.Controls.Add(Me.L_Titre)
        Me.Controls.Add(Me.L_Pied1)
        Me.Controls.Add(Me.L_Pied2)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(1552, 850)
        Me.MinimumSize = New System.Drawing.Size(1216, 694)
        Me.Name = "FPrincipale"
        Me.Text = "Principale"
        CType(Me.V_Logo_FFBB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.V_Logo_JALMELIA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.V_Logo_Esprit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_Commande2.ResumeLayout(False)
        Me.P_Commande1.ResumeLayout(False)
        CType(Me.V_Logo_CreditMutuel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.V_Logo_Décathlon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.V_Logo_Minibasket, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents V_Attente1 As Label
    Private WithEvents V_Logo_FFBB As PictureBox
    Private WithEvents V_Logo_JALMELIA As PictureBox
    Private WithEvents V_Logo_Esprit As PictureBox
    Private WithEvents V_Logo_CreditMutuel As PictureBox
    Private WithEvents V_Logo_Décathlon As PictureBox
    Private WithEvents V_Logo_Minibasket As PictureBox
    Private WithEvents L_Line1 As Label
    Private WithEvents L_Line2 As Label
    Private WithEvents L_Pied1 As Label
    Private WithEvents L_Pied2 As Label
    Private WithEvents V_Fond As Label
    Private WithEvents P_Commande2 As Panel
    Private WithEvents P_Commande1 As Panel
    Private WithEvents B_Rencontre As Button
    Private WithEvents U_Officiels As UEcran
    Private WithEvents B_Feuille As Button
    Private WithEvents L_Titre As Label
    Private WithEvents U_Commande As UCommande
    Private WithEvents U_Equipe_B As UEquipe
    Private WithEvents U_Equipe_A As UEquipe
    Private WithEvents U_Formats As UCatégories
    Private WithEvents V_Attente2 As Label
    Private WithEvents U_Ouvrir As UButtons
    Private WithEvents U_Quitter As UButtons
    Private WithEvents U_Anomalies As UButtons
    Private WithEvents U_Paramètres As UParamètres
End Class
