<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FSaisieParamètres
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande = New System.Windows.Forms.Panel()
        Me.U_Nombre = New ElvaNor.UTexte()
        Me.B_Quitter = New System.Windows.Forms.Button()
        Me.B_Valider = New System.Windows.Forms.Button()
        Me.U_Paramètres = New ElvaNor.UParamètres()
        Me.U_Club_A = New ElvaNor.UClub()
        Me.U_Liste = New ElvaNor.UEcran()
        Me.U_Formats = New ElvaNor.UCatégories()
        Me.U_Club_B = New ElvaNor.UClub()
        Me.P_Commande.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(1100, 655)
        Me.V_Fond.TabIndex = 6
        '
        'P_Commande
        '
        Me.P_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande.Controls.Add(Me.U_Nombre)
        Me.P_Commande.Controls.Add(Me.B_Quitter)
        Me.P_Commande.Controls.Add(Me.B_Valider)
        Me.P_Commande.Location = New System.Drawing.Point(970, 10)
        Me.P_Commande.Name = "P_Commande"
        Me.P_Commande.Size = New System.Drawing.Size(120, 635)
        Me.P_Commande.TabIndex = 5
        '
        'U_Nombre
        '
        Me.U_Nombre.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Nombre.Location = New System.Drawing.Point(0, 330)
        Me.U_Nombre.Name = "U_Nombre"
        Me.U_Nombre.Size = New System.Drawing.Size(120, 55)
        Me.U_Nombre.TabIndex = 0
        Me.U_Nombre.TabStop = False
        Me.U_Nombre.ValeurASCII = ElvaNor.ModEnumération.EASCII.Fixe
        Me.U_Nombre.ValeurCadre = "Nombre"
        Me.U_Nombre.ValeurTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_Quitter
        '
        Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Quitter.Location = New System.Drawing.Point(10, 585)
        Me.B_Quitter.Name = "B_Quitter"
        Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.B_Quitter.TabIndex = 2
        Me.B_Quitter.Text = "Quitter"
        '
        'B_Valider
        '
        Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_Valider.Location = New System.Drawing.Point(10, 535)
        Me.B_Valider.Name = "B_Valider"
        Me.B_Valider.Size = New System.Drawing.Size(100, 40)
        Me.B_Valider.TabIndex = 1
        Me.B_Valider.Text = "Valider"
        '
        'U_Paramètres
        '
        Me.U_Paramètres.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Paramètres.Location = New System.Drawing.Point(160, 20)
        Me.U_Paramètres.Name = "U_Paramètres"
        Me.U_Paramètres.Size = New System.Drawing.Size(660, 220)
        Me.U_Paramètres.TabIndex = 1
        Me.U_Paramètres.ValeurCadre = "Paramètres"
        Me.U_Paramètres.ValeurSens = True
        '
        'U_Club_A
        '
        Me.U_Club_A.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Club_A.Location = New System.Drawing.Point(20, 256)
        Me.U_Club_A.Name = "U_Club_A"
        Me.U_Club_A.Size = New System.Drawing.Size(460, 75)
        Me.U_Club_A.TabIndex = 2
        Me.U_Club_A.ValeurCadre = True
        '
        'U_Liste
        '
        Me.U_Liste.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Liste.Location = New System.Drawing.Point(20, 347)
        Me.U_Liste.Name = "U_Liste"
        Me.U_Liste.Size = New System.Drawing.Size(940, 289)
        Me.U_Liste.TabIndex = 4
        '
        'U_Formats
        '
        Me.U_Formats.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Formats.Location = New System.Drawing.Point(20, 20)
        Me.U_Formats.Name = "U_Formats"
        Me.U_Formats.Size = New System.Drawing.Size(120, 180)
        Me.U_Formats.TabIndex = 0
        Me.U_Formats.ValeurCadre = "Format"
        Me.U_Formats.ValeurHeight = 17
        Me.U_Formats.ValeurVisible = New Boolean() {True, True, True, True}
        Me.U_Formats.ValeurWidth = 5
        '
        'U_Club_B
        '
        Me.U_Club_B.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Club_B.Location = New System.Drawing.Point(500, 256)
        Me.U_Club_B.Name = "U_Club_B"
        Me.U_Club_B.Size = New System.Drawing.Size(460, 75)
        Me.U_Club_B.TabIndex = 3
        Me.U_Club_B.ValeurCadre = True
        '
        'FSaisieParamètres
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1100, 655)
        Me.Controls.Add(Me.U_Paramètres)
        Me.Controls.Add(Me.U_Club_B)
        Me.Controls.Add(Me.U_Club_A)
        Me.Controls.Add(Me.U_Liste)
        Me.Controls.Add(Me.U_Formats)
        Me.Controls.Add(Me.P_Commande)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FSaisieParamètres"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Saisie des paramètres"
        Me.P_Commande.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Fond As Label
    Private WithEvents P_Commande As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents B_Valider As Button
    Private WithEvents U_Formats As UCatégories
    Private WithEvents U_Liste As UEcran
    Private WithEvents U_Nombre As UTexte
    Private WithEvents U_Paramètres As UParamètres
    Private WithEvents U_Club_A As UClub
    Private WithEvents U_Club_B As UClub
End Class
