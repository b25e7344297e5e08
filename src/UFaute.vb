' Shows one foul as a stack of labels, sized to the width it is given: a title built from the
' licensee and the foul, a report badge to the right of the title, a class label shown only for
' technical fouls, and the foul's reason. Initialisation stores the licensee and foul and must run
' before any click, because the click handler reads and edits the same foul object. Every change
' ends in OnResize, which rebuilds the whole layout. Clicking any label opens the report dialog,
' copies the edited values back, redraws the control and raises ChangeTexte.
Imports System.Math

Friend Class UFaute

#Region "Evènements et delegates"

    ' Evènement
    Public Event Debugger(vTexte As String)
    Public Event ChangeTexte()

#End Region

#Region "Enumérations"

    ''' <summary>
    ''' Rien hides the report badge; Sans and Avec pick both its colour and its text.
    ''' </summary>
    Private Enum ELRapport
        Rien
        Sans
        Avec
    End Enum

#End Region

#Region "Variables privées"

    Private ALicencié As ClsLicencié
    Private AFaute As ClsFaute
    Private ATitre As String
    ''' <summary>
    ''' Reason as loaded, in upper case and trimmed, so the reason label can show whether the dialog
    ''' changed it.
    ''' </summary>
    Private AMotifOrigine As String

    Private ALClasse As EFauteClasse
    Private ALMotif As String
    Private ALRapport As ELRapport
    Private ALTechnique As Boolean

    ''' <summary>
    ''' Minimum width of the control: the layout uses the larger of the current Width and this
    ''' value.
    ''' </summary>
    Private AWidth As Integer
    Private AFormat As StringFormat
    ''' <summary>
    ''' Guards against re-entry, because setting Size inside the Resize handler raises Resize again.
    ''' </summary>
    Private AFlag As Boolean

#End Region

#Region "Constructeur"

    Public Sub New()
        InitializeComponent()

        ALicencié = Nothing
        AFaute = Nothing
        ATitre = String.Empty
        AMotifOrigine = String.Empty

        ALClasse = EFauteClasse.Sans
        ALMotif = String.Empty
        ALRapport = ELRapport.Rien
        ALTechnique = False

        AWidth = 100
        ' Near-aligned, vertically centred format that SP_Measure_Height uses to measure text.
        AFormat = New StringFormat(StringFormat.GenericDefault) With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center}
        AFlag = True

    End Sub

#End Region

#Region "Evènement de la classe"

    ' Resize
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If AFlag Then
            AFlag = False
            SuspendLayout()

            Dim vHauteur As Integer, vHauteur_Titre As Integer
            Dim vLeft As Integer, vTop As Integer, vWidth As Integer, vWidth_Max As Integer
            Dim vKnown_Color As KnownColor

            vWidth_Max = Max(Width, AWidth)
            ' The badge sits on the title's right edge, overlapping it by one pixel, so the title
            ' loses the badge width minus 1. For example, Width 300, AWidth 100 and a badge 80
            ' wide give a title 221 wide, with the badge starting at x 220.
            vWidth = vWidth_Max - If(ALRapport = ELRapport.Rien, 0, V_Rapport.Width - 1)
            vLeft = 0
            vHauteur_Titre = 35

            ' Titre
            With V_Titre
                ' Measured text height plus 7 of padding, never less than 22; the badge reuses
                ' this height.
                vHauteur = Max(SP_Measure_Height(V_Titre, ATitre, vWidth) + 7, 22)
                .Bounds = New Rectangle(vLeft, vTop, vWidth, vHauteur)
                .Text = ATitre
                ' Each following label starts one pixel higher, so adjacent borders overlap.
                vTop = .Bottom - 1
            End With

            ' Rapport
            With V_Rapport
                vKnown_Color = If(ALRapport = ELRapport.Sans, KnownColor.MistyRose, KnownColor.Pink)
                .BackColor = Color.FromKnownColor(vKnown_Color)
                .ForeColor = ModTables.CCouleurs.TexteColor(vKnown_Color)
                ' Placed at the top of the control, since vLeft is still 0, with the same height
                ' as the title.
                .Bounds = New Rectangle(vWidth - 1, vLeft, .Width, vHauteur)
                .Text = If(ALRapport = ELRapport.Sans, "Sans", "Avec") & " rapport"
                .Visible = ALRapport <> ELRapport.Rien
            End With

            ' Classe
            With V_Classe
                .Visible = ALTechnique
                If ALTechnique Then
                    ' Wheat means no class chosen yet, G1_1 to G1_6 are pink and every other class
                    ' is misty rose. The range test depends on the declared order of EFauteClasse.
                    Select Case ALClasse
                        Case EFauteClasse.Sans
                            vKnown_Color = KnownColor.Wheat
                        Case EFauteClasse.G1_1 To EFauteClasse.G1_6
                            vKnown_Color = KnownColor.Pink
                        Case Else
                            vKnown_Color = KnownColor.MistyRose
                    End Select
                    .BackColor = Color.FromKnownColor(vKnown_Color)
                    .ForeColor = ModTables.CCouleurs.TexteColor(vKnown_Color)
                    .Bounds = New Rectangle(vLeft, vTop, vWidth_Max, vHauteur_Titre)
                    .Text = CFauteClasse(ALClasse)
                    vTop = .Bottom - 1
                End If
            End With

            ' Motif
            With V_Motif
                vHauteur = Max(SP_Measure_Height(V_Motif, ALMotif, vWidth_Max) + 7, 37)
                ' Wheat if the reason is empty, lavender if it differs from the loaded reason,
                ' window colour otherwise. The comparison is case-sensitive, so after the dialog a
                ' reason that differs only in case is highlighted.
                vKnown_Color = If(String.IsNullOrEmpty(ALMotif), KnownColor.Wheat,
                                  If(ALMotif <> AMotifOrigine, KnownColor.Lavender, KnownColor.Window))
                .Top = vTop
                .BackColor = Color.FromKnownColor(vKnown_Color)
                .ForeColor = ModTables.CCouleurs.TexteColor(vKnown_Color)
                .Bounds = New Rectangle(vLeft, vTop, vWidth_Max, vHauteur)
                .Text = ALMotif
                vTop = .Bottom
            End With

            ' The control height ends where the reason label ends.
            Size = New Size(vWidth_Max, vTop)

            ResumeLayout()
            AFlag = True
        End If

    End Sub

    ' Click
    Private Sub V_Click(sender As Object, e As EventArgs) Handles V_Motif.Click, V_Classe.Click, V_Rapport.Click, V_Titre.Click

        Dim vRésultat As DialogResult
        With New FSaisieRapport
            ' The dialog gets the title and the foul object itself; on OK the new values are read
            ' back from that same object.
            vRésultat = .ShowDialog(ATitre, AFaute)
            .Dispose()
        End With

        Select Case vRésultat
            Case DialogResult.OK
                ' Changement de texte
                ALClasse = AFaute.AFClasse
                ALMotif = AFaute.AFMotif
                ' A technical foul never shows a report badge, whatever its report value.
                ALRapport = If(ALTechnique, ELRapport.Rien, If(AFaute.AFRapport = ERapport.Sans, ELRapport.Sans, ELRapport.Avec))
                ' Forces a fresh layout even when the size has not changed.
                OnResize(Nothing)

            ' ChangeTexte is still raised after Cancel, as after OK.
            Case DialogResult.Cancel
                ' Rien à faire

        End Select

        ' Déclenchement de l'évènement
        RaiseEvent ChangeTexte()

    End Sub


