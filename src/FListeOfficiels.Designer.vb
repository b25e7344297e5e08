<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FListeOfficiels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FListeOfficiels))
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.B_Majeurs = New System.Windows.Forms.CheckBox()
        Me.U_Nombre = New ElvaNor.UTexte()
        Me.B_Quitter = New System.Windows.Forms.Button()
        Me.B_Valider = New System.Windows.Forms.Button()
        Me.B_RAZ = New System.Windows.Forms.PictureBox()
        Me.P_Commande1 = New System.Windows.Forms.Panel()
        Me.U_Club = New ElvaNor.UCombo()
        Me.U_Prénom = New ElvaNor.UTexte()
        Me.U_Licence = New ElvaNor.UTexte()
        Me.U_Nom = New ElvaNor.UTexte()
        Me.U_Liste = New ElvaNor.UEcran()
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
        Me.V_Fond.Size = New System.Drawing.Size(1000, 655)
        Me.V_Fond.TabIndex = 3
        '
        'P_Commande
        '
        Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande.Controls.Add(Me.B_Majeurs)
        Me.P_Commande.Controls.Add(Me.U_Nombre)
        Me.P_Commande.Controls.Add(Me.B_Quitter)
        Me.P_Commande.Controls.Add(Me.B_Valider)
        Me.P_Commande.Location = New System.Drawing.Point(870, 10)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 635)
        Me.P_Commande.TabIndex = 0
        '
        'B_Majeurs
        '
        Me.B_Majeurs.Location = New System.Drawing.Point(10, 345)
        Me.B_Majeurs.Name = "B_Majeurs"
        Me.B_Majeurs.Size = New System.Drawing.Size(100, 23)
        Me.B_Majeurs.TabIndex = 0
        Me.B_Majeurs.Text = "Majeurs"
        '
        'U_Nombre
        '
        Me.U_Nombre.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nombre.Location = New System.Drawing.Point(0, 375)
        Me.U_Nombre.Name = "U_Nombre"
        Me.U_Nombre.Size = New System.Drawing.Size(120, 55)
        Me.U_Nombre.TabIndex = 1
        Me.U_Nombre.TabStop = False
        Me.U_Nombre.ValeurASCII = ElvaNor.EASCII.Fixe
        Me.U_Nombre.ValeurCadre = "Nombre"
        Me.U_Nombre.ValeurTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_Quitter
        '
        Me.B_Quitter.Location = New System.Drawing.Point(10, 585)
        Me.B_Quitter.Name = "B_Quitter"
        Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.B_Quitter.TabIndex = 3
        Me.B_Quitter.Text = "Quitter"
        '
        'B_Valider
        '
        Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_Valider.Location = New System.Drawing.Point(10, 535)
        Me.B_Valider.Name = "B_Valider"
        Me.B_Valider.Size = New System.Drawing.Size(100, 40)
        Me.B_Valider.TabIndex = 2
        Me.B_Valider.Text = "Valider"
        '
        'B_RAZ
        '
        Me.B_RAZ.BackColor = System.Drawing.SystemColors.Info
        Me.B_RAZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_RAZ.Image = CType(resources.GetObject("B_RAZ.Image"), System.Drawing.Image)
        Me.B_RAZ.Location = New System.Drawing.Point(820, 0)
        Me.B_RAZ.Name = "B_RAZ"
        Me.B_RAZ.Size = New System.Drawing.Size(22, 22)
        Me.B_RAZ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.B_RAZ.TabIndex = 12
        Me.B_RAZ.TabStop = False
        '
        'P_Commande1
        '
        Me.P_Commande1.Controls.Add(Me.U_Club)
        Me.P_Commande1.Controls.Add(Me.B_RAZ)
        Me.P_Commande1.Controls.Add(Me.U_Prénom)
        Me.P_Commande1.Controls.Add(Me.U_Licence)
        Me.P_Commande1.Controls.Add(Me.U_Nom)
        Me.P_Commande1.Location = New System.Drawing.Point(21, 20)
        Me.P_Commande1.Name = "P_Commande1"
        Me.P_Commande1.Size = New System.Drawing.Size(845, 22)
        Me.P_Commande1.TabIndex = 2
        '
        'U_Club
        '
        Me.U_Club.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Club.Location = New System.Drawing.Point(501, 0)
        Me.U_Club.Name = "U_Club"
        Me.U_Club.Size = New System.Drawing.Size(322, 23)
        Me.U_Club.TabIndex = 3
        Me.U_Club.ValeurAlign = 40
        '
        'U_Prénom
        '
        Me.U_Prénom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Prénom.Location = New System.Drawing.Point(300, 0)
        Me.U_Prénom.Name = "U_Prénom"
        Me.U_Prénom.Size = New System.Drawing.Size(201, 22)
        Me.U_Prénom.TabIndex = 2
        Me.U_Prénom.ValeurASCII = ElvaNor.EASCII.AlphaMaj
        '
        'U_Licence
        '
        Me.U_Licence.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Licence.Location = New System.Drawing.Point(0, 0)
        Me.U_Licence.Name = "U_Licence"
        Me.U_Licence.Size = New System.Drawing.Size(81, 22)
        Me.U_Licence.TabIndex = 0
        Me.U_Licence.ValeurASCII = ElvaNor.EASCII.AlphaNumMaj
        '
        'U_Nom
        '
        Me.U_Nom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nom.Location = New System.Drawing.Point(80, 0)
        Me.U_Nom.Name = "U_Nom"
        Me.U_Nom.Size = New System.Drawing.Size(221, 22)
        Me.U_Nom.TabIndex = 1
        Me.U_Nom.ValeurASCII = ElvaNor.EASCII.AlphaMaj
        '
        'U_Liste
        '
        Me.U_Liste.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Liste.Location = New System.Drawing.Point(20, 43)
        Me.U_Liste.Name = "U_Liste"
        Me.U_Liste.Size = New System.Drawing.Size(840, 593)
        Me.U_Liste.TabIndex = 1
        '
        'FListeOfficiels
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 655)
        Me.Controls.Add(Me.P_Commande1)
        Me.Controls.Add(Me.U_Liste)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FListeOfficiels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Saisie de licencié"
        Me.P_Commande.ResumeLayout(False)
        CType(Me.B_RAZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_Commande1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Fond As Label
    Private WithEvents P_Commande As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents B_Valider As Button
    Private WithEvents U_Liste As UEcran
    Private WithEvents U_Nombre As UTexte
    Private WithEvents U_Nom As UTexte
    Private WithEvents U_Licence As UTexte
    Private WithEvents U_Prénom As UTexte
    Private WithEvents B_RAZ As PictureBox
    Private WithEvents P_Commande1 As Panel
    Private WithEvents B_Majeurs As CheckBox
    Private WithEvents U_Club As UCombo
End Class
