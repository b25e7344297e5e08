<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FListeJoueurs
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FListeJoueurs))
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.U_Nb_Sélecter = New ElvaNor.UTexte()
        Me.U_Nb_Source = New ElvaNor.UTexte()
        Me.B_Quitter = New System.Windows.Forms.Button()
        Me.B_Valider = New System.Windows.Forms.Button()
        Me.B_RAZ = New System.Windows.Forms.PictureBox()
        Me.P_Commande1 = New System.Windows.Forms.Panel()
        Me.U_Catégorie = New ElvaNor.UCombo()
        Me.U_Prénom = New ElvaNor.UTexte()
        Me.U_Licence = New ElvaNor.UTexte()
        Me.U_Sexe = New ElvaNor.UCombo()
        Me.U_Nom = New ElvaNor.UTexte()
        Me.U_Liste_Sélecter = New ElvaNor.UEcran()
        Me.U_Liste_Source = New ElvaNor.UEcran()
        Me.P_Commande.SuspendLayout()
        CType(Me.B_RAZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_Commande1.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(895, 655)
        Me.V_Fond.TabIndex = 4
        '
        'P_Commande
        '
        Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande.Controls.Add(Me.U_Nb_Sélecter)
        Me.P_Commande.Controls.Add(Me.U_Nb_Source)
        Me.P_Commande.Controls.Add(Me.B_Quitter)
        Me.P_Commande.Controls.Add(Me.B_Valider)
        Me.P_Commande.Location = New System.Drawing.Point(765, 10)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 635)
        Me.P_Commande.TabIndex = 0
        '
        'U_Nb_Sélecter
        '
        Me.U_Nb_Sélecter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nb_Sélecter.Location = New System.Drawing.Point(0, 5)
        Me.U_Nb_Sélecter.Name = "U_Nb_Sélecter"
        Me.U_Nb_Sélecter.Size = New System.Drawing.Size(120, 55)
        Me.U_Nb_Sélecter.TabIndex = 0
        Me.U_Nb_Sélecter.TabStop = False
        Me.U_Nb_Sélecter.ValeurASCII = ElvaNor.ModEnumération.EASCII.Fixe
        Me.U_Nb_Sélecter.ValeurCadre = "Sélectionner"
        Me.U_Nb_Sélecter.ValeurTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'U_Nb_Source
        '
        Me.U_Nb_Source.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nb_Source.Location = New System.Drawing.Point(0, 255)
        Me.U_Nb_Source.Name = "U_Nb_Source"
        Me.U_Nb_Source.Size = New System.Drawing.Size(120, 55)
        Me.U_Nb_Source.TabIndex = 4
        Me.U_Nb_Source.TabStop = False
        Me.U_Nb_Source.ValeurASCII = ElvaNor.ModEnumération.EASCII.Fixe
        Me.U_Nb_Source.ValeurCadre = "Nombre"
        Me.U_Nb_Source.ValeurTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_Quitter
        '
        Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Quitter.Location = New System.Drawing.Point(10, 585)
        Me.B_Quitter.Name = "B_Quitter"
        Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.B_Quitter.TabIndex = 7
        Me.B_Quitter.Text = "Quitter"
        '
        'B_Valider
        '
        Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_Valider.Location = New System.Drawing.Point(10, 535)
        Me.B_Valider.Name = "B_Valider"
        Me.B_Valider.Size = New System.Drawing.Size(100, 40)
        Me.B_Valider.TabIndex = 6
        Me.B_Valider.Text = "Valider"
        '
        'B_RAZ
        '
        Me.B_RAZ.BackColor = System.Drawing.SystemColors.Info
        Me.B_RAZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_RAZ.Image = CType(resources.GetObject("B_RAZ.Image"), System.Drawing.Image)
        Me.B_RAZ.Location = New System.Drawing.Point(715, 0)
        Me.B_RAZ.Name = "B_RAZ"
        Me.B_RAZ.Size = New System.Drawing.Size(22, 22)
        Me.B_RAZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.B_RAZ.TabIndex = 12
        Me.B_RAZ.TabStop = False
        '
        'P_Commande1
        '
        Me.P_Commande1.Controls.Add(Me.B_RAZ)
        Me.P_Commande1.Controls.Add(Me.U_Catégorie)
        Me.P_Commande1.Controls.Add(Me.U_Prénom)
        Me.P_Commande1.Controls.Add(Me.U_Licence)
        Me.P_Commande1.Controls.Add(Me.U_Sexe)
        Me.P_Commande1.Controls.Add(Me.U_Nom)
        Me.P_Commande1.Location = New System.Drawing.Point(21, 249)
        Me.P_Commande1.Name = "P_Commande1"
        Me.P_Commande1.Size = New System.Drawing.Size(740, 22)
        Me.P_Commande1.TabIndex = 3
        '
        'U_Catégorie
        '
        Me.U_Catégorie.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Catégorie.Location = New System.Drawing.Point(580, 0)
        Me.U_Catégorie.Name = "U_Catégorie"
        Me.U_Catégorie.Size = New System.Drawing.Size(76, 23)
        Me.U_Catégorie.TabIndex = 3
        '
        'U_Prénom
        '
        Me.U_Prénom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Prénom.Location = New System.Drawing.Point(280, 0)
        Me.U_Prénom.Name = "U_Prénom"
        Me.U_Prénom.Size = New System.Drawing.Size(171, 22)
        Me.U_Prénom.TabIndex = 2
        Me.U_Prénom.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaMaj
        '
        'U_Licence
        '
        Me.U_Licence.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Licence.Location = New System.Drawing.Point(0, 0)
        Me.U_Licence.Name = "U_Licence"
        Me.U_Licence.Size = New System.Drawing.Size(81, 22)
        Me.U_Licence.TabIndex = 0
        Me.U_Licence.ValeurAlign = 23
        Me.U_Licence.ValeurASCII = ElvaNor.ModEnumération.EASCII.Numérique
        Me.U_Licence.ValeurTitre = "BC"
        '
        'U_Sexe
        '
        Me.U_Sexe.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Sexe.Location = New System.Drawing.Point(510, 0)
        Me.U_Sexe.Name = "U_Sexe"
        Me.U_Sexe.Size = New System.Drawing.Size(71, 23)
        Me.U_Sexe.TabIndex = 2
        '
        'U_Nom
        '
        Me.U_Nom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nom.Location = New System.Drawing.Point(80, 0)
        Me.U_Nom.Name = "U_Nom"
        Me.U_Nom.Size = New System.Drawing.Size(201, 22)
        Me.U_Nom.TabIndex = 1
        Me.U_Nom.ValeurASCII = ElvaNor.ModEnumération.EASCII.AlphaMaj
        '
        'U_Liste_Sélecter
        '
        Me.U_Liste_Sélecter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Liste_Sélecter.Location = New System.Drawing.Point(20, 20)
        Me.U_Liste_Sélecter.Name = "U_Liste_Sélecter"
        Me.U_Liste_Sélecter.Size = New System.Drawing.Size(735, 213)
        Me.U_Liste_Sélecter.TabIndex = 2
        '
        'U_Liste_Source
        '
        Me.U_Liste_Source.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Liste_Source.Location = New System.Drawing.Point(20, 271)
        Me.U_Liste_Source.Name = "U_Liste_Source"
        Me.U_Liste_Source.Size = New System.Drawing.Size(735, 365)
        Me.U_Liste_Source.TabIndex = 1
        '
        'FListeJoueurs
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(895, 655)
        Me.Controls.Add(Me.U_Liste_Sélecter)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.P_Commande1)
        Me.Controls.Add(Me.U_Liste_Source)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FListeJoueurs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Saisie de la liste des joueurs"
        Me.P_Commande.ResumeLayout(False)
        CType(Me.B_RAZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_Commande1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Fond As Label
    Private WithEvents P_Commande As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents B_Valider As Button
    Private WithEvents U_Liste_Source As UEcran
    Private WithEvents U_Catégorie As UCombo
    Private WithEvents U_Sexe As UCombo
    Private WithEvents U_Nb_Source As UTexte
    Private WithEvents U_Nom As UTexte
    Private WithEvents U_Licence As UTexte
    Private WithEvents U_Prénom As UTexte
    Private WithEvents B_RAZ As PictureBox
    Private WithEvents U_Liste_Sélecter As UEcran
    Private WithEvents U_Nb_Sélecter As UTexte
    Private WithEvents P_Commande1 As Panel
End Class
