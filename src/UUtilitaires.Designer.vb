<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UParamètres
    Inherits System.Windows.Forms.UserControl

    'Галоўная форма (user control) перавызначае метад Dispose, каб выкарыстаецца ліст кампанентаў
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If APen1 IsNot Nothing Then APen1.Dispose()
                If APen2 IsNot Nothing Then APen2.Dispose()
                If components IsNot Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Патрабаваецца для Дызайнера
    Private components As System.ComponentModel.IContainer

    'Дэталёвы час выкарыстання: Дызайнер паказаў; Не змяняйце іх, калі яны выкарыстоўваюць рэдактар кода. 
    '—————————————————————————
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.U_Division = New ElvaNor.UTexte()
        Me.U_Minute = New ElvaNor.UCombo()
        Me.U_Poule = New ElvaNor.UTexte()
        Me.U_Heure = New ElvaNor.UCombo()
        Me.U_Numéro = New ElvaNor.UTexte()
        Me.U_Lieu = New ElvaNor.UTexte()
        Me.U_Date = New ElvaNor.UDate()
        Me.V_Cadre = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'U_Division
        '
        Me.U_Division.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Division.Location = New System.Drawing.Point(0, 0)
        Me.U_Division.Name = "U_Division"
        Me.U_Division.Size = New System.Drawing.Size(155, 22)
        Me.U_Division.TabIndex = 0
        Me.U_Division.ValeurAlign = 65
        Me.U_Division.ValeurASCII = ElvaNor.ModEnumération.EASCII.Majuscule
        Me.U_Division.ValeurTitre = "Division"
        '
        'U_Minute
        '
        Me.U_Minute.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Minute.Location = New System.Drawing.Point(635, 0)
        Me.U_Minute.Name = "U_Minute"
        Me.U_Minute.Size = New System.Drawing.Size(60, 23)
        Me.U_Minute.TabIndex = 5
        Me.U_Minute.ValeurAlign = 20
        Me.U_Minute.ValeurTitre = ":"
        Me.U_Minute.ValeurTitreAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'U_Poule
        '
        Me.U_Poule.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Poule.Location = New System.Drawing.Point(160, 0)
        Me.U_Poule.Name = "U_Poule"
        Me.U_Poule.Size = New System.Drawing.Size(100, 22)
        Me.U_Poule.TabIndex = 1
        Me.U_Poule.ValeurAlign = 40
        Me.U_Poule.ValeurASCII = ElvaNor.ModEnumération.EASCII.Majuscule
        Me.U_Poule.ValeurTitre = "Poule"
        '
        'U_Heure
        '
        Me.U_Heure.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Heure.Location = New System.Drawing.Point(550, 0)
        Me.U_Heure.Name = "U_Heure"
        Me.U_Heure.Size = New System.Drawing.Size(85, 23)
        Me.U_Heure.TabIndex = 4
        Me.U_Heure.ValeurAlign = 45
        Me.U_Heure.ValeurTitre = "Heure"
        '
        'U_Numéro
        '
        Me.U_Numéro.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Numéro.Location = New System.Drawing.Point(265, 0)
        Me.U_Numéro.Name = "U_Numéro"
        Me.U_Numéro.Size = New System.Drawing.Size(130, 22)
        Me.U_Numéro.TabIndex = 2
        Me.U_Numéro.ValeurAlign = 55
        Me.U_Numéro.ValeurASCII = ElvaNor.ModEnumération.EASCII.Numérique
        Me.U_Numéro.ValeurTitre = "Numéro"
        '
        'U_Lieu
        '
        Me.U_Lieu.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Lieu.Location = New System.Drawing.Point(700, 0)
        Me.U_Lieu.Name = "U_Lieu"
        Me.U_Lieu.Size = New System.Drawing.Size(360, 22)
        Me.U_Lieu.TabIndex = 6
        Me.U_Lieu.ValeurAlign = 35
        Me.U_Lieu.ValeurASCII = ElvaNor.ModEnumération.EASCII.Majuscule
        Me.U_Lieu.ValeurLengthMax = 50
        Me.U_Lieu.ValeurTitre = "Lieu"
        '
        'U_Date
        '
        Me.U_Date.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Date.Location = New System.Drawing.Point(400, 0)
        Me.U_Date.Name = "U_Date"
        Me.U_Date.Size = New System.Drawing.Size(145, 22)
        Me.U_Date.TabIndex = 3
        Me.U_Date.ValeurAlign = 40
        Me.U_Date.ValeurTitre = "Date"
        '
        'V_Cadre
        '
        Me.V_Cadre.AutoSize = True
        Me.V_Cadre.Location = New System.Drawing.Point(5, 0)
        Me.V_Cadre.Name = "V_Cadre"
        Me.V_Cadre.Size = New System.Drawing.Size(54, 19)
        Me.V_Cadre.TabIndex = 7
        Me.V_Cadre.Text = "Cadre"
        '
        'UParamètres
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.V_Cadre)
        Me.Controls.Add(Me.U_Division)
        Me.Controls.Add(Me.U_Minute)
        Me.Controls.Add(Me.U_Poule)
        Me.Controls.Add(Me.U_Heure)
        Me.Controls.Add(Me.U_Numéro)
        Me.Controls.Add(Me.U_Lieu)
        Me.Controls.Add(Me.U_Date)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Name = "UParamètres"
        Me.Size = New System.Drawing.Size(1060, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents U_Division As UTexte
    Private WithEvents U_Minute As UCombo
    Private WithEvents U_Poule As UTexte
    Private WithEvents U_Heure As UCombo
    Private WithEvents U_Numéro As UTexte
    Private WithEvents U_Lieu As UTexte
    Private WithEvents U_Date As UDate
    Private WithEvents V_Cadre As Label
End Class
