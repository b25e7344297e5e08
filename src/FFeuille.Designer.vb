<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FFeuille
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
        Me.B_Imprime = New System.Windows.Forms.Button()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.B_Principale = New System.Windows.Forms.Button()
        Me.B_Feuille = New System.Windows.Forms.Button()
        Me.B_Rencontre = New System.Windows.Forms.Button()
        Me.P_Commande1 = New System.Windows.Forms.Panel()
        Me.U_Commande = New ElvaNor.UCommande()
        Me.U_ImageCheck = New ElvaNor.UImageCheck()
        Me.U_Image = New ElvaNor.UImage()
        Me.U_Imprimante = New ElvaNor.UCombo()
        Me.U_Nom = New ElvaNor.UTexte()
        Me.U_Erreur = New ElvaNor.UTexte()
        Me.U_Formats = New ElvaNor.UCatégories()
        Me.P_Commande.SuspendLayout()
        Me.P_Commande1.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(1200, 655)
        Me.V_Fond.TabIndex = 5
        '
        'B_Imprime
        '
        Me.B_Imprime.Location = New System.Drawing.Point(10, 185)
        Me.B_Imprime.Name = "B_Imprime"
        Me.B_Imprime.Size = New System.Drawing.Size(100, 40)
        Me.B_Imprime.TabIndex = 2
        Me.B_Imprime.Text = "Imprime"
        '
        'P_Commande
        '
        Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande.Controls.Add(Me.U_Erreur)
        Me.P_Commande.Controls.Add(Me.U_Formats)
        Me.P_Commande.Controls.Add(Me.B_Principale)
        Me.P_Commande.Controls.Add(Me.B_Feuille)
        Me.P_Commande.Controls.Add(Me.B_Rencontre)
        Me.P_Commande.Controls.Add(Me.B_Imprime)
        Me.P_Commande.Location = New System.Drawing.Point(1070, 210)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 435)
        Me.P_Commande.TabIndex = 2
        '
        'B_Principale
        '
        Me.B_Principale.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.B_Principale.Location = New System.Drawing.Point(10, 335)
        Me.B_Principale.Name = "B_Principale"
        Me.B_Principale.Size = New System.Drawing.Size(100, 40)
        Me.B_Principale.TabIndex = 5
        Me.B_Principale.Text = "Paramètres avant match"
        '
        'B_Feuille
        '
        Me.B_Feuille.Enabled = False
        Me.B_Feuille.Location = New System.Drawing.Point(10, 235)
        Me.B_Feuille.Name = "B_Feuille"
        Me.B_Feuille.Size = New System.Drawing.Size(100, 40)
        Me.B_Feuille.TabIndex = 3
        Me.B_Feuille.Text = "Feuille de marque"
        '
        'B_Rencontre
        '
        Me.B_Rencontre.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.B_Rencontre.Location = New System.Drawing.Point(10, 285)
        Me.B_Rencontre.Name = "B_Rencontre"
        Me.B_Rencontre.Size = New System.Drawing.Size(100, 40)
        Me.B_Rencontre.TabIndex = 4
        Me.B_Rencontre.Text = "Rencontre"
        '
        'P_Commande1
        '
        Me.P_Commande1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande1.Controls.Add(Me.U_Imprimante)
        Me.P_Commande1.Controls.Add(Me.U_Nom)
        Me.P_Commande1.Location = New System.Drawing.Point(20, 610)
        Me.P_Commande1.Name = "P_Commande1"
        Me.P_Commande1.Size = New System.Drawing.Size(1041, 30)
        Me.P_Commande1.TabIndex = 3
        '
        'U_Commande
        '
        Me.U_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_Commande.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Commande.Location = New System.Drawing.Point(1080, 20)
        Me.U_Commande.Name = "U_Commande"
        Me.U_Commande.Size = New System.Drawing.Size(100, 195)
        Me.U_Commande.TabIndex = 1
        '
        'U_ImageCheck
        '
        Me.U_ImageCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_ImageCheck.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_ImageCheck.Location = New System.Drawing.Point(920, 10)
        Me.U_ImageCheck.Name = "U_ImageCheck"
        Me.U_ImageCheck.Size = New System.Drawing.Size(110, 70)
        Me.U_ImageCheck.TabIndex = 4
        '
        'U_Image
        '
        Me.U_Image.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_Image.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.U_Image.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Image.Location = New System.Drawing.Point(20, 20)
        Me.U_Image.Name = "U_Image"
        Me.U_Image.Size = New System.Drawing.Size(1040, 577)
        Me.U_Image.TabIndex = 0
        Me.U_Image.TabStop = False
        '
        'U_Imprimante
        '
        Me.U_Imprimante.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_Imprimante.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Imprimante.Location = New System.Drawing.Point(460, 0)
        Me.U_Imprimante.Name = "U_Imprimante"
        Me.U_Imprimante.Size = New System.Drawing.Size(580, 23)
        Me.U_Imprimante.TabIndex = 1
        Me.U_Imprimante.ValeurAlign = 170
        Me.U_Imprimante.ValeurTitre = "Choisissez une imprimante"
        '
        'U_Nom
        '
        Me.U_Nom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nom.Location = New System.Drawing.Point(5, 0)
        Me.U_Nom.Name = "U_Nom"
        Me.U_Nom.Size = New System.Drawing.Size(450, 22)
        Me.U_Nom.TabIndex = 0
        Me.U_Nom.ValeurAlign = 125
        Me.U_Nom.ValeurLengthMax = 70
        Me.U_Nom.ValeurTitre = "Nom du fichier PDF"
        '
        'U_Erreur
        '
        Me.U_Erreur.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Erreur.Location = New System.Drawing.Point(0, 3)
        Me.U_Erreur.Name = "U_Erreur"
        Me.U_Erreur.Size = New System.Drawing.Size(120, 70)
        Me.U_Erreur.TabIndex = 0
        Me.U_Erreur.TabStop = False
        Me.U_Erreur.ValeurASCII = ElvaNor.ModEnumération.EASCII.Fixe
        Me.U_Erreur.ValeurCadre = "Information"
        Me.U_Erreur.ValeurLigne = 2
        Me.U_Erreur.ValeurSens = True
        Me.U_Erreur.ValeurTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'U_Formats
        '
        Me.U_Formats.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Formats.Location = New System.Drawing.Point(0, 75)
        Me.U_Formats.Name = "U_Formats"
        Me.U_Formats.Size = New System.Drawing.Size(120, 101)
        Me.U_Formats.TabIndex = 1
        Me.U_Formats.ValeurCadre = "Format"
        Me.U_Formats.ValeurVisible = New Boolean() {True, False, True, True}
        '
        'FFeuille
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 655)
        Me.Controls.Add(Me.U_Commande)
        Me.Controls.Add(Me.U_ImageCheck)
        Me.Controls.Add(Me.U_Image)
        Me.Controls.Add(Me.P_Commande1)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FFeuille"
        Me.Text = "Feuilles de marque"
        Me.P_Commande.ResumeLayout(False)
        Me.P_Commande1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Fond As Label
    Private WithEvents B_Imprime As Button
    Private WithEvents U_Nom As UTexte
    Private WithEvents P_Commande As Panel
    Private WithEvents P_Commande1 As Panel
    Private WithEvents U_Imprimante As UCombo
    Private WithEvents U_ImageCheck As UImageCheck
    Private WithEvents U_Image As UImage
    Private WithEvents B_Feuille As Button
    Private WithEvents B_Rencontre As Button
    Private WithEvents U_Commande As UCommande
    Private WithEvents B_Principale As Button
    Private WithEvents U_Formats As UCatégories
    Private WithEvents U_Erreur As UTexte
End Class