#End Region

#Region "Méthodes privées"


#End Region

#Region "Méthodes publiques"

    ' Initialisation
    Public Sub Initialisation(vWidth As Integer, vTuple As Tuple(Of ClsLicencié, ClsFaute))

        ALicencié = vTuple.Item1
        AFaute = vTuple.Item2

        Dim vTexte1 As String, vTexte2 As String
        ' Players also get their shirt number. Coaches with AIndex 1 are head coaches; any other
        ' index adds "adjoint".
        If ALicencié.ACodeL.AFonction = EFonctions.Joueur Then
            vTexte1 = "Le joueur "
            vTexte2 = " n° " & ALicencié.Maillot
        Else
            vTexte1 = "L'entraineur " & If(ALicencié.ACodeL.AIndex = 1, String.Empty, "adjoint ")
            vTexte2 = String.Empty
        End If

        Dim vTexte3 As String
        Select Case AFaute.AFRéparation
            Case ERéparation.LF_Aucun
                vTexte3 = " - sans lancer franc"
            Case ERéparation.Compensé
                vTexte3 = " - compensé"
            Case ERéparation.LF_1
                vTexte3 = " - avec 1 lancer franc"
            ' Any other repair value, not only two free throws, falls here.
            Case Else
                vTexte3 = " - avec 2 lancers franc"
        End Select

        Select Case AFaute.AFTypeFaute
            Case EFaute.Technique_Joueur, EFaute.Technique_Coach
                ALTechnique = True
            Case Else
                ALTechnique = False
        End Select

        ATitre = vTexte1 & ALicencié.ANomPrénom & vTexte2 & " de l'équipe " & ALicencié.ACodeL.AEquipe.ToString _
               & ", licence n° " & ALicencié.ALicence & ", a commis une faute " _
               & CEFautes.ETexte(AFaute.AFTypeFaute, 1) & vTexte3
        ALRapport = If(ALTechnique, ELRapport.Rien, If(AFaute.AFRapport = ERapport.Sans, ELRapport.Sans, ELRapport.Avec))
        ' ALMotif starts equal to this value, so the reason is not highlighted just after loading.
        AMotifOrigine = AFaute.AFMotif.ToUpper.Trim

        ALClasse = AFaute.AFClasse
        ALMotif = AMotifOrigine

        AWidth = vWidth
        OnResize(Nothing)
    End Sub

    ' Affichage
    Public Sub Affichage(vWidth As Integer)

        AWidth = vWidth
        ' Relayout with the new minimum width.
        OnResize(Nothing)
    End Sub

    ' Présence
    Public Sub Présent(ByRef vPrésent As Boolean)

        ' Mise à jour du présent
        If vPrésent Then vPrésent = Not String.IsNullOrEmpty(ALMotif) AndAlso (Not ALTechnique OrElse ALClasse <> EFauteClasse.Sans)
    End Sub

    ' Mesure
    Private Function SP_Measure_Height(vLabel As Label, vTexte As String, vWidth As Integer) As Integer
        ' Dimension
        vLabel.Width = vWidth
        ' A Graphics from CreateGraphics must be disposed, and the Using block does that.
        Using vGraphics As Graphics = vLabel.CreateGraphics
            ' Measures in Font10 whatever font the label uses, at the client width that results
            ' from setting Width just above, and rounds up to whole pixels.
            Return Convert.ToInt32(Ceiling(vGraphics.MeasureString(vTexte, CEFonts.Font(EFonts.Font10), vLabel.ClientSize.Width, AFormat).Height))
        End Using
    End Function

#End Region

End Class
