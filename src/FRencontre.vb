' Runs the live scoring screen for the match sheet held in the shared CFeuille. It covers the
' period chronometer, each team's score, team-foul and time-out grid, each player's entries, fouls
' and points, coach fouls and signatures, anomalies, and one button that starts, advances and ends
' the match. Me_Load lays the grids out for the sheet format (6 periods, 8 periods, or 8 with a
' free-throw mi-temps). After that, each action edits CFeuille, reruns SP_Controle_Enjeu to
' recolour start choices and rebuild the start and default flags, and refreshes the SP_Affichage_*
' views that read them. ClsTempo holds the clock state shared by the U_Commande tick and the mouse
' and keyboard handlers, which lock it around their updates. Cell painters turn marker characters
' written into grid cells into crosses, discs and signature drawings.
Option Explicit On
Option Strict Off

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports ElvaNor.ModEnumération
Imports ElvaNor.ModTables
Imports ElvaNor.ModEcran
Imports ElvaNor.ModSousProgrammes

''' <summary>
''' Opened through its own ShowDialog, because ADimension is created only there and is read during
''' loading and layout.
''' </summary>
Friend Class FRencontre

#Region " Déclarations Tables et Fonctions "

    'Tables
    Private Structure STemps
        ''' <summary>
        ''' Length of one period in tenths of a second: 1800 (3:00) when the format's category flag
        ''' is set and 2400 (4:00) otherwise. It is the clock's upper bound and the full width of
        ''' the elapsed bar.
        ''' </summary>
        Friend APériode As Integer
        Friend ATexte As String
        ''' <summary>
        ''' Last counter value sent to the label, in tenths. L_Temps_Paint derives the elapsed-bar
        ''' width from it, so SP_Affichage_Temps refreshes it together with ATexte.
        ''' </summary>
        Friend ADValeur As Double
        Friend AFont As Font
        ''' <summary>
        ''' Client area of L_Temps captured once at initialisation. Painting fills and centres text
        ''' in this fixed rectangle, so later size changes of the label are not followed.
        ''' </summary>
        Friend ARectangle As Rectangle
    End Structure
    Private ATemps As STemps

    ''' <summary>
    ''' Which team's controls occupy the left screen slot: EEquipe.A normally, toggled by the
    ''' inversion labels. U_Possession_ChangePossession uses it to turn screen sides back into
    ''' teams.
    ''' </summary>
    Private AInverser As EEquipe
    ''' <summary>
    ''' Key-repeat latch. ProcessCmdKey acts only while it is True and clears it first; Me_KeyUp
    ''' sets it back. Holding a key therefore triggers its action once.
    ''' </summary>
    Private AFlagDown As Boolean
    ''' <summary>
    ''' True for the 8-period format, False for 6 periods. It selects the grid layouts, the period
    ''' ranges scanned and the 'n / 8' or 'n / 6' caption.
    ''' </summary>
    Private APériode8 As Boolean
    ''' <summary>
    ''' Set only in the 8-period format. It adds an 'LF' column and makes the MiTemps slot a
    ''' playable free-throw period whose points are shown but kept out of team totals.
    ''' </summary>
    Private ALancersFrancs As Boolean

    ''' <summary>
    ''' Controls of each team, indexed by EEquipe (entry 0 holds the _A controls). Inverting the
    ''' display moves these controls on screen but never reassigns entries.
    ''' </summary>
    Private AComposants() As ClsComposant
    ''' <summary>
    ''' Widths captured at initialisation: the two club titles and the horizontal gap between the
    ''' two score grids.
    ''' </summary>
    Private ATailles() As Integer
    ''' <summary>
    ''' Created in ShowDialog. Its AClientSize is compared with ClientSize to spread any extra space
    ''' over the header width and the grid row heights.
    ''' </summary>
    Private ADimension As ClsFormTaille

    ''' <summary>
    ''' Groups the six controls of one team so that layout, inversion and refresh code can loop from
    ''' EEquipe.A to EEquipe.B.
    ''' </summary>
    Private Class ClsComposant
        Public ACEntité As Label
        Public ACInversion As Label
        Public ACPoint As Label
        Public ACScore As UEcran
        Public ACEquipe As UEcran
        Public ACEntraineur As UEcran

        Public Sub New(vEntité As Label, vInversion As Label, vPoint As Label, vScore As UEcran, vEquipe As UEcran, vEntraineur As UEcran)
            ACEntité = vEntité
            ACInversion = vInversion
            ACPoint = vPoint
            ACScore = vScore
            ACEquipe = vEquipe
            ACEntraineur = vEntraineur
        End Sub
    End Class

    ''' <summary>
    ''' Start pattern of a player across examined periods, read left to right from oldest to newest;
    ''' a 1 means the player started (EEnJeu.Avant) that period. In the Période2 analysis only the
    ''' two low bits are periods, and the leading bit marks entries that hold the following period's
    ''' cell.
    ''' </summary>
    Private Enum EEtatEnJeu As Integer
        X000 = 0
        X001 = 1
        X010 = 2
        X011 = 3
        X100 = 4
        X101 = 5
        X110 = 6
        X111 = 7
    End Enum

    ''' <summary>
    ''' Cell tags of the player and coach grids. U_CellClickLocation receives them as vTagCell to
    ''' choose the action; Sans selects no action and the click only triggers a refresh.
    ''' </summary>
    Private Enum ELAffEquipes As Integer
        Sans = 0
        EnJeu = 1
        Faute = 2
        Point1 = 3
        Point2 = 4
        Signature = 5
        lancers_francs = 6
    End Enum

    ''' <summary>
    ''' Row order of the score grid. Also indexes the title array in SP_Affichage_Score.
    ''' </summary>
    Private Enum ELAffScore As Integer
        Points = 0
        Fautes = 1
        TempsMort = 2
    End Enum

#End Region

#Region " Initialisation "

    ''' <summary>
    ''' Hides Form.ShowDialog. It creates ADimension before the form loads, because Me_Load,
    ''' SP_Grille_Initialisation and the grid setup all use it, then lets ClsFormTaille display the
    ''' form on V_Fond.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        'Dimension
        ADimension = New ClsFormTaille(Me)
        Return ADimension.ShowDialog(Me, V_Fond, Nothing, Nothing, ModBounds.EFormatSize.Normal, Nothing)
    End Function

    ''' <summary>
    ''' The order matters. SP_Initialisation builds AComposants, ATemps, ATempo and ASignature,
    ''' which everything else uses. The grids are configured before they are filled.
    ''' SP_Controle_Enjeu runs before the displays because they read the colours and flags it sets.
    ''' SP_ToolTip creates AToolTip, which SP_Active needs.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SP_Initialisation()
        SP_Grille_Initialisation()
        SP_Affichage_Période()
        SP_Controle_Enjeu()
        SP_Affichage_Temps()
        SP_Affichage_Début()
        SP_Affichage_Equipes()
        SP_Affichage_Entraineur()
        SP_Affichage_Score()
        SP_Affichage_Anomalies()
        SP_ToolTip()
        SP_Active()
        ADimension.SetFlag()
    End Sub

    ''' <summary>
    ''' Copies format and team data from CFeuille into the form state, colours and sizes the club
    ''' titles, and fills the header. When a sheet is reopened mid first period, it also converts a
    ''' counter still holding the other category's full period length.
    ''' </summary>
    Private Sub SP_Initialisation()
        'Text
        Text = CTitreComité & " : Rencontre"
        '1) Tables

        'Feuille
        With CFeuille
            'Les Temps
            ATemps.APériode = If(.AFormat.ACatégorie, 1800, 2400)
            ATemps.ATexte = "0:0"
            ATemps.ADValeur = 0
            ' The line must fit the 30-pixel label: CFormatCenter lays out whole lines only.
            ATemps.AFont = CEFonts.Font(EFonts.Font18B)
            ATemps.ARectangle = L_Temps.ClientRectangle
            'Inverser
            AInverser = EEquipe.A
            'Flag
            AFlagDown = True
            'Périodes du match
            APériode8 = .AFormat.ANbPériode
            ' All three format flags must be True. With Boolean operands, And acts as a plain
            ' logical and.
            ALancersFrancs = APériode8 And .AFormat.ACatégorie And .AFormat.AStyle
            ' Tailles
            ReDim ATailles(2)
            ATailles(0) = L_Club_A.Width
            ATailles(1) = L_Club_B.Width
            ' Horizontal gap between the two score grids as placed in the designer.
            ATailles(2) = U_Score_B.Left - U_Score_A.Left - U_Score_A.Width
            ReDim AComposants(1)
            AComposants(0) = New ClsComposant(L_Club_A, L_Inversion_A, L_Points_A, U_Score_A, U_Equipe_A, U_Entraineurs_A)
            AComposants(1) = New ClsComposant(L_Club_B, L_Inversion_B, L_Points_B, U_Score_B, U_Equipe_B, U_Entraineurs_B)

            '2) Composants
            U_Commande.Initialisation(CToolTip, EFond.Sans)
            U_Anomalies.Tag_Enum = GetType(EAnomalie)

            'Equipes
            Dim vInformation As ClsClub
            Dim vComposant As ClsComposant
            Dim vParamètres As ClsParamètres
            For vEquipe As EEquipe = EEquipe.A To EEquipe.B
                'Equipes
                vComposant = AComposants(vEquipe)
                vInformation = .AEquipes(vEquipe).AClub
                'Titre
                With CCouleursEquipe(vInformation.ACouleur)
                    Dim vFontOld As Font
                    Dim vFontNew As Font
                    Dim vFontSize As Single
                    Dim vSizeF As SizeF
                    Dim vBack As Color
                    Dim vFore As Color
                    vBack = Color.FromKnownColor(.ABack)
                    vFore = Color.FromKnownColor(.AFore)
                    With vComposant.ACEntité
                        vFontOld = .Font
                        vFontNew = vFontOld
                        ' Shrinks the title font in 0.1-point steps until the club name measures
                        ' narrower than the label, and stops at 8 points even if the name still
                        ' overflows. Example: at 12 points, a 150-pixel name in a 140-pixel label
                        ' is re-measured at 11.9, 11.8 and so on until it fits.
                        For vFontSize = vFontOld.Size To 8 Step -0.1
                            vFontNew = New Font(vFontOld.FontFamily, vFontSize, vFontOld.Style)
                            vSizeF = .CreateGraphics().MeasureString(vInformation.AEntité, vFontNew, 0, StringFormat.GenericDefault)
                            If vSizeF.Width < .ClientSize.Width Then Exit For
                        Next
                        .Font = vFontNew
                        .Text = vInformation.AEntité
                        .BackColor = vBack
                        .ForeColor = vFore
                    End With
                    With vComposant.ACInversion
                        .BackColor = vBack
                        .ForeColor = vFore
                    End With
                End With
            Next vEquipe
            'Paramètres
            vParamètres = .AParamètres
            ' Header line. The category code is CU09 when the category flag is set and CU11
            ' otherwise; only the CU11 branch appends F or M from the sex flag. The competition
            ' parameters follow.
            U_Rencontre.Texte_Initialisation = (If(.AFormat.ACatégorie, CU09, CU11) & If(.AFormat.ACatégorie, String.Empty, If(.AFormat.ASexe, "F", "M"))) & " - Division : " & vParamètres.ADivision & " - Poule : " & vParamètres.APoule & " - Numéro : " & vParamètres.ANuméro & " - Date : " & vParamètres.ADate & " - Heure : " & vParamètres.AHeure & ":" & vParamètres.AMinute & " - Lieu : " & vParamètres.ALieu
            'Possession
            U_Possession.Initialisation = .APossession
            'Signature
            ReDim ASignature(1)
            '3) Variables
            ATempo = New ClsTempo

            '4) Traitements
            .Sauvegarde_Fin()
            'Ajuste le compteur à la durée d'une période
            Select Case .APériodes
                ' A running first period whose counter still equals the other category's full
                ' length (2400 instead of 1800, or the reverse) is set to this category's length.
                ' Only that exact full value is changed, so a clock that has already run keeps its
                ' time.
                Case EPériode.Période1
                    If .APhase <> EPhase.Pendant Then Exit Select
                    If .AFormat.ACatégorie Then
                        If .ACompteur <> 2400 Then Exit Select
                        .ACompteur = 1800  '30 minutes
                        Exit Sub
                    Else
                        If .ACompteur <> 1800 Then Exit Select
                        .ACompteur = 2400   '40 minutes
                        Exit Sub
                    End If
                ' Reopened after the match but before the final sheet edit: grids and clock are
                ' locked, and B_Début stays usable for that edit.
                Case EPériode.Après
                    If .APhase = EPhase.Avant Then
                        SP_Enabled()
                        B_Début.Enabled = True
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Places and configures both teams' grids from left to right. The top band holds team A's
    ''' score grid, the central P_Score panel, then team B's score grid; below sit each team's
    ''' player grid and its coach grid. Column sets depend on APériode8 and ALancersFrancs.
    ''' </summary>
    Private Sub SP_Grille_Initialisation()
        Dim vTop As Integer
        Dim vLeft As Integer
        Dim vFollowingHeight As Integer
        Dim vBottom As Integer
        Dim vWidth As Integer
        Dim vLeftEntité As Integer
        Dim vLeftPoint As Integer
        Dim vLeftEquipe As Integer
        Dim vLeftSuivant As Integer
        Dim vHeight As Integer
        Dim vDécalage As Integer
        Dim vColonneNuméro As Integer
        Dim vColonneFin As Integer
        Dim vClientHeight As Integer
        Dim vClientLeft As Integer
        Dim vComposant As ClsComposant
        Dim vInfo As ClsClub
        Dim vBack As KnownColor
        Dim vColumns() As ClsColumn
        Dim vCaches() As ClsCache
        With CFeuille
            ' Extra client height beyond the designed size, shared among the rows: each row height
            ' is its base (29 or 30) plus this value. Example: a form 90 pixels taller than
            ' designed adds 90 \ 15 = 6 pixels to every row.
            vClientHeight = (ClientSize.Height - ADimension.AClientSize.Height) \ 15
            ' Half the extra width. The header is widened by twice this value, so it absorbs all
            ' of the extra width.
            vClientLeft = (ClientSize.Width - ADimension.AClientSize.Width) \ 2
            vLeft = 20
            vBottom = 5
            vLeftPoint = 5
            vLeftEquipe = 20
            For vEquipe As EEquipe = EEquipe.A To EEquipe.B
                vComposant = AComposants(vEquipe)
                vInfo = .AEquipes(vEquipe).AClub
                vBack = CCouleursEquipe(vInfo.ACouleur).ABack
                If vEquipe = EEquipe.A Then
                    U_Rencontre.Width += vClientLeft * 2
                    vTop = U_Rencontre.Bottom + 20
                End If
                '1) Titre
                With vComposant.ACEntité
                    .Top = vTop
                    ' Team B's title starts 19 pixels further right to leave room for its '<'
                    ' inversion label on the left. Team A's '>' label goes at the right end of its
                    ' title instead.
                    .Left = vLeft + If(vEquipe = EEquipe.A, 0, 19)
                    vFollowingHeight = .Bottom + 20
                End With
                '2) Score
                With vComposant.ACScore
                    ' Three score layouts: 6 periods split 3+3, 8 periods split 4+4, or 8 periods
                    ' with an 'LF' column between P4 and P5. The 2-pixel untitled columns are
                    ' separators, and SP_Affichage_Score must add one filler cell for each so that
                    ' values stay under their titles.
                    If Not APériode8 Then
                        'Colonnes
                        ReDim vColumns(8)
                        vColumns(0) = New ClsColumn("Période", 103, False, True)
                        vColumns(1) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(2) = New ClsColumn("P1", 40, True, True)
                        vColumns(3) = New ClsColumn("P2", 40, True, True)
                        vColumns(4) = New ClsColumn("P3", 40, True, True)
                        vColumns(5) = New ClsColumn(String.Empty, 2, True, True)
                        vColumns(6) = New ClsColumn("P4", 40, True, True)
                        vColumns(7) = New ClsColumn("P5", 40, True, True)
                        vColumns(8) = New ClsColumn("P6", 40, True, True)
                        'Caches
                        ReDim vCaches(6)
                        ' Header captions. Each entry's column indices match the ClsColumn with
                        ' the same title, and every caption uses the team's colour as background.
                        vCaches(0) = New ClsCache(0, 0, 0, "Période", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(1) = New ClsCache(0, 2, 2, "P1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(2) = New ClsCache(0, 3, 3, "P2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(3) = New ClsCache(0, 4, 4, "P3", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(4) = New ClsCache(0, 6, 6, "P4", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(5) = New ClsCache(0, 7, 7, "P5", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(6) = New ClsCache(0, 8, 8, "P6", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                    ElseIf ALancersFrancs Then
                        'Colonnes
                        ReDim vColumns(12)
                        vColumns(0) = New ClsColumn("Période", 101, False, True)
                        vColumns(1) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(2) = New ClsColumn("P1", 26, True, True)
                        vColumns(3) = New ClsColumn("P2", 26, True, True)
                        vColumns(4) = New ClsColumn("P3", 26, True, True)
                        vColumns(5) = New ClsColumn("P4", 26, True, True)
                        vColumns(6) = New ClsColumn(String.Empty, 2, True, True)
                        vColumns(7) = New ClsColumn("LF", 26, True, True)
                        vColumns(8) = New ClsColumn(String.Empty, 2, True, True)
                        vColumns(9) = New ClsColumn("P5", 27, True, True)
                        vColumns(10) = New ClsColumn("P6", 27, True, True)
                        vColumns(11) = New ClsColumn("P7", 27, True, True)
                        vColumns(12) = New ClsColumn("P8", 27, True, True)
                        'Caches
                        ReDim vCaches(9)
                        vCaches(0) = New ClsCache(0, 0, 0, "Période", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(1) = New ClsCache(0, 2, 2, "P1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(2) = New ClsCache(0, 3, 3, "P2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(3) = New ClsCache(0, 4, 4, "P3", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(4) = New ClsCache(0, 5, 5, "P4", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(5) = New ClsCache(0, 7, 7, "LF", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(6) = New ClsCache(0, 9, 9, "P5", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(7) = New ClsCache(0, 10, 10, "P6", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(8) = New ClsCache(0, 11, 11, "P7", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(9) = New ClsCache(0, 12, 12, "P8", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                    Else
                        'Colonnes
                        ReDim vColumns(10)
                        vColumns(0) = New ClsColumn("Période", 101, False, True)
                        vColumns(1) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(2) = New ClsColumn("P1", 30, True, True)
                        vColumns(3) = New ClsColumn("P2", 30, True, True)
                        vColumns(4) = New ClsColumn("P3", 30, True, True)
                        vColumns(5) = New ClsColumn("P4", 30, True, True)
                        vColumns(6) = New ClsColumn(String.Empty, 2, True, True)
                        vColumns(7) = New ClsColumn("P5", 30, True, True)
                        vColumns(8) = New ClsColumn("P6", 30, True, True)
                        vColumns(9) = New ClsColumn("P7", 30, True, True)
                        vColumns(10) = New ClsColumn("P8", 30, True, True)
                        'Caches
                        ReDim vCaches(8)
                        vCaches(0) = New ClsCache(0, 0, 0, "Période", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(1) = New ClsCache(0, 2, 2, "P1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(2) = New ClsCache(0, 3, 3, "P2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(3) = New ClsCache(0, 4, 4, "P3", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(4) = New ClsCache(0, 5, 5, "P4", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(5) = New ClsCache(0, 7, 7, "P5", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(6) = New ClsCache(0, 8, 8, "P6", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(7) = New ClsCache(0, 9, 9, "P7", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(8) = New ClsCache(0, 10, 10, "P8", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                    End If
                    .Top = vFollowingHeight
                    .Left = vLeft
                    ' Row height is 30 plus the vClientHeight share computed above.
                    .Paramètres_Init(ADimension, vColumns, vCaches, EGrille.Normal, 30 + vClientHeight, SortOrder.None, False, True, False)
                    .Column_Init(New ClsTriColumns(SortOrder.None, New Integer() {}), -1, 3, ScrollBars.None, 0, -1, -1, True, False)
                    .Column_Ajuste(2)
                    .Tag = vEquipe
                    'Limites droite et bas de la grille.
                    vLeft = .Right + 10
                    vFollowingHeight = .Bottom + 20
                    vBottom += .Bottom
                    vWidth = .Width
                End With
                With vComposant.ACEntité
                    ' The title is 19 pixels narrower than the score grid, so the title and its
                    ' inversion label together span the grid.
                    .Width = vWidth - 19
                    vLeftEntité = .Left
                End With
                With vComposant.ACInversion
                    .Top = vTop
                    If vEquipe = EEquipe.A Then
                        .Left = vLeftEntité + vWidth - 20
                        .Text = ">"
                    Else
                        .Left = vLeftEntité - 19
                        .Text = "<"
                    End If
                End With
                ' P_Score is placed only once, between the two score grids, and stretched down to
                ' 5 pixels below team A's score grid. Team B's score grid then starts 10 pixels
                ' after it.
                With P_Score
                    If vEquipe = EEquipe.A Then
                        .Left = vLeft
                        .Height = vBottom - .Top
                        vLeft += .Width + 10
                        'Bouton
                        vHeight = .Height
                        vHeight -= (B_Début.Height + 5)
                        ' B_Début moves to the bottom of the panel. One third of the distance it
                        ' moved is added to L_Période and two thirds to U_Possession, so the three
                        ' spread evenly. Example: a button moving from 100 to 130 gives vDécalage
                        ' 10, so the period label drops 10 pixels and possession drops 20.
                        vDécalage = (vHeight - B_Début.Top) \ 3
                        B_Début.Top = vHeight
                        'Période
                        L_Période.Top += vDécalage
                        'Possession
                        U_Possession.Top += vDécalage + vDécalage
                    End If
                    ' Team A's total sits 5 pixels from the panel's left edge. The value left in
                    ' vLeftPoint right-aligns team B's total 5 pixels from the right edge. Both
                    ' labels drop by vDécalage, which keeps the value computed during team A's
                    ' pass.
                    With vComposant.ACPoint
                        .Left = vLeftPoint
                        .Top += vDécalage
                        vLeftPoint = .Width
                        vLeftPoint = P_Score.Width - vLeftPoint - 5
                    End With
                End With
                '3) Equipe
                With vComposant.ACEquipe
                    ' Player layouts mirror the score grid: name and shirt number, the period
                    ' columns under 'En Jeu', 'Fte', the 'Points' group with the clickable ±1 and
                    ' ±2 cells, and the shirt number again at the end. Any column change must also
                    ' update vColonneNuméro and vColonneFin.
                    If Not APériode8 Then
                        'Colonnes
                        ReDim vColumns(17)
                        vColumns(0) = New ClsColumn("Nom", 134, True, True)
                        vColumns(1) = New ClsColumn("N°", 25, False, True)
                        vColumns(2) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(3) = New ClsColumn("1", 31, True, True)
                        vColumns(4) = New ClsColumn("2", 31, True, True)
                        vColumns(5) = New ClsColumn("3", 31, True, True)
                        vColumns(6) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(7) = New ClsColumn("4", 31, True, True)
                        vColumns(8) = New ClsColumn("5", 31, True, True)
                        vColumns(9) = New ClsColumn("6", 31, True, True)
                        vColumns(10) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(11) = New ClsColumn("Fte", 31, True, True)
                        vColumns(12) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(13) = New ClsColumn("Pt", 34, True, True)
                        vColumns(14) = New ClsColumn("±1", 31, True, True)
                        vColumns(15) = New ClsColumn("±2", 31, True, True)
                        vColumns(16) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(17) = New ClsColumn("N°", 25, False, True)
                        'Caches
                        ReDim vCaches(14)
                        vCaches(0) = New ClsCache(0, 3, 9, "En Jeu", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(1) = New ClsCache(1, 3, 3, "1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(2) = New ClsCache(1, 4, 4, "2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(3) = New ClsCache(1, 5, 5, "3", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(4) = New ClsCache(1, 7, 7, "4", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(5) = New ClsCache(1, 8, 8, "5", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(6) = New ClsCache(1, 9, 9, "6", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(7) = New ClsCache(0, 0, 0, "Nom", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(8) = New ClsCache(0, 1, 1, "N°", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(9) = New ClsCache(0, 11, 11, "Fte", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(10) = New ClsCache(0, 13, 15, "Points", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(11) = New ClsCache(1, 13, 13, "Pt", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(12) = New ClsCache(1, 14, 14, "±1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(13) = New ClsCache(1, 15, 15, "±2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(14) = New ClsCache(0, 17, 17, "N°", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        ' vColonneFin is the last period column. The separator after it and the
                        ' 'Fte' column after that are used below to size the coach grid.
                        vColonneNuméro = 17
                        vColonneFin = 9
                    ElseIf ALancersFrancs Then
                        'Colonnes
                        ReDim vColumns(21)
                        vColumns(0) = New ClsColumn("Nom", 107, True, True)
                        vColumns(1) = New ClsColumn("N°", 25, False, True)
                        vColumns(2) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(3) = New ClsColumn("1", 25, True, True)
                        vColumns(4) = New ClsColumn("2", 25, True, True)
                        vColumns(5) = New ClsColumn("3", 25, True, True)
                        vColumns(6) = New ClsColumn("4", 25, True, True)
                        vColumns(7) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(8) = New ClsColumn("LF", 25, True, True)
                        vColumns(9) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(10) = New ClsColumn("5", 25, True, True)
                        vColumns(11) = New ClsColumn("6", 25, True, True)
                        vColumns(12) = New ClsColumn("7", 25, True, True)
                        vColumns(13) = New ClsColumn("8", 25, True, True)
                        vColumns(14) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(15) = New ClsColumn("Fte", 28, True, True)
                        vColumns(16) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(17) = New ClsColumn("Pt", 29, True, True)
                        vColumns(18) = New ClsColumn("±1", 27, True, True)
                        vColumns(19) = New ClsColumn("±2", 27, True, True)
                        vColumns(20) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(21) = New ClsColumn("N°", 25, False, True)
                        'Caches
                        ReDim vCaches(17)
                        vCaches(0) = New ClsCache(0, 3, 13, "En Jeu", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(1) = New ClsCache(1, 3, 3, "1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(2) = New ClsCache(1, 4, 4, "2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(3) = New ClsCache(1, 5, 5, "3", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(4) = New ClsCache(1, 6, 6, "4", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(5) = New ClsCache(1, 8, 8, "LF", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(6) = New ClsCache(1, 10, 10, "5", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(7) = New ClsCache(1, 11, 11, "6", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(8) = New ClsCache(1, 12, 12, "7", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(9) = New ClsCache(1, 13, 13, "8", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(10) = New ClsCache(0, 0, 0, "Nom", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(11) = New ClsCache(0, 1, 1, "N°", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(12) = New ClsCache(0, 15, 15, "Fte", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(13) = New ClsCache(0, 17, 19, "Points", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(14) = New ClsCache(1, 17, 17, "Pt", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(15) = New ClsCache(1, 18, 18, "±1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(16) = New ClsCache(1, 19, 19, "±2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(17) = New ClsCache(0, 21, 21, "N°", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vColonneNuméro = 21
                        vColonneFin = 13
                    Else
                        'Colonnes
                        ReDim vColumns(19)
                        vColumns(0) = New ClsColumn("Nom", 107, True, True)
                        vColumns(1) = New ClsColumn("N°", 25, False, True)
                        vColumns(2) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(3) = New ClsColumn("1", 28, True, True)
                        vColumns(4) = New ClsColumn("2", 28, True, True)
                        vColumns(5) = New ClsColumn("3", 28, True, True)
                        vColumns(6) = New ClsColumn("4", 28, True, True)
                        vColumns(7) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(8) = New ClsColumn("5", 28, True, True)
                        vColumns(9) = New ClsColumn("6", 28, True, True)
                        vColumns(10) = New ClsColumn("7", 28, True, True)
                        vColumns(11) = New ClsColumn("8", 28, True, True)
                        vColumns(12) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(13) = New ClsColumn("Fte", 28, True, True)
                        vColumns(14) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(15) = New ClsColumn("Pt", 30, True, True)
                        vColumns(16) = New ClsColumn("±1", 28, True, True)
                        vColumns(17) = New ClsColumn("±2", 28, True, True)
                        vColumns(18) = New ClsColumn(String.Empty, 2, False, True)
                        vColumns(19) = New ClsColumn("N°", 25, False, True)
                        'Caches
                        ReDim vCaches(16)
                        vCaches(0) = New ClsCache(0, 3, 12, "En Jeu", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(1) = New ClsCache(1, 3, 3, "1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(2) = New ClsCache(1, 4, 4, "2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(3) = New ClsCache(1, 5, 5, "3", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(4) = New ClsCache(1, 6, 6, "4", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(5) = New ClsCache(1, 8, 8, "5", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(6) = New ClsCache(1, 9, 9, "6", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(7) = New ClsCache(1, 10, 10, "7", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(8) = New ClsCache(1, 11, 11, "8", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(9) = New ClsCache(0, 0, 0, "Nom", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(10) = New ClsCache(0, 1, 1, "N°", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(11) = New ClsCache(0, 13, 13, "Fte", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(12) = New ClsCache(0, 15, 17, "Points", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(13) = New ClsCache(1, 15, 15, "Pt", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(14) = New ClsCache(1, 16, 16, "±1", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(15) = New ClsCache(1, 17, 17, "±2", 1, vBack, StringAlignment.Center, StringAlignment.Center)
                        vCaches(16) = New ClsCache(0, 19, 19, "N°", 2, vBack, StringAlignment.Center, StringAlignment.Center)
                        vColonneNuméro = 19
                        vColonneFin = 11
                    End If
                    .Top = vFollowingHeight
                    .Left = vLeftEquipe
                    ' Player rows use a base of 29 plus the extra share, one pixel less than the
                    ' other grids.
                    .Paramètres_Init(ADimension, vColumns, vCaches, EGrille.Normal, 29 + vClientHeight, SortOrder.None, False, False, True)
                    ' SP_Grille_EnJeu draws the entry markers that SP_Affichage_Equipes writes
                    ' into period cells.
                    .Paint_Cellule(AddressOf SP_Grille_EnJeu)
                    .Column_Init(New ClsTriColumns(SortOrder.None, New Integer() {}), -1, 10, ScrollBars.None, 1, -1, -1, True, False)
                    .Column_Ajuste(2)
                    ' The headers of the name column and both shirt-number columns are centred.
                    .Column_HeaderAlignment(New Integer() {0, 1, vColonneNuméro}) = DataGridViewContentAlignment.MiddleCenter
                    .Tag = vEquipe
                    'Colonnes des entraineurs alignées sur celles de l'équipe
                    ReDim vColumns(2)
                    ' Coach columns take their widths from the player grid: the name spans columns
                    ' 0 to vColonneFin, then come the separator and the 'Fte' column. This makes
                    ' coach fouls line up with player fouls.
                    vColumns(0) = New ClsColumn("Nom - Prénom", .Column_Largueur(0, vColonneFin), True, True)
                    vColumns(1) = New ClsColumn(String.Empty, .Column_Largueur(vColonneFin + 1, -1), False, True)
                    vColumns(2) = New ClsColumn("Fte", .Column_Largueur(vColonneFin + 2, -1), True, True)
                    ' The next team's player grid starts 20 pixels to the right of this one.
                    vLeftSuivant = .Right + 20
                End With
                '4) Entraineurs
                With vComposant.ACEntraineur
                    ' The coach grid shares the player grid's left edge. Its Top is set on every
                    ' refresh by SP_Affichage_Entraineur, just under the player grid's current
                    ' bottom.
                    .Left = vLeftEquipe
                    .Paramètres_Init(ADimension, vColumns, New ClsCache() {}, EGrille.Normal, 30 + vClientHeight, SortOrder.None, False, False, False)
                    .Paint_Cellule(AddressOf SP_Grille_Signature)
                    .Column_Init(New ClsTriColumns(SortOrder.None, New Integer() {}), -1, 2, ScrollBars.None, 0, -1, -1, False, False)
                    .Tag = vEquipe
                End With
                vLeftEquipe = vLeftSuivant
            Next vEquipe
        End With
    End Sub

    ''' <summary>
    ''' Writes the period caption: fixed words before the match, at mi-temps and after the match,
    ''' otherwise 'n / 8' or 'n / 6' in the larger bold font.
    ''' </summary>
    Private Sub SP_Affichage_Période()
        Dim vTexte As String
        Dim vEFonts As EFonts
        With CFeuille
            Select Case .APériodes
                Case EPériode.Avant
                    vTexte = "Avant match"
                    vEFonts = EFonts.Font17
                Case EPériode.Après
                    vTexte = "Fin du match"
                    vEFonts = EFonts.Font17
                Case EPériode.MiTemps
                    vTexte = "Mi-temps"
                    vEFonts = EFonts.Font17
                Case Else
                    ' Periods that follow MiTemps in EPériode are shifted down by one, so the
                    ' mi-temps slot is not counted in the number shown.
                    vTexte = CStr(.APériodes - If(.APériodes > EPériode.MiTemps, 1, 0)) & " / " & CStr(If(APériode8, 8, 6))
                    vEFonts = EFonts.Font24B
            End Select
        End With
        With L_Période
            .Text = vTexte
            .Font = CEFonts.Font(vEFonts)
        End With
    End Sub

    ''' <summary>
    ''' Recomputes start eligibility for both teams on the latest period. It flags disqualified and
    ''' absent players, and colours each player-period cell by ECouleurDébut category to guide the
    ''' choice of starters. It rebuilds ADébutEnjeu (starters set, main coach signed), ADéfautEquipe
    ''' (team cannot field players) and ADébutColor. Callers run it after any change to entries,
    ''' fouls, forfeit or period, and before redisplaying.
    ''' </summary>
    Private Sub SP_Controle_Enjeu()
        Dim vDisqualifié As Boolean
        Dim vInterdit As Boolean
        With CFeuille
            ' These three results are rebuilt from scratch on every call.
            .ADéfautEquipe = EDéfaut.Sans
            .ADébutEnjeu = 0
            .ADébutColor = KnownColor.PaleTurquoise
            Dim vListeLicenciés As ClsListeLicenciés
            vListeLicenciés = .ALicenciés
            Dim vLicencié As ClsLicencié
            Dim vFaute As ClsFaute
            Dim vSortedPériodes As ClsSortedPériodes
            Dim vPériode As ClsPériode
            Dim vPériodeA As ClsPériode
            Dim vPériodeP As ClsPériode
            Dim vKeyValuePair As KeyValuePair(Of ECouleurDébut, List(Of ClsPériode))
            Dim vDernièrePériode As EPériode
            vDernièrePériode = .APériodes
            ' Before the match, the period being prepared is the first one, so all lookups use
            ' Période1.
            If vDernièrePériode = EPériode.Avant Then vDernièrePériode = EPériode.Période1
            'Gestion des enjeux des joueurs
            '1) Déclaration des variables
            Dim vMaxPériode As EPériode
            Dim vEtatEnJeu As EEtatEnJeu
            Dim vCouleurDébut As ECouleurDébut
            Dim vEquipe As EEquipe
            Dim vEnJeu1 As EEnJeu
            Dim vEnJeuA As EEnJeu
            Dim vEnJeuP As EEnJeu
            Dim vPériode1 As EPériode
            Dim vEtatEnJeuA As EEtatEnJeu
            Dim vEtatEnJeuP As EEtatEnJeu
            Dim vPériodeDécalée As EPériode
            Dim vColor As KnownColor

            Dim vSortedPériodesList As New List(Of ClsSortedPériodes)(10)
            Dim vPériodesLists() As List(Of ClsPériode) = {New List(Of ClsPériode)(10), New List(Of ClsPériode)(10)}
            ' One list of cells per EEtatEnJeu value, created in enum order. They are cleared
            ' before each start analysis.
            Dim vPériodesSorted As New SortedList(Of EEtatEnJeu, List(Of ClsPériode))(System.Enum.GetValues(GetType(EEtatEnJeu)).Length)
            For Each vEtatEnJeu In System.Enum.GetValues(GetType(EEtatEnJeu))
                vPériodesSorted.Add(vEtatEnJeu, New List(Of ClsPériode)(10))
            Next
            ' One list of cells per ECouleurDébut category; at the end, each non-empty list paints
            ' its cells with its category colour. Keys are visited in ascending order, so a cell
            ' found in two lists keeps the colour of the higher category.
            Dim vListSorted As New SortedList(Of ECouleurDébut, List(Of ClsPériode))
            For Each vCouleurDébut In System.Enum.GetValues(GetType(ECouleurDébut))
                vListSorted.Add(vCouleurDébut, New List(Of ClsPériode))
            Next
            Dim vPériodesList As New List(Of ClsPériode)
            ' Current-period cells grouped by the number of earlier periods the player started.
            ' Entry 0 holds non-starters with exactly one recent start (X010, X100); entry 1 holds
            ' starters with exactly one recent start (X011, X101). SortedList key order puts the
            ' smallest count first.
            Dim vEquipeParPériode() As SortedList(Of Integer, List(Of ClsPériode)) = {New SortedList(Of Integer, List(Of ClsPériode)), New SortedList(Of Integer, List(Of ClsPériode))}
            ' Every category used by either team. Its Max becomes ADébutColor, so the higher enum
            ' values decide the button colour.
            Dim vColors As New SortedSet(Of ECouleurDébut)

            '2) Affectation
            For vEquipe = EEquipe.A To EEquipe.B
                '2-0) Les vecteurs
                vSortedPériodesList.Clear()
                vPériodesLists(0).Clear()
                vPériodesLists(1).Clear()
                For Each vCouleurDébut In System.Enum.GetValues(GetType(ECouleurDébut))
                    vListSorted(vCouleurDébut).Clear()
                Next

                '2-0) Match terminé ou forfait : tous les membres sont corrects.
                If vDernièrePériode = EPériode.Après OrElse (.AForfaitMotif <> EForfait.Sans AndAlso (.APériodes <> EPériode.Avant OrElse (.APériodes = EPériode.Avant AndAlso .AForfaitEquipe = vEquipe))) Then
                    '2-1) Membres
                    For Each vLicencié In vListeLicenciés.Listes(CELicencié.ACodeJoueurs(vEquipe), CELicencié.ACodeEntraineurs(vEquipe))
                        ' Finished match, or a forfeit (at any time after kick-off, or before it
                        ' for the forfeiting team): every member's cells are marked Correct, and
                        ' both the players flag and the coach flag are set, so nothing blocks the
                        ' button.
                        vListSorted(ECouleurDébut.Correct).AddRange(vLicencié.APériode.Values)
                    Next vLicencié
                    .ADébutEnjeu = .ADébutEnjeu Or If(vEquipe = EEquipe.A, EDébut.EquipeA Or EDébut.EntraineurA, EDébut.EquipeB Or EDébut.EntraineurB)
                Else
                    Dim vFautes As Integer
                    Dim vTechniques As Integer
                    Dim vMin As Integer
                    Dim vCompte As Integer
                    '2-2) Joueurs
                    For Each vLicencié In vListeLicenciés.Listes(CELicencié.ACodeJoueurs(vEquipe))
                        '2-2-a Remise à zéro
                        vFautes = 0
                        vTechniques = 0
                        vMaxPériode = If(APériode8, EPériode.Période8, EPériode.Période6)

                        '2-2-b Calcul du nombre de fautes et de disqualification
                        For vPériode1 = EPériode.Période1 To vMaxPériode
                            If vPériode1 = EPériode.MiTemps Then Continue For
                            For Each vFaute In vLicencié.APériode(vPériode1)
                                Select Case vFaute.AFTypeFaute
                                    Case EFaute.Personnelle
                                        vFautes += 1
                                    Case EFaute.Antisportive, EFaute.Technique_Joueur
                                        vFautes += 1
                                        vTechniques += 1
                                    Case EFaute.Disqualifiante_Joueur, EFaute.Bagarre_Joueur
                                        vTechniques = 2
                                End Select
                            Next vFaute
                        Next vPériode1
                        ' Example: two unsportsmanlike fouls give vTechniques 2; four personal
                        ' fouls and one technical give vFautes 5. Either case disqualifies the
                        ' player.
                        vDisqualifié = (vTechniques >= 2 OrElse vFautes >= 5)
                        vLicencié.ADisqualifié = vDisqualifié

                        '2-2-c Vérification de l'état "absent".
                        If vDernièrePériode = If(APériode8, EPériode.Période5, EPériode.Période4) Then
                            ' Checked only in the first period of the second half (Période5 with 8
                            ' periods, Période4 with 6): a player with no Avant or Pendant entry
                            ' in any period so far is marked absent. AAbsent is not recomputed in
                            ' other periods and keeps its last value.
                            vInterdit = True
                            For vPériode1 = EPériode.Période1 To vDernièrePériode
                                If vPériode1 = EPériode.MiTemps Then Continue For
                                vPériodeA = vLicencié.APériode(vPériode1)
                                Select Case vPériodeA.AEnjeu
                                    Case EEnJeu.Avant, EEnJeu.Pendant
                                        vInterdit = False
                                        Exit For
                                End Select
                            Next vPériode1
                            vLicencié.AAbsent = vInterdit
                        End If

                        '2-2-d Les vecteurs
                        If Not vLicencié.AAbsent AndAlso Not vDisqualifié Then
                            ' Only players who are neither absent nor disqualified take part in
                            ' the analysis. Their current cell goes to list 0 if they already
                            ' start this period (Avant), otherwise to list 1.
                            vSortedPériodes = vLicencié.APériode
                            vSortedPériodesList.Add(vSortedPériodes)
                            vPériodeP = vSortedPériodes(vDernièrePériode)
                            vPériodesLists(If(vPériodeP.AEnjeu = EEnJeu.Avant, 0, 1)).Add(vPériodeP)
                        End If

                        '2-2-e Couleurs des périodes.
                        For vPériode1 = EPériode.Période1 To vMaxPériode
                            vPériodeP = vLicencié.APériode(vPériode1)
                            ' Base colours before categories are applied: cleared for excluded
                            ' players and for every period other than the current one, Lavender at
                            ' mi-temps, PaleTurquoise for the selectable current cell.
                            If vLicencié.ADisqualifié OrElse vLicencié.AAbsent OrElse vPériodeP.APériode <> vDernièrePériode Then
                                vPériodeP.AEnjeuColor = KnownColor.Transparent
                            ElseIf vDernièrePériode = EPériode.MiTemps Then
                                vPériodeP.AEnjeuColor = KnownColor.Lavender
                            Else
                                vPériodeP.AEnjeuColor = KnownColor.PaleTurquoise
                            End If
                        Next vPériode1
                    Next vLicencié

                    ' vMin is the number of starters expected: 4, or fewer when fewer players are
                    ' eligible. Example: 3 eligible players give vMin 3.
                    vMin = Math.Min(4, vSortedPériodesList.Count)
                    If .APhase = EPhase.Avant Then
                        ' With at most vMin eligible players, all of them must start, so those not
                        ' yet marked Avant are shown as imposed.
                        If vSortedPériodesList.Count <= vMin Then
                            'Pas plus de 4 joueurs disponibles : ils sont imposés.
                            vListSorted(ECouleurDébut.Imposé_Yellow).AddRange(vPériodesLists(1))
                        Else
                            For Each vEtatEnJeu In System.Enum.GetValues(GetType(EEtatEnJeu))
                                vPériodesSorted(vEtatEnJeu).Clear()
                            Next vEtatEnJeu
                            ' The rules depend on the period being prepared: Période1 checks only
                            ' the count, Période2 looks at one earlier period, and later periods
                            ' look at two earlier ones.
                            Select Case vDernièrePériode
                                Case EPériode.Période1
                                    ' If more players than vMin are marked to start Période1, all
                                    ' of them are shown as forbidden.
                                    If vPériodesLists(0).Count > vMin Then
                                        vListSorted(ECouleurDébut.Interdit_Chocolate).AddRange(vPériodesLists(0))
                                    End If
                                Case EPériode.Période2
                                    For Each vSortedPériodes In vSortedPériodesList
                                        vPériode = vSortedPériodes(CType(vDernièrePériode - 1, EPériode))
                                        vEnJeu1 = vPériode.AEnjeu
                                        vPériodeA = vSortedPériodes(CType(vDernièrePériode + 0, EPériode))
                                        vEnJeuA = vPériodeA.AEnjeu
                                        vPériodeP = vSortedPériodes(CType(vDernièrePériode + 1, EPériode))
                                        vEnJeuP = vPériodeP.AEnjeu
                                        ' Two-bit pattern from the player's Période1 and Période2
                                        ' starts. The Période2 cell is filed under it, and the
                                        ' Période3 cell under the same pattern with the leading
                                        ' bit set.
                                        If vEnJeu1 = EEnJeu.Avant Then
                                            If vEnJeuA = EEnJeu.Avant Then
                                                vEtatEnJeuA = EEtatEnJeu.X011
                                                vEtatEnJeuP = EEtatEnJeu.X111
                                            Else
                                                vEtatEnJeuA = EEtatEnJeu.X010
                                                vEtatEnJeuP = EEtatEnJeu.X110
                                            End If
                                        Else
                                            If vEnJeuA = EEnJeu.Avant Then
                                                vEtatEnJeuA = EEtatEnJeu.X001
                                                vEtatEnJeuP = EEtatEnJeu.X101
                                            Else
                                                vEtatEnJeuA = EEtatEnJeu.X000
                                                vEtatEnJeuP = EEtatEnJeu.X100
                                            End If
                                        End If
                                        vPériodesSorted(vEtatEnJeuA).Add(vPériodeA)
                                        vPériodesSorted(vEtatEnJeuP).Add(vPériodeP)
                                    Next vSortedPériodes
                                    ' Number of players already marked to start Période2, compared
                                    ' with vMin.
                                    Select Case vPériodesSorted(EEtatEnJeu.X001).Count + vPériodesSorted(EEtatEnJeu.X011).Count
                                        Case Is < vMin
                                            ' Too few starters: players who started neither period
                                            ' are imposed. If that group alone does not exceed
                                            ' vMin and more than vMin players remain outside the
                                            ' X011 group, players who started only Période1 are
                                            ' shown as possible.
                                            vListSorted(ECouleurDébut.Imposé_Yellow).AddRange(vPériodesSorted(EEtatEnJeu.X000))
                                            If vPériodesSorted(EEtatEnJeu.X000).Count <= vMin AndAlso (vSortedPériodesList.Count - vPériodesSorted(EEtatEnJeu.X011).Count) > vMin Then
                                                vListSorted(ECouleurDébut.Possible_Gold).AddRange(vPériodesSorted(EEtatEnJeu.X010))
                                            End If
                                        Case Is > vMin
                                            ' Too many starters: players starting both periods are
                                            ' forbidden. If the never-started group is below vMin
                                            ' and at least vMin players remain outside the X011
                                            ' group, players starting only Période2 are forbidden
                                            ' too.
                                            vListSorted(ECouleurDébut.Interdit_Chocolate).AddRange(vPériodesSorted(EEtatEnJeu.X011))
                                            If vPériodesSorted(EEtatEnJeu.X000).Count < vMin AndAlso (vSortedPériodesList.Count - vPériodesSorted(EEtatEnJeu.X011).Count) >= vMin Then
                                                vListSorted(ECouleurDébut.Interdit_Chocolate).AddRange(vPériodesSorted(EEtatEnJeu.X001))
                                            End If
                                        Case Else
                                            ' Exactly vMin starters: the check looks ahead to
                                            ' Période3. If more than vMin players started neither
                                            ' period, or fewer than vMin did not start both, the
                                            ' selected Période3 cells get the 'impossible next'
                                            ' colour and the double starters' Période2 cells get
                                            ' the 'impossible' colour.
                                            vPériodesList.Clear()
                                            If vMin < vPériodesSorted(EEtatEnJeu.X100).Count Then
                                                vPériodesList.AddRange(vPériodesSorted(EEtatEnJeu.X100))
                                            ElseIf vMin > vPériodesSorted(EEtatEnJeu.X110).Count + vPériodesSorted(EEtatEnJeu.X101).Count + vPériodesSorted(EEtatEnJeu.X100).Count Then
                                                vPériodesList.AddRange(vPériodesSorted(EEtatEnJeu.X101))
                                                vPériodesList.AddRange(vPériodesSorted(EEtatEnJeu.X100))
                                            End If
                                            If vPériodesList.Count <> 0 Then
                                                vListSorted(ECouleurDébut.ImpossibleSuivant_Orange).AddRange(vPériodesList)
                                                vListSorted(ECouleurDébut.Impossible_OrangeRed).AddRange(vPériodesSorted(EEtatEnJeu.X011))
                                            End If
                                    End Select
                                Case EPériode.Période3, EPériode.Période4, EPériode.Période5, EPériode.Période6, EPériode.Période7, EPériode.Période8
                                    'Les trois dernières périodes sont examinées, la mi-temps n'est pas prise en compte.
                                    vEquipeParPériode(0).Clear()
                                    vEquipeParPériode(1).Clear()
                                    For Each vSortedPériodes In vSortedPériodesList
                                        ' The two previous periods are found while stepping over
                                        ' MiTemps: vPériodeA is one period back and vPériode two
                                        ' back. Example with 8 periods preparing Période5: one
                                        ' back is Période4 and two back is Période3.
                                        vPériodeDécalée = CType(vDernièrePériode - 1 - If(vDernièrePériode - 1 = EPériode.MiTemps, 1, 0), EPériode)
                                        vPériode = vSortedPériodes(CType(vPériodeDécalée - 1 - If(vPériodeDécalée - 1 = EPériode.MiTemps, 1, 0), EPériode))
                                        vEnJeu1 = vPériode.AEnjeu
                                        vPériodeA = vSortedPériodes(CType(vDernièrePériode - 1 - If(vDernièrePériode - 1 = EPériode.MiTemps, 1, 0), EPériode))
                                        vEnJeuA = vPériodeA.AEnjeu
                                        vPériodeP = vSortedPériodes(CType(vDernièrePériode - 0 - If(vDernièrePériode - 0 = EPériode.MiTemps, 1, 0), EPériode))
                                        vEnJeuP = vPériodeP.AEnjeu

                                        'Nombre de périodes déjà commencées par le joueur.
                                        vCompte = 0
                                        ' vCompte counts every earlier period in which the player
                                        ' started. This loop does not skip MiTemps.
                                        For vPériode1 = EPériode.Période1 To CType(vDernièrePériode - 1, EPériode)
                                            If vSortedPériodes(vPériode1).AEnjeu = EEnJeu.Avant Then vCompte += 1
                                        Next vPériode1
                                        ' Three-bit pattern: the leading bit comes from two
                                        ' periods back, the middle bit from one period back, the
                                        ' last bit from the current period.
                                        If vEnJeuP = EEnJeu.Avant Then
                                            If vEnJeuA = EEnJeu.Avant Then
                                                If vEnJeu1 = EEnJeu.Avant Then
                                                    vEtatEnJeuP = EEtatEnJeu.X111
                                                Else
                                                    vEtatEnJeuP = EEtatEnJeu.X011
                                                End If
                                            Else
                                                If vEnJeu1 = EEnJeu.Avant Then
                                                    vEtatEnJeuP = EEtatEnJeu.X101
                                                Else
                                                    vEtatEnJeuP = EEtatEnJeu.X001
                                                End If
                                            End If
                                            ' Starters of this period who started exactly one of
                                            ' the two previous periods are grouped by vCompte. The
                                            ' same is done below for non-starters with one recent
                                            ' start.
                                            If vEtatEnJeuP = EEtatEnJeu.X011 OrElse vEtatEnJeuP = EEtatEnJeu.X101 Then
                                                If Not vEquipeParPériode(1).TryGetValue(vCompte, vPériodesList) Then
                                                    vPériodesList = New List(Of ClsPériode)
                                                    vEquipeParPériode(1).Add(vCompte, vPériodesList)
                                                End If
                                                vPériodesList.Add(vPériodeP)
                                            End If
                                        Else
                                            If vEnJeuA = EEnJeu.Avant Then
                                                If vEnJeu1 = EEnJeu.Avant Then
                                                    vEtatEnJeuP = EEtatEnJeu.X110
                                                Else
                                                    vEtatEnJeuP = EEtatEnJeu.X010
                                                End If
                                            Else
                                                If vEnJeu1 = EEnJeu.Avant Then
                                                    vEtatEnJeuP = EEtatEnJeu.X100
                                                Else
                                                    vEtatEnJeuP = EEtatEnJeu.X000
                                                End If
                                            End If
                                            If vEtatEnJeuP = EEtatEnJeu.X010 OrElse vEtatEnJeuP = EEtatEnJeu.X100 Then
                                                If Not vEquipeParPériode(0).TryGetValue(vCompte, vPériodesList) Then
                                                    vPériodesList = New List(Of ClsPériode)
                                                    vEquipeParPériode(0).Add(vCompte, vPériodesList)
                                                End If
                                                vPériodesList.Add(vPériodeP)
                                            End If
                                        End If
                                        ' Every cell is also filed under its full pattern for the
                                        ' count tests below.
                                        vPériodesSorted(vEtatEnJeuP).Add(vPériodeP)
                                    Next vSortedPériodes
                                    ' Number of players marked to start the current period.
                                    Select Case vPériodesSorted(EEtatEnJeu.X001).Count + vPériodesSorted(EEtatEnJeu.X011).Count + vPériodesSorted(EEtatEnJeu.X101).Count + vPériodesSorted(EEtatEnJeu.X111).Count
                                        Case Is < vMin
                                            ' Too few starters: players who started all three
                                            ' periods are shown as impossible, and those who
                                            ' started none are imposed. Among non-starters with
                                            ' one recent start, the group with the fewest earlier
                                            ' starts is shown as possible.
                                            vListSorted(ECouleurDébut.Impossible_OrangeRed).AddRange(vPériodesSorted(EEtatEnJeu.X111))
                                            vListSorted(ECouleurDébut.Imposé_Yellow).AddRange(vPériodesSorted(EEtatEnJeu.X000))
                                            If vEquipeParPériode(0).Count <> 0 Then vListSorted(ECouleurDébut.Possible_Gold).AddRange(vEquipeParPériode(0).Values(0))
                                        Case Is > vMin
                                            ' Too many starters: players who started all three
                                            ' periods are forbidden. Only when there are none do
                                            ' the starters with one recent start and the most
                                            ' earlier starts get the DarkOrange colour.
                                            If vPériodesSorted(EEtatEnJeu.X111).Count <> 0 Then
                                                vListSorted(ECouleurDébut.Interdit_Chocolate).AddRange(vPériodesSorted(EEtatEnJeu.X111))
                                            ElseIf vEquipeParPériode(1).Count <> 0 Then
                                                vListSorted(ECouleurDébut.Possible_DarkOrange).AddRange(vEquipeParPériode(1).Values(vEquipeParPériode(1).Count - 1))
                                            End If
                                        ' Exactly vMin starters: triple starters are still shown
                                        ' as impossible, and players who started none of the three
                                        ' are still imposed.
                                        Case Else
                                            vListSorted(ECouleurDébut.Impossible_OrangeRed).AddRange(vPériodesSorted(EEtatEnJeu.X111))
                                            vListSorted(ECouleurDébut.Imposé_Yellow).AddRange(vPériodesSorted(EEtatEnJeu.X000))
                                    End Select
                            End Select
                        End If
                    End If
                    ' Tested in order. A team with at most one eligible player is in default;
                    ' otherwise the team's starters flag is set when the number of players marked
                    ' Avant equals vMin. Example: with 6 eligible players, 4 marked Avant sets the
                    ' flag, while 3 marked sets neither.
                    Select Case vMin
                        Case Is <= 1
                            .ADéfautEquipe = .ADéfautEquipe Or If(vEquipe = EEquipe.A, EDéfaut.A, EDéfaut.B)
                        Case vPériodesLists(0).Count
                            .ADébutEnjeu = .ADébutEnjeu Or If(vEquipe = EEquipe.A, EDébut.EquipeA, EDébut.EquipeB)
                    End Select

                    '2-3) Entraineurs
                    For Each vLicencié In vListeLicenciés.Listes(CELicencié.ACodeEntraineurs(vEquipe))
                        ' Only the main coach (index 1) counts, and only once the signature holds
                        ' at least one stroke.
                        If vLicencié.ACodeL.AIndex <> 1 OrElse vLicencié.ASignature.Count = 0 Then Continue For
                        'Signature
                        .ADébutEnjeu = .ADébutEnjeu Or If(vEquipe = EEquipe.A, EDébut.EntraineurA, EDébut.EntraineurB)
                    Next vLicencié
                End If

                '2-4) Affectation des couleurs
                For Each vKeyValuePair In vListSorted
                    ' Empty categories neither paint cells nor affect ADébutColor.
                    If vKeyValuePair.Value.Count = 0 Then Continue For
                    vColors.Add(vKeyValuePair.Key)
                    vColor = CCouleursDébut(vKeyValuePair.Key)
                    For Each vPériode In vKeyValuePair.Value
                        vPériode.AEnjeuColor = vColor
                    Next vPériode
                Next vKeyValuePair
            Next vEquipe
            ' Uses categories from both teams, because vColors is never cleared between them.
            .ADébutColor = CCouleursDébut(vColors.Max)
        End With
    End Sub


#End Region

#Region " Gestion Evenementielle "

    ''' <summary>
    ''' Swaps the on-screen order of the two teams without changing grid contents. AInverser picks
    ''' which team's controls go to the left slot, and the spacing of SP_Grille_Initialisation is
    ''' replayed.
    ''' </summary>
    Private Sub L_Inversion_AB_Click(sender As Object, e As EventArgs) Handles L_Inversion_A.Click, L_Inversion_B.Click
        AInverser = If(AInverser <> EEquipe.A, EEquipe.A, EEquipe.B)
        Dim vComposant As ClsComposant
        Dim vLeft As Integer = 20
        Dim vRight As Integer = 0
        Dim vLeftPoint As Integer = 5
        Dim vLeftEquipe As Integer = 20
        Dim vLeftSuivant As Integer
        For vEquipe As EEquipe = EEquipe.A To EEquipe.B
            vComposant = AComposants(If(vEquipe <> EEquipe.A, If(AInverser <> EEquipe.A, EEquipe.A, EEquipe.B), AInverser))
            'Titre
            With vComposant.ACEntité
                .Left = vLeft + If(vEquipe = EEquipe.A, 0, 19)
                ' vRight carries an offset from the first pass to the second. With a 20-pixel
                ' inversion label and score grids G wide, the left label lands at x = G and the
                ' right label at the right-hand score grid's left edge, as in
                ' SP_Grille_Initialisation.
                vRight = .Right - vRight + 19
            End With
            With vComposant.ACInversion
                .Left = vRight - .Width
                vRight -= (1 + .Width)
                .Text = If(vEquipe = EEquipe.A, ">", "<")
            End With
            'Score
            With vComposant.ACScore
                .Left = vLeft
                vLeft = .Right + 10
            End With
            If vEquipe = EEquipe.A Then
                ' P_Score stays between the two slots, whichever team is on the left.
                P_Score.Left = vLeft
                vLeft += (P_Score.Width + 10)
            End If
            With vComposant.ACPoint
                .Left = vLeftPoint
                vLeftPoint = .Width
                vLeftPoint = P_Score.Width - vLeftPoint - 5
            End With
            'Equipe et entraineurs
            With vComposant.ACEquipe
                .Left = vLeftEquipe
                vLeftSuivant = .Right + 20
            End With
            vComposant.ACEntraineur.Left = vLeftEquipe
            vLeftEquipe = vLeftSuivant
        Next vEquipe
        ' The possession control mirrors its sides too. ChangePossession then maps sides back to
        ' teams through AInverser.
        U_Possession.Inversion()
    End Sub

    ''' <summary>
    ''' Stores the bubble preference in the global CToolTip and reapplies it to every tooltip owner.
    ''' </summary>
    Private Sub U_Commande_BullesCheck(vChecked As Boolean) Handles U_Commande.BullesCheck
        CToolTip = vChecked
        SP_Active()
    End Sub

    'Déclenchement des saisies.
    Private Sub U_Commande_MouseUp(vMouseButtons As Boolean, vOrigine As EOrigine) Handles U_Commande.MouseUp
        'Arrêt du temps.
        SyncLock ATempo
            ' The chronometer is stopped before a dialog opens, so the period does not keep
            ' running behind it. Invalidate repaints the time in the stopped colour.
            ATempo.ATime = ELTime.Arrêt
        End SyncLock
        L_Temps.Invalidate()

        'Sélection de la commande
        Dim vFormat As New ClsFormat(0)
        ' Builds a fresh format from the button used: vMouseButtons sets both the category and
        ' style flags, with 8 periods and AVierge set. The sheet dialog therefore works on a new
        ' ClsFeuille, not on CFeuille.
        With vFormat
            .ACatégorie = vMouseButtons
            .ASexe = False
            .AStyle = vMouseButtons
            .ANbPériode = True
            .AVierge = True
        End With

        Select Case vOrigine
            Case EOrigine.Feuille
                Dim vFFeuille As FFeuille
                vFFeuille = New FFeuille
                vFFeuille.ShowDialog(New ClsFeuille(vFormat), EOrigine.Rencontre, vFormat)
                vFFeuille.Dispose()

            Case EOrigine.Réglement
                Dim vFRéglement As FRéglement
                vFRéglement = New FRéglement
                vFRéglement.ShowDialog(EOrigine.Rencontre, vFormat)
                vFRéglement.Dispose()

        End Select
        ' Tooltip activation is reapplied from CToolTip once the dialog has closed.
        SP_Active()
    End Sub

    'Visualisation de la grille de saisie.
    Private Sub B_Feuille_MouseUp(sender As Object, e As MouseEventArgs) Handles B_Feuille.MouseUp
        'Arrêt du temps.
        SyncLock ATempo
            ATempo.ATime = ELTime.Arrêt
        End SyncLock
        L_Temps.Invalidate()

        Dim vFFeuille As FFeuille
        vFFeuille = New FFeuille
        ' Opens the live CFeuille with its own format, unlike the blank sheet opened from
        ' U_Commande.
        vFFeuille.ShowDialog(CFeuille, EOrigine.Rencontre, CFeuille.AFormat)
        vFFeuille.Dispose()
        SP_Active()
    End Sub

    'Saisie des anomalies
    Private Sub U_Anomalies_MouseUp(vMouseButtons As Boolean, vTagRow As Object) Handles U_Anomalies.MouseUp
        'Arrêt du temps.
        SyncLock ATempo
            ATempo.ATime = ELTime.Arrêt
        End SyncLock
        L_Temps.Invalidate()

        With CFeuille
            Dim vAnomalie As EAnomalie
            ' The row tag is the EAnomalie value registered through Tag_Enum. Forfait has its own
            ' dialog.
            vAnomalie = CInt(vTagRow)
            If vAnomalie = EAnomalie.Forfait Then
                Dim vFSaisieForfait As FSaisieForfait
                vFSaisieForfait = New FSaisieForfait
                vFSaisieForfait.ShowDialog(CFeuille)
                vFSaisieForfait.Dispose()
            Else
                Dim vFSaisieAnomalie As FSaisieAnomalie
                vFSaisieAnomalie = New FSaisieAnomalie
                vFSaisieAnomalie.ShowDialog(CFeuille, vAnomalie)
                vFSaisieAnomalie.Dispose()
            End If
            ' A forfeit changes eligibility, so the start analysis and all views are recomputed.
            SP_Controle_Enjeu()
            'Affichage.
            SP_Affichage_Temps()
            SP_Affichage_Début()
            SP_Affichage_Equipes()
            SP_Affichage_Entraineur()
            SP_Affichage_Score()
            SP_Affichage_Anomalies()
        End With
    End Sub

    'Retour aux paramètres d'avant match
    Private Sub B_Retour_Click(sender As Object, e As EventArgs) Handles B_Retour.Click
        'Arrêt du temps.
        SyncLock ATempo
            ATempo.ATime = ELTime.Arrêt
        End SyncLock
        L_Temps.Invalidate()
        ' Setting DialogResult closes the modal form and returns Cancel to ShowDialog's caller.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

#Region " Gestion Event Feuille Before match "

    'Gestion du temps sur Tick
    Private Sub U_Commande_Tick() Handles U_Commande.Tick
        ' Advances the chronometer on each U_Commande tick. In Décompter mode the counter drops by
        ' the tenths elapsed since the previous tick; in PlusMoins mode it moves by APlusMoins per
        ' tick, whatever time has passed. The result is clamped to 0 through the period length,
        ' and reaching either bound stops the clock.
        With CFeuille
            Dim vTime As ELTime
            Dim vSecondes As Long
            Dim vDécompte As Integer
            Dim vCompteurC As Integer
            SyncLock ATempo
                vTime = ATempo.ATime
                ' Nothing to do while the clock is stopped.
                If vTime <> ELTime.Décompter AndAlso vTime <> ELTime.PlusMoins Then Exit Sub
                'Heure actuelle en dixièmes de seconde.
                vSecondes = DateTime.Now.Ticks \ 1000000
                'Récupère le temps du décompte.
                Select Case ATempo.ATime
                    Case ELTime.Décompter
                        ' DateTime ticks are 100 ns, so dividing by 1 000 000 gives tenths of a
                        ' second. Example: AValeur 1000 and now 1003 give vDécompte 3, so a
                        ' counter at 1500 becomes 1497. AValeur then moves to now, so the next
                        ' tick counts only new time.
                        vDécompte = CInt(vSecondes - ATempo.AValeur)
                    Case ELTime.PlusMoins
                        vDécompte = 0
                End Select
                'Calcule le compteur actualisé.
                vCompteurC = .ACompteur - vDécompte + ATempo.APlusMoins
                'Borne le compteur.
                Select Case vCompteurC
                    Case Is < 0
                        vCompteurC = 0
                        ATempo.ATime = ELTime.Arrêt
                    ' Upper bound: holding plus cannot push the counter past the period length.
                    Case Is > ATemps.APériode
                        vCompteurC = ATemps.APériode
                        ATempo.ATime = ELTime.Arrêt
                End Select
                ATempo.AValeur = vSecondes
                .ACompteur = vCompteurC
                ' The displays are refreshed inside the lock, so they show the value just stored.
                SP_Affichage_Temps()
                SP_Affichage_Début()
            End SyncLock
        End With
    End Sub

    'Traitement du click sur le chronomètre.
    Private Sub L_Temps_MouseDown(sender As Object, e As MouseEventArgs) Handles L_Temps.MouseDown
        Dim vFeuille As ClsFeuille
        vFeuille = CFeuille
        ' Clicks are ignored unless the left button is used, time remains, the period is running
        ' and no forfeit is recorded. The space bar uses the same test.
        If e.Button <> MouseButtons.Left OrElse vFeuille.ACompteur = 0 OrElse vFeuille.APhase <> EPhase.Pendant OrElse vFeuille.AForfaitMotif <> EForfait.Sans Then Exit Sub
        SyncLock ATempo
            Select Case ATempo.ATime
                Case ELTime.Arrêt
                    ' Starting sets AValeur to now, so the first tick subtracts only the time
                    ' since the click. Any other mode, including PlusMoins, is stopped.
                    ATempo.AValeur = DateTime.Now.Ticks \ 1000000
                    ATempo.ATime = ELTime.Décompter
                Case Else
                    ATempo.ATime = ELTime.Arrêt
            End Select
        End SyncLock
        SP_Affichage_Temps()
    End Sub

    Private Sub L_Temps_Paint(sender As Object, e As PaintEventArgs) Handles L_Temps.Paint
        Dim vBrushText As Brush
        ' Crimson text while stopped, green while counting down or adjusting.
        If ATempo.ATime = ELTime.Arrêt Then vBrushText = Brushes.Crimson Else vBrushText = Brushes.Green
        Dim vWidthB As Integer
        ' Elapsed part of the period as a pixel width. Example: period 2400, counter 1800,
        ' 120-pixel rectangle gives (2400 - 1800) × 120 / 2400 = 30, so the first 30 pixels are
        ' Azure and the remaining 90 are PaleTurquoise.
        vWidthB = CInt((ATemps.APériode - ATemps.ADValeur) * ATemps.ARectangle.Width / ATemps.APériode)
        Dim vRectangleH As Rectangle
        vRectangleH = ATemps.ARectangle
        vRectangleH.Width = vWidthB
        Dim vRectangleB As Rectangle
        vRectangleB = ATemps.ARectangle
        vRectangleB.X = vWidthB
        vRectangleB.Width -= vWidthB
        With e.Graphics
            .FillRectangle(Brushes.Azure, vRectangleH)
            .FillRectangle(Brushes.PaleTurquoise, vRectangleB)
            .DrawString(ATemps.ATexte, ATemps.AFont, vBrushText, ATemps.ARectangle, CFormatCenter)
        End With
    End Sub

    Private Sub B_PM_MouseDown(sender As Object, e As MouseEventArgs) Handles B_Plus.MouseDown, B_Moins.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' The button's Tag is converted to the direction passed to SP_PlusMoins_Down.
        SP_PlusMoins_Down(CInt(DirectCast(sender, Button).Tag))
    End Sub

    Private Sub B_PM_MouseUp(sender As Object, e As MouseEventArgs) Handles B_Plus.MouseUp, B_Moins.MouseUp
        If e.Button <> MouseButtons.Left Then Exit Sub
        SP_PlusMoins_Up()
    End Sub

    ''' <summary>
    ''' Key-release half of the repeat latch. For the keys listed it re-arms AFlagDown and marks the
    ''' key handled, and up, down, + and - also end a plus/minus run. Any other key leaves the latch
    ''' unchanged and is not marked handled.
    ''' </summary>
    Private Sub Me_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim vInterdit As Boolean
        Select Case e.KeyValue
            Case Keys.Up, Keys.Down, Keys.Add, Keys.Subtract
                'Fin de l'incrémentation ou de la décrémentation
                SP_PlusMoins_Up()
            Case Keys.Space, Keys.Left, Keys.Right
                'Chronomètre et possession
            Case Else
                vInterdit = True
        End Select
        If (Not AFlagDown) AndAlso (Not vInterdit) Then AFlagDown = True
        e.Handled = Not vInterdit
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts, acted on once per press. AFlagDown is cleared before acting and set back
    ''' only for keys that are not recognised, so auto-repeats of a handled key arrive with the
    ''' latch down until Me_KeyUp re-arms it. Keys are matched on msg.LParam against the WM_*
    ''' constants.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim vProcessed As Boolean
        If AFlagDown Then
            AFlagDown = False
            'Gestion des messages système pour une seule exécution quelle que soit la vitesse de répétition.
            Select Case msg.LParam
                ' Left and right write a fixed possession order to U_Possession; up/+ and down/-
                ' start a one-step plus/minus run; space toggles the clock.
                Case WM_KEYLEFT
                    'Possession de la balle.
                    U_Possession.Initialisation = {EEquipe.A, EEquipe.B}
                Case WM_KEYRIGHT
                    U_Possession.Initialisation = {EEquipe.B, EEquipe.A}
                Case WM_KEYUP, WM_ADD
                    'Compteur + 1
                    SP_PlusMoins_Down(1)
                Case WM_KEYDOWN, WM_SUBSTRACT
                    'Compteur - 1
                    SP_PlusMoins_Down(-1)
                Case WM_ESPACE
                    SP_Barre_Espace()
                Case Else
                    vProcessed = True
            End Select
            AFlagDown = vProcessed
        End If
        ' Returns True (key consumed) when the key was handled and also while the latch is down.
        ' Only unrecognised keys reach the base class.
        If Not vProcessed Then Return Not vProcessed
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    'Saisie de la possession.
    Private Sub U_Possession_ChangePossession(vEquipe() As EEquipe) Handles U_Possession.ChangePossession
        ' The control gives screen sides; the sheet keeps teams, so a swap is undone.
        CFeuille.APossession = If(AInverser <> EEquipe.A, {vEquipe(EEquipe.B), vEquipe(EEquipe.A)}, vEquipe)
    End Sub

    ''' <summary>
    ''' Single button that drives the match state. A left click computes an action code from
    ''' CFeuille: 5 edits the sheet after the match; 4 ends the match (team default, forfeit once
    ''' starters are set, or the last period); 3 closes the period and opens the next; 2 starts the
    ''' clock of a prepared period; 1 starts the match. The whole display is then recomputed.
    ''' </summary>
    Private Sub B_Début_MouseUp(sender As Object, e As MouseEventArgs) Handles B_Début.MouseUp
        Dim vVisible As Boolean
        Dim vDébutOK As Boolean
        With CFeuille
            If e.Button = MouseButtons.Left Then
                vVisible = B_Début.Visible
                ' Starting requires ADébutEnjeu to equal EDébut.OK and is never allowed from the
                ' mi-temps slot.
                vDébutOK = (.APériodes <> EPériode.MiTemps AndAlso .ADébutEnjeu = EDébut.OK)
                Dim vTodo As Integer = 0
                Dim vMaxPériode As EPériode
                vMaxPériode = If(APériode8, EPériode.Période8, EPériode.Période6)
                If .APériodes = EPériode.Après Then
                    'Edition de la feuille de match.
                    vTodo = 5
                Else
                    If .ADéfautEquipe <> EDéfaut.Sans Then
                        vTodo = 4
                    ElseIf .AForfaitMotif <> EForfait.Sans Then
                        ' A forfeit can be closed only once the start requirements are met.
                        If vDébutOK Then vTodo = 4
                    Else
                        If .APériodes = EPériode.Avant Then
                            If vDébutOK Then vTodo = 1
                        Else
                            If .APhase = EPhase.Avant Then
                                If vDébutOK Then vTodo = 2
                            Else
                                ' In any period but the last, a finished or running period leads
                                ' to the next one; in the last period the match ends.
                                If .APériodes <> vMaxPériode Then
                                    vTodo = 3
                                Else
                                    vTodo = 4
                                End If
                            End If
                        End If
                    End If
                End If
                Select Case vTodo
                    Case 1
                        'Démarrer la rencontre.
                        .APériodes = EPériode.Période1
                        ' Each new period gets a history entry and an opening ClsMarque for each
                        ' team, so the undo scan in U_CellClickLocation stops at the period
                        ' change.
                        .AListeHistoriques(.APériodes).Add(EEvèmement.Période, EEquipe.A, ELicencié.Sans, "Pendant")
                        .AEquipes(EEquipe.A).Add(New ClsMarque(.APériodes))
                        .AEquipes(EEquipe.B).Add(New ClsMarque(.APériodes))
                        .APhase = EPhase.Pendant
                        ' The period clock starts at full length.
                        .ACompteur = ATemps.APériode
                        vVisible = False
                    Case 2
                        'Commencer le temps de la période.
                        .APhase = EPhase.Pendant
                        .ACompteur = ATemps.APériode
                        vVisible = False
                    Case 3
                        'Terminer la période actuelle et démarrer la période suivante.
                        .Sauvegarde_Fin()
                        ' Advancing skips MiTemps unless the format has free throws. A free-throw
                        ' mi-temps opens directly in phase Pendant; other periods open in phase
                        ' Avant, where entries are toggled as starters.
                        .APériodes += 1
                        'La mi-temps n'est jouée qu'avec les lancers francs
                        If .APériodes = EPériode.MiTemps AndAlso ALancersFrancs = False Then .APériodes += 1
                        .AListeHistoriques(.APériodes).Add(EEvèmement.Période, EEquipe.A, ELicencié.Sans, "Pendant")
                        .AEquipes(EEquipe.A).Add(New ClsMarque(.APériodes))
                        .AEquipes(EEquipe.B).Add(New ClsMarque(.APériodes))
                        .APhase = If(.APériodes = EPériode.MiTemps AndAlso ALancersFrancs = True, EPhase.Pendant, EPhase.Avant)
                        ' A counter of 0 keeps the clock idle and makes SP_Affichage_Début show
                        ' the prompts for the next period.
                        .ACompteur = 0
                        ' The visibility chosen here is recomputed by SP_Affichage_Début further
                        ' down.
                        vVisible = (.APériodes <> EPériode.MiTemps AndAlso ALancersFrancs)
                    Case 4
                        .Sauvegarde_Fin()
                        ' The match ends only when SP_Contrôle_Fin accepts names, reports and
                        ' signatures. Otherwise the state is left unchanged so the user can try
                        ' again.
                        Select Case SP_Contrôle_Fin()
                            Case EErreur.OK
                                'Terminer la période actuelle puis terminer la rencontre.
                                .APériodes = EPériode.Après
                                .APhase = EPhase.Avant
                                .AEquipes(EEquipe.A).Add(New ClsMarque(.APériodes))
                                .AEquipes(EEquipe.B).Add(New ClsMarque(.APériodes))
                                .ACompteur = 0
                                'Gestion des éléments.
                                SP_Enabled()
                                vVisible = False
                        End Select
                    Case 5
                        ' The final sheet edit is offered only while the phase is still Avant. OK
                        ' moves the phase to Pendant, which hides the button afterwards.
                        If .APhase <> EPhase.Avant Then Exit Select
                        Dim vFFeuille As FFeuille
                        Dim vResult As DialogResult
                        vFFeuille = New FFeuille
                        vResult = vFFeuille.ShowDialog(CFeuille, EOrigine.Rencontre, CFeuille.AFormat)
                        vFFeuille.Dispose()
                        Select Case vResult
                            Case Windows.Forms.DialogResult.OK
                                .APhase = EPhase.Pendant
                                vVisible = False
                            Case Windows.Forms.DialogResult.Cancel
                                vVisible = True
                        End Select
                End Select
            ElseIf ALancersFrancs AndAlso .APériodes = EPériode.Période5 Then
                ' A non-left click during Période5 of a free-throw match goes back to the mi-temps
                ' slot in phase Pendant. Any other non-left click only asks for the button to stay
                ' visible.
                .APériodes = EPériode.MiTemps
                .APhase = EPhase.Pendant
            Else
                vVisible = True
            End If
            B_Début.Visible = vVisible
            SP_Affichage_Période()
            ' Every state change reruns the start analysis before the displays, which read its
            ' flags and colours.
            SP_Controle_Enjeu()
            'Affichage.
            SP_Affichage_Temps()
            SP_Affichage_Début()
            SP_Affichage_Equipes()
            SP_Affichage_Entraineur()
            SP_Affichage_Score()
            SP_Affichage_Anomalies()
            SP_Active()
        End With
    End Sub

#End Region

#Region " Gestion Event Grille "

    ''' <summary>
    ''' Shared by both score grids. Only time-out cells carry a ClsScore tag (set in
    ''' SP_Affichage_Score), and the row tag is the team.
    ''' </summary>
    Private Sub U_Score_A_CellClick(vMouseButtons As Boolean, vTagRow As Object, vTagCell As Object) Handles U_Score_A.CellClick, U_Score_B.CellClick
        With CFeuille
            Dim vScore As ClsScore
            vScore = vTagCell
            'Arrêt du temps.
            SyncLock ATempo
                ATempo.ATime = ELTime.Arrêt
            End SyncLock
            L_Temps.Invalidate()
            ' ACompteur and the period length are in tenths, so \ 600 gives whole minutes. The
            ' stored value is 1 + period minutes - minutes left. For example, in U11 (2400) 1500
            ' (2:30 left) gives 1 + 4 - 2 = 3, displayed as "2 '"; in U9 (1800) it gives 2, "1 '".
            ' A recorded time-out is at least 1, so it stays distinct from 0, which means none.
            ' Clicking a cell that already holds a time-out clears it.
            vScore.ATempsMort = If(vScore.ATempsMort = 0, 1 + ATemps.APériode \ 600 - .ACompteur \ 600, 0)
            'Historique
            .AListeHistoriques(.APériodes).Add(EEvèmement.TempsMort, CType(vTagRow, EEquipe), ELicencié.Sans, vScore.ATempsMort.ToString)
            SP_Affichage_Score()
        End With
    End Sub

    ''' <summary>
    ''' Shared click handler of the player and coach grids. vTagRow is the clicked ClsLicencié and
    ''' vTagCell the cell's ELAffEquipes tag. The action works on the member's cell for the current
    ''' period, or Période1 before the match. vEntraineur serves as the flag that an event must be
    ''' logged to the history.
    ''' </summary>
    Private Sub U_CellClickLocation(vButtons As DataGridViewCellMouseEventArgs, vMouseButtons As Boolean, vTagRow As Object, vTagCell As Object) Handles U_Equipe_A.CellClickLocation, U_Equipe_B.CellClickLocation, U_Entraineurs_A.CellClickLocation, U_Entraineurs_B.CellClickLocation
        Dim vEevèmement As EEvèmement
        Dim vResultat As EEnJeu
        Dim vColumns As ELAffEquipes
        Dim vEntraineur As Boolean
        Dim vFFeuille As ClsFeuille
        Dim vPériodesDispo As EPériode
        Dim vLicencié As ClsLicencié
        Dim vPériode As ClsPériode
        Dim vFaute As ClsFaute
        Dim vEquipe As ClsEquipe
        Dim vMarque As ClsMarque
        vFFeuille = CFeuille
        vPériodesDispo = vFFeuille.APériodes
        If vPériodesDispo = EPériode.Avant Then vPériodesDispo = EPériode.Période1
        vColumns = CInt(vTagCell)
        vLicencié = vTagRow
        'Préparation des données
        Dim vELicencié As ELicencié
        Dim vEEquipe As EEquipe
        vEEquipe = vLicencié.ACodeL.AEquipe
        vPériode = vLicencié.APériode(vPériodesDispo)
        vELicencié = vLicencié.ACodeL.Data
        Dim vItem As Integer
        Dim vSens As Integer
        Dim vLocation As Point
        Dim vNom As String
        Dim vTag As String = String.Empty
        vEntraineur = False
        Select Case vColumns
            Case ELAffEquipes.EnJeu
                vEevèmement = EEvèmement.EnJeu
                ' Disqualified players cannot change their entry state.
                If Not vLicencié.ADisqualifié Then
                    ' Before a period, a click only toggles the starter mark (Sans and Avant).
                    ' During play, Sans or Modifié becomes Pendant, and Avant or Pendant becomes
                    ' Modifié.
                    If vFFeuille.APhase = EPhase.Avant Then
                        Select Case vPériode.AEnjeu
                            Case EEnJeu.Sans
                                vResultat = EEnJeu.Avant
                            Case Else
                                vResultat = EEnJeu.Sans
                        End Select
                    Else
                        Select Case vPériode.AEnjeu
                            Case EEnJeu.Sans, EEnJeu.Modifié
                                vResultat = EEnJeu.Pendant
                            Case EEnJeu.Avant, EEnJeu.Pendant
                                vResultat = EEnJeu.Modifié
                        End Select
                    End If
                    vPériode.AEnjeu = vResultat
                    ' The new EEnJeu value, as an integer, is the history tag.
                    vTag = CInt(vResultat).ToString
                    vEntraineur = True
                End If
            Case ELAffEquipes.Faute
                'Arrêt du temps.
                SyncLock ATempo
                    ATempo.ATime = ELTime.Arrêt
                End SyncLock
                L_Temps.Invalidate()

                vEevèmement = EEvèmement.Faute
                vEntraineur = True
                Dim vFSaisieFaute As FSaisieFaute
                vFSaisieFaute = New FSaisieFaute
                ' After the foul dialog, the tag lists every foul of the current period. Each foul
                ' is six fields joined by '|', fouls are joined by '³', and line breaks in the
                ' reason become '~' so the tag contains no line break.
                vFSaisieFaute.ShowDialog(vLicencié)
                vFSaisieFaute.Dispose()
                'Mise à jour du tag par déclaration des fautes du licencié.
                Dim vTable As ClsTable
                vTable = New ClsTable(6)
                For Each vFaute In vLicencié.APériode(vPériodesDispo)
                    vNom = (New ClsTable(5) From {CInt(vFaute.AFPériode), CInt(vFaute.AFTypeFaute), CInt(vFaute.AFRéparation), CInt(vFaute.AFRapport), vFaute.AFMotif.Replace(SCRLF, "~"), CInt(vFaute.AFClasse)}).Join("|")
                    vTable.Add(vNom)
                Next vFaute
                vTag = vTable.Join("³")
                vTable = Nothing
            Case ELAffEquipes.Point1, ELAffEquipes.Point2
                'Scores
                vEevèmement = If(vColumns = ELAffEquipes.Point1, EEvèmement.Point1, EEvèmement.Point2)
                vItem = If(vColumns = ELAffEquipes.Point1, 1, 2)
                vEquipe = vFFeuille.AEquipes(vEEquipe)
                ' When vMouseButtons is False a point mark is added. When True, the latest
                ' matching mark of this player in the current period is removed, provided the
                ' player has at least that many points in it.
                If Not vMouseButtons Then
                    vTag = "1"
                    vEntraineur = True
                    vPériode.APoint += vItem
                    vMarque = New ClsMarque(vPériodesDispo, vLicencié, vItem)
                    vEquipe.Add(vMarque)
                ElseIf vPériode.APoint >= vItem Then
                    vTag = "0"
                    vEntraineur = False
                    ' Scans marks from newest to oldest and stops at the first mark of another
                    ' period. Example: period 3 marks [2 by n°7, 1 by n°5, 2 by n°7]; an undo of
                    ' ±2 for n°7 removes the last mark and lowers the period points by 2. With no
                    ' match, nothing is logged.
                    For vSens = vEquipe.Count - 1 To 0 Step -1
                        vMarque = vEquipe(vSens)
                        If vMarque.APériode <> vPériodesDispo Then Exit For
                        If vMarque.APoints = vItem AndAlso vMarque.ALicencié IsNot Nothing AndAlso vMarque.ALicencié.ACodeL.Data = vLicencié.ACodeL.Data Then
                            vEquipe.Remove(vMarque)
                            vPériode.APoint -= vItem
                            vEntraineur = True
                            Exit For
                        End If
                    Next vSens
                End If

            Case ELAffEquipes.Signature
                'Signature
                If CFeuille.APériodes = EPériode.Avant AndAlso vButtons.RowIndex = 0 Then
                    ' The signature dialog opens only for the first row before the match, and only
                    ' when the click falls right of ALimite, the left edge of the signature area
                    ' that SP_Grille_Signature stores while painting.
                    If vButtons.Location.X >= vLicencié.ASignature.ALimite Then
                        'Coordonnées de la cellule.
                        If vEEquipe = EEquipe.A Then
                            ' The dialog is placed at the inner edge of the team's player grid
                            ' (right edge for team A, left edge for team B), converted to screen
                            ' coordinates.
                            With AComposants(EEquipe.A).ACEquipe
                                vLocation = .Location
                                vLocation.X += .Width
                            End With
                        Else
                            vLocation = AComposants(EEquipe.B).ACEquipe.Location
                        End If
                        Dim vFSaisieSignature As FSaisieSignature
                        vFSaisieSignature = New FSaisieSignature
                        vFSaisieSignature.ShowDialog(PointToScreen(vLocation), vLicencié)
                        vFSaisieSignature.Dispose()
                    End If
                End If

            Case ELAffEquipes.lancers_francs
                'Scores
                vEevèmement = EEvèmement.Point1
                vItem = 1
                vEquipe = vFFeuille.AEquipes(vEEquipe)
                If Not vMouseButtons Then
                    vTag = "1"
                    vEntraineur = True
                    vPériode.APoint += vItem
                    vMarque = New ClsMarque(vPériodesDispo, vLicencié, vItem)
                    vEquipe.Add(vMarque)
                ElseIf vPériode.APoint >= vItem Then
                    vTag = "0"
                    vEntraineur = False
                    For vSens = vEquipe.Count - 1 To 0 Step -1
                        vMarque = vEquipe(vSens)
                        If vMarque.APériode <> vPériodesDispo Then Exit For
                        If vMarque.APoints = vItem AndAlso vMarque.ALicencié IsNot Nothing AndAlso vMarque.ALicencié.ACodeL.Data = vLicencié.ACodeL.Data Then
                            vEquipe.Remove(vMarque)
                            vPériode.APoint -= vItem
                            vEntraineur = True
                            Exit For
                        End If
                    Next vSens
                End If

        End Select
        ' The entry is filed under CFeuille.APériodes, which is Avant before the match even though
        ' the edited cell belongs to Période1.
        If vEntraineur Then vFFeuille.AListeHistoriques(vFFeuille.APériodes).Add(vEevèmement, vLicencié.ACodeL.AEquipe, vELicencié, vTag)
        SP_Controle_Enjeu()
        'Affichage.
        SP_Affichage_Temps()
        SP_Affichage_Début()
        SP_Affichage_Equipes()
        SP_Affichage_Entraineur()
        SP_Affichage_Score()
    End Sub

#End Region

#Region " Traitement "

    ''' <summary>
    ''' Clock modes: stopped, counting down from real time, or stepping by APlusMoins while a
    ''' plus/minus button or key is held.
    ''' </summary>
    Private Enum ELTime As Integer
        Arrêt = 0
        Décompter = 1
        PlusMoins = 2
    End Enum

    ''' <summary>
    ''' Clock state shared by the tick handler and the UI handlers. The tick, click, key and
    ''' plus/minus handlers lock the instance around their updates.
    ''' </summary>
    Private Class ClsTempo
        Friend ATime As ELTime
        ''' <summary>
        ''' Mode to restore when the plus/minus input is released.
        ''' </summary>
        Friend ASauve As ELTime
        ''' <summary>
        ''' Tenths added on each tick in PlusMoins mode; 0 otherwise.
        ''' </summary>
        Friend APlusMoins As Integer
        ''' <summary>
        ''' Time of the last reading, in tenths of a second from DateTime ticks; -1 until first set.
        ''' </summary>
        Friend AValeur As Long

        Friend Sub New()
            ATime = ELTime.Arrêt
            ASauve = ELTime.Arrêt
            APlusMoins = 0
            AValeur = -1
        End Sub
    End Class
    Private ATempo As ClsTempo

    ''' <summary>
    ''' The space bar toggles the chronometer with the same guard and start/stop logic as a left
    ''' click on L_Temps.
    ''' </summary>
    Private Sub SP_Barre_Espace()
        'Inversion du compteur.
        With CFeuille
            If .ACompteur = 0 OrElse .APhase <> EPhase.Pendant OrElse .AForfaitMotif <> EForfait.Sans Then Exit Sub
            SyncLock ATempo
                Select Case ATempo.ATime
                    Case ELTime.Arrêt
                        ATempo.AValeur = DateTime.Now.Ticks \ 1000000
                        ATempo.ATime = ELTime.Décompter
                    Case Else
                        ATempo.ATime = ELTime.Arrêt
                End Select
            End SyncLock
            SP_Affichage_Temps()
        End With
    End Sub

    Private Sub SP_PlusMoins_Down(vSens As Integer)
        Dim vResult As Boolean
        With CFeuille
            If .APhase = EPhase.Pendant AndAlso .AForfaitMotif = EForfait.Sans Then
                SyncLock ATempo
                    ' Ctrl with the clock stopped jumps to a bound: direction -1 sets 0, any other
                    ' direction sets the full period length.
                    If ATempo.ATime = ELTime.Arrêt AndAlso Control.ModifierKeys = Keys.Control Then
                        ATempo.ASauve = ELTime.Arrêt
                        .ACompteur = If(vSens = -1, 0, ATemps.APériode)
                        vResult = True
                    Else
                        ' Otherwise the counter moves on each tick by 1 tenth below 10 seconds, or
                        ' by 5 tenths from 10 seconds up. Example: at 2:00 (1200), holding plus
                        ' adds half a second per tick.
                        ATempo.APlusMoins = vSens * If(.ACompteur < 100, 1, 5)
                        ATempo.AValeur = DateTime.Now.Ticks \ 1000000
                        ' On release the clock resumes counting down only if it was counting down
                        ' when the press began.
                        ATempo.ASauve = If(ATempo.ATime = ELTime.Décompter, ELTime.Décompter, ELTime.Arrêt)
                        ATempo.ATime = ELTime.PlusMoins
                        vResult = False
                    End If
                End SyncLock
                If vResult Then
                    SP_Affichage_Temps()
                    SP_Affichage_Début()
                End If
            End If
        End With
    End Sub

    Private Sub SP_PlusMoins_Up()
        SyncLock ATempo
            ATempo.APlusMoins = 0
            ' Release restores the saved mode. AValeur, refreshed by every tick, makes a resumed
            ' countdown start from now.
            ATempo.ATime = ATempo.ASauve
        End SyncLock
        SP_Affichage_Temps()
        U_Possession.Focus()
    End Sub

#End Region

#Region " Affichage "

    ''' <summary>
    ''' Formats the counter into ATemps for L_Temps_Paint, colours the plus/minus buttons, and locks
    ''' the sheet and rules commands while the clock runs. A counter of 0 also forces the clock to
    ''' stop.
    ''' </summary>
    Private Sub SP_Affichage_Temps()
        'Traitement du temps
        Dim vMinutes As Integer
        Dim vRest As Integer
        Dim vDixièmes As Integer
        Dim vFormat As String

        Dim vCouleurPlus As KnownColor
        Dim vCouleurMoins As KnownColor
        With CFeuille
            Select Case .ACompteur
                Case 0
                    ATempo.ATime = ELTime.Arrêt
                    vFormat = "{0:0}:{1:0}"
                    vMinutes = 0
                    vRest = 0
                ' Under one minute the text shows seconds and tenths. Example: 555 gives '55:5'.
                Case Is < 600
                    vFormat = "{0:0}:{1:0}"
                    vMinutes = Math.DivRem(.ACompteur, 10, vRest)
                Case Else
                    vFormat = "{0:0}:{1:00}"
                    ' From one minute up, tenths are dropped and seconds are padded to two digits.
                    ' Example: 1234 tenths = 123 s, shown as '2:03'.
                    vMinutes = Math.DivRem(Math.DivRem(.ACompteur, 10, vDixièmes), 60, vRest)
            End Select
            ATemps.ATexte = String.Format(vFormat, vMinutes, vRest)
            ATemps.ADValeur = .ACompteur
            L_Temps.Invalidate()
            'Gestion boutons
            Select Case .APériodes
                ' Plus and minus are highlighted only during a running period. Each is greyed at
                ' the bound it can no longer move past: plus at full length, minus at 0.
                Case EPériode.Avant, EPériode.MiTemps, EPériode.Après
                    vCouleurPlus = CKnBackButton
                    vCouleurMoins = CKnBackButton
                Case Else
                    If .APhase = EPhase.Avant Then
                        vCouleurPlus = CKnBackButton
                        vCouleurMoins = CKnBackButton
                    Else
                        Select Case .ACompteur
                            Case 0
                                vCouleurPlus = KnownColor.PaleTurquoise
                                vCouleurMoins = CKnBackButton
                            Case ATemps.APériode
                                vCouleurPlus = CKnBackButton
                                vCouleurMoins = KnownColor.PaleTurquoise
                            Case Else
                                vCouleurPlus = KnownColor.PaleTurquoise
                                vCouleurMoins = KnownColor.PaleTurquoise
                        End Select
                    End If
            End Select
        End With
        CCouleurs.Button(B_Plus, vCouleurPlus)
        CCouleurs.Button(B_Moins, vCouleurMoins)

        Dim vActive As Boolean
        ' Dialogs that read the sheet are offered only while the clock is stopped.
        vActive = (ATempo.ATime = ELTime.Arrêt)
        U_Commande.Enabled_Feuille = vActive
        U_Commande.Enabled_Règlement = vActive
        B_Feuille.Enabled = vActive
    End Sub

    ''' <summary>
    ''' Chooses B_Début's text, colour and visibility. A team default comes first, then a forfeit,
    ''' then the normal flow, where the button shows only when the counter is 0: prompts for missing
    ''' starters and signatures, start of period, end of period, mi-temps or match, or the final
    ''' sheet edit. The colour is ADébutColor unless a state sets PaleTurquoise.
    ''' </summary>
    Private Sub SP_Affichage_Début()
        Dim vTexte As String = String.Empty
        Dim vVisible As Boolean
        vVisible = False
        Dim vCouleur As KnownColor
        With CFeuille
            vCouleur = .ADébutColor
            If .ADéfautEquipe <> EDéfaut.Sans Then
                Select Case .APériodes
                    Case EPériode.Après
                        If .APhase = EPhase.Avant Then
                            vVisible = True
                            vTexte = "Edition de la feuille de match"
                        Else
                            vVisible = False
                        End If
                    Case Else
                        vVisible = True
                        ' When both teams are in default, team A is named.
                        vTexte = "Fin de la rencontre par défaut de l'équipe " & If((.ADéfautEquipe And EDéfaut.A) = EDéfaut.A, "A", "B")
                        vCouleur = KnownColor.PaleTurquoise
                End Select
            ElseIf .AForfaitMotif <> EForfait.Sans Then
                Select Case .APériodes
                    Case EPériode.Après
                        If .APhase = EPhase.Avant Then
                            vVisible = True
                            vTexte = "Edition de la feuille de match"
                        Else
                            vVisible = False
                        End If
                    Case Else
                        vVisible = True
                        ' Under forfeit, only the non-forfeiting team's starters and coach are
                        ' asked for.
                        If .ADébutEnjeu = EDébut.OK Then
                            vTexte = "Fin de la rencontre par forfait"
                            vCouleur = KnownColor.PaleTurquoise
                        Else
                            vTexte = " mettre en jeu les 4 joueurs "
                            Dim vComplément As String
                            'joueurs
                            If (.ADébutEnjeu And If(.AForfaitEquipe = EEquipe.A, EDébut.EquipeB, EDébut.EquipeA)) = 0 Then
                                vTexte &= "de l'équipe " & If(.AForfaitEquipe = EEquipe.A, "B", "A")
                            Else
                                vTexte = String.Empty
                            End If
                            If vTexte <> String.Empty Then
                                vTexte &= " qui commencent"
                            End If
                            'Entraineur
                            vComplément = " faire signer "
                            If (.ADébutEnjeu And If(.AForfaitEquipe = EEquipe.A, EDébut.EntraineurB, EDébut.EntraineurA)) = 0 Then
                                vComplément &= "l'entraineur " & If(.AForfaitEquipe = EEquipe.A, "B", "A")
                            Else
                                vComplément = String.Empty
                            End If
                            ' Example: team A forfeited and neither team B's starters nor its
                            ' coach are in gives 'Veuillez mettre en jeu les 4 joueurs de l'équipe
                            ' B qui commencent et faire signer l'entraineur B'.
                            vTexte = "Veuillez" & vTexte & If(vTexte = String.Empty, String.Empty, If(vComplément = String.Empty, String.Empty, " et")) & vComplément
                        End If
                End Select
            Else
                Select Case .ACompteur
                    Case 0
                        ATempo.ATime = ELTime.Arrêt
                        Select Case .APériodes
                            Case EPériode.Avant
                                Select Case .APhase
                                    Case EPhase.Avant
                                        vVisible = True
                                        If .ADébutEnjeu = EDébut.OK Then
                                            vTexte = "Démarrer la période"
                                        Else
                                            Dim vEquipe As String
                                            Dim vEntraineur As String
                                            'joueurs
                                            vEquipe = " mettre en jeu les 4 joueurs "
                                            If (.ADébutEnjeu And (EDébut.EquipeA Or EDébut.EquipeB)) = 0 Then
                                                vEquipe &= "par équipes"
                                            ElseIf (.ADébutEnjeu And EDébut.EquipeA) = 0 Then
                                                vEquipe &= "de l'équipe A"
                                            ElseIf (.ADébutEnjeu And EDébut.EquipeB) = 0 Then
                                                vEquipe &= "de l'équipe B"
                                            Else
                                                vEquipe = String.Empty
                                            End If
                                            If vEquipe <> String.Empty Then
                                                vEquipe &= " qui commencent"
                                            End If
                                            'Entraineur
                                            vEntraineur = " faire signer "
                                            If (.ADébutEnjeu And (EDébut.EntraineurA Or EDébut.EntraineurB)) = 0 Then
                                                vEntraineur &= "les entraineurs"
                                            ElseIf (.ADébutEnjeu And EDébut.EntraineurA) = 0 Then
                                                vEntraineur &= "l'entraineur A"
                                            ElseIf (.ADébutEnjeu And EDébut.EntraineurB) = 0 Then
                                                vEntraineur &= "l'entraineur B"
                                            Else
                                                vEntraineur = String.Empty
                                            End If
                                            ' Each part is empty once its flags are set, and ' et'
                                            ' joins them only when both remain. Example: team A's
                                            ' starters missing and both coaches signed gives
                                            ' 'Veuillez mettre en jeu les 4 joueurs de l'équipe A
                                            ' qui commencent'.
                                            vTexte = "Veuillez" & vEquipe & If(vEquipe = String.Empty, String.Empty, If(vEntraineur = String.Empty, String.Empty, " et")) & vEntraineur
                                        End If
                                    Case Else
                                        vVisible = False
                                End Select
                            Case EPériode.Après
                                Select Case .APhase
                                    Case EPhase.Avant
                                        vVisible = True
                                        vTexte = "Edition de la feuille de match"
                                    Case Else
                                        vVisible = False
                                End Select
                            Case Else
                                vVisible = True
                                Select Case .APhase
                                    Case EPhase.Avant
                                        If .ADébutEnjeu = EDébut.OK Then
                                            vTexte = "Démarrer la période suivante"
                                        Else
                                            ' Between periods, coaches are not asked for again.
                                            ' Once team A's starters are set, the prompt names
                                            ' team B.
                                            If (.ADébutEnjeu And (EDébut.EquipeA Or EDébut.EquipeB)) = 0 Then
                                                vTexte = "par équipes"
                                            ElseIf (.ADébutEnjeu And EDébut.EquipeA) = 0 Then
                                                vTexte = "de l'équipe A"
                                            Else
                                                vTexte = "de l'équipe B"
                                            End If
                                            vTexte = "Veuillez mettre en jeu les 4 joueurs " & vTexte & " pour la prochaine période"
                                        End If
                                    Case Else
                                        ' End-of-period wording depends on the format: the mid
                                        ' point is after Période4 with 8 periods and after
                                        ' Période3 with 6, and the last period ends the match. A
                                        ' mi-temps without free throws leaves the text empty.
                                        If APériode8 Then
                                            Select Case .APériodes
                                                Case EPériode.Période4
                                                    vTexte = "Fin de la période - Mi-temps"
                                                    If ALancersFrancs Then vTexte &= " - Lancers francs"
                                                Case EPériode.MiTemps
                                                    If ALancersFrancs Then vTexte = "Fin des lancers francs ?"
                                                Case EPériode.Période8
                                                    vTexte = "Fin de la rencontre"
                                                Case Else
                                                    vTexte = "Fin de la période"
                                            End Select
                                        Else
                                            Select Case .APériodes
                                                Case EPériode.Période3
                                                    vTexte = "Fin de la période - Mi-temps"
                                                Case EPériode.Période6
                                                    vTexte = "Fin de la rencontre"
                                                Case Else
                                                    vTexte = "Fin de la période"
                                            End Select
                                        End If
                                        vCouleur = KnownColor.PaleTurquoise
                                End Select
                        End Select
                    Case Else
                        vVisible = False
                End Select
            End If
            B_Début.Visible = vVisible
            ' Transparent is never used on the button; it is replaced by PaleTurquoise.
            If vVisible Then CCouleurs.Button(B_Début, vTexte, If(vCouleur = KnownColor.Transparent, KnownColor.PaleTurquoise, vCouleur))
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds both player grids, one row per player sorted by shirt number: name, number, one
    ''' cell per period, fouls, points and the ±1/±2 input cells. The cell tags drive
    ''' U_CellClickLocation, and the number and order of cells must match the columns built in
    ''' SP_Grille_Initialisation.
    ''' </summary>
    Private Sub SP_Affichage_Equipes()
        Dim vAffichage As ClsListeRow
        Dim vRow As ClsRow
        Dim vDisqualifié As Boolean
        Dim vLicencié As ClsLicencié
        Dim vPériodes As EPériode
        Dim vPériodes1 As EPériode
        Dim vPériode As ClsPériode
        Dim vEnJeu As EEnJeu
        Dim vObject As Object
        Dim vValue As String
        Dim vBack As KnownColor
        Dim vPoints As Integer
        Dim vFautes As Integer
        Dim vEnJeuJ As Boolean
        Dim vFauteJ As Boolean
        Dim vSimple As Boolean
        With CFeuille
            Dim vListeLicenciés As ClsListeLicenciés
            vListeLicenciés = .ALicenciés
            vPériodes1 = .APériodes
            For vEquipe As EEquipe = EEquipe.A To EEquipe.B
                'Remplissage des joueurs
                vAffichage = New ClsListeRow(10)
                For Each vLicencié In vListeLicenciés.Listes(CELicencié.ACodeJoueurs(vEquipe))
                    vRow = vAffichage.AddNewRow(21, vLicencié)
                    'Insertion des valeurs en cellules fixes.
                    vRow.Add(vLicencié.ANomPrénom, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                    vRow.Add(vLicencié.ANuméro, vLicencié.Maillot)
                    vRow.Add(0)
                    vPoints = 0
                    vFautes = 0
                    vEnJeuJ = False
                    vFauteJ = False
                    ' Periods are added in the order APériode.Values returns them. Avant and Après
                    ' are skipped, and so are Période7 onwards in the 6-period format.
                    For Each vPériode In vLicencié.APériode.Values
                        'Insertion des valeurs en cellules mobiles.
                        vPériodes = vPériode.APériode
                        Select Case vPériodes
                            Case EPériode.Avant, EPériode.Après
                                Continue For
                            Case Else
                                If Not APériode8 AndAlso vPériodes >= EPériode.Période7 Then Continue For
                                'Scores
                                If vPériodes <> EPériode.MiTemps Then vPoints += vPériode.APoint
                                ' The foul total counts every period shown, mi-temps included,
                                ' while the point total leaves the mi-temps out.
                                vFautes += vPériode.Count

                                'Entrés en jeu
                                Select Case vPériode.AEnjeu
                                    ' Entry markers: '¤¹' for a starter, '¤²' for an entry during
                                    ' play, '¤³' for a cancelled entry; SP_Grille_EnJeu paints
                                    ' them as a cross, an upright cross and a disc. Without an
                                    ' entry, the mi-temps cell shows its free-throw points, and
                                    ' other periods show a dash only when the cell has no colour.
                                    Case EEnJeu.Avant
                                        vValue = "¤¹"
                                    Case EEnJeu.Pendant
                                        vValue = "¤²"
                                    Case EEnJeu.Modifié
                                        vValue = "¤³"
                                    Case Else
                                        If vPériodes = EPériode.MiTemps Then
                                            vValue = If(vPériode.APoint = 0, "-", vPériode.APoint.ToString)
                                        Else
                                            vValue = If(vPériode.AEnjeuColor = KnownColor.Transparent, "-", String.Empty)
                                        End If
                                End Select
                                'Fond
                                Select Case vPériodes
                                    ' In Période3, Période5 and Période7, a cell with no start
                                    ' category applied (Transparent or PaleTurquoise) gets a red
                                    ' background.
                                    Case EPériode.Période3, EPériode.Période5, EPériode.Période7
                                        Select Case vPériode.AEnjeuColor
                                            Case KnownColor.Transparent, KnownColor.PaleTurquoise
                                                vBack = KnownColor.Red
                                            Case Else
                                                vBack = KnownColor.Transparent
                                        End Select
                                    Case Else
                                        vBack = KnownColor.Transparent
                                End Select
                                'Tag : seule la période en cours est sélectionnable.
                                If vPériodes = If(vPériodes1 = EPériode.Avant, EPériode.Période1, vPériodes1) Then
                                    ' Only the current period's cell is clickable, and only when
                                    ' it has a colour. This cell also decides the highlights of
                                    ' the points and fouls cells.
                                    vEnJeuJ = (vPériode.APoint <> 0 AndAlso vPériodes <> EPériode.MiTemps)
                                    vFauteJ = (vPériode.Count <> 0)
                                    vObject = If(vPériodes = EPériode.MiTemps, ELAffEquipes.Sans, If(vPériode.AEnjeuColor = KnownColor.Transparent, ELAffEquipes.Sans, ELAffEquipes.EnJeu))
                                Else
                                    vObject = Nothing
                                End If
                                ' The mi-temps cell exists only with free throws. Separators
                                ' follow Période3 (6 periods), or Période4 and the free-throw slot
                                ' (8 periods), matching the grid columns.
                                If vPériodes <> EPériode.MiTemps OrElse (vPériodes = EPériode.MiTemps AndAlso ALancersFrancs) Then vRow.Add(vValue, vPériode.AEnjeuColor, vBack, vObject)
                        End Select
                        If (Not APériode8 AndAlso vPériodes = EPériode.Période3) OrElse (APériode8 AndAlso (vPériodes = EPériode.Période4 OrElse (vPériodes = EPériode.MiTemps AndAlso ALancersFrancs))) Then vRow.Add(0)
                    Next vPériode
                    vRow.Add(0)
                    'Fautes
                    Select Case vPériodes1
                        Case EPériode.Avant, EPériode.Après
                            vSimple = True
                        Case Else
                            ' Fouls are plain text outside a running period, under forfeit and at
                            ' a free-throw mi-temps; the count then caps at 5.
                            vSimple = (.AForfaitMotif <> EForfait.Sans OrElse .APhase = EPhase.Avant OrElse (vPériodes1 = EPériode.MiTemps AndAlso ALancersFrancs))
                    End Select
                    If vSimple Then
                        vRow.Add(If(vFautes = 0, "-", Math.Min(5, vFautes).ToString), KnownColor.Transparent)
                    Else
                        ' During play the count caps at 6 and the cell becomes clickable. It turns
                        ' OrangeRed when the player is out (flagged or 5 fouls), and gets a red
                        ' background when a foul was given this period.
                        vDisqualifié = (vLicencié.ADisqualifié OrElse vFautes >= 5)
                        vRow.Add(If(vFautes = 0, String.Empty, Math.Min(6, vFautes).ToString), If(vDisqualifié, KnownColor.OrangeRed, If(.APhase = EPhase.Pendant, KnownColor.PaleTurquoise, KnownColor.Transparent)), If(vFauteJ AndAlso Not vDisqualifié, KnownColor.Red, KnownColor.Transparent), ELAffEquipes.Faute)
                    End If
                    vRow.Add(0)
                    'Saisie des points
                    vRow.Add(If(vPoints = 0, "-", vPoints.ToString("#")), If(vEnJeuJ, KnownColor.Lavender, KnownColor.Transparent))
                    vEnJeu = vLicencié.APériode(vPériodes1).AEnjeu
                    ' ±1 and ±2 are offered only in a running period to a player whose current
                    ' entry is Avant or Pendant, and never to disqualified players or under
                    ' forfeit. At a free-throw mi-temps only ±1 is offered, tagged as a free
                    ' throw.
                    If (vPériodes1 <> EPériode.MiTemps AndAlso (.APhase <> EPhase.Pendant OrElse vEnJeu = EEnJeu.Sans OrElse vEnJeu = EEnJeu.Modifié)) OrElse (vLicencié.ADisqualifié OrElse .AForfaitMotif <> EForfait.Sans) Then
                        vRow.Add("-")
                        vRow.Add("-")
                    ElseIf (vPériodes1 = EPériode.MiTemps AndAlso ALancersFrancs) Then
                        vRow.Add("±1", KnownColor.PaleTurquoise, ELAffEquipes.lancers_francs)
                        vRow.Add("-")
                    Else
                        vRow.Add("±1", KnownColor.PaleTurquoise, ELAffEquipes.Point1)
                        vRow.Add("±2", KnownColor.PaleTurquoise, ELAffEquipes.Point2)
                    End If

                    vRow.Add(0)
                    vRow.Add(vLicencié.ANuméro, vLicencié.Maillot)
                Next vLicencié
                ' Rows are sorted on column 1, the shirt number.
                vAffichage.Sort(0, vAffichage.Count, New ClsTriColumns(New Integer() {1}))
                AComposants(vEquipe).ACEquipe.Ecran_Affichage(vAffichage, 0, 0, EAffichage.Début)
            Next vEquipe
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the coach grids: one row per coach code present, with the main coach's name marked
    ''' for SP_Grille_Signature and foul entries counted over all periods.
    ''' </summary>
    Private Sub SP_Affichage_Entraineur()
        Dim vAffichage As ClsListeRow
        Dim vRow As ClsRow
        Dim vPériodes As EPériode
        Dim vPériodesP As EPériode
        Dim vFautesPériode As ClsPériode
        Dim vValue As String
        Dim vPeutSaisir As Boolean
        Dim vFautes As Integer
        Dim vSaisie As Integer
        Dim vObject As Object
        Dim vFaute As Boolean
        Dim vClsFaute As ClsFaute
        With CFeuille
            Dim vListeLicenciés As ClsListeLicenciés
            vListeLicenciés = .ALicenciés
            Dim vLicencié As ClsLicencié
            vLicencié = Nothing
            Dim vComposant As ClsComposant
            Dim vEntraineur As UEcran
            vPériodesP = If(APériode8, EPériode.Période8, EPériode.Période6)
            For vEquipe As EEquipe = EEquipe.A To EEquipe.B
                vComposant = AComposants(vEquipe)
                vEntraineur = vComposant.ACEntraineur
                vAffichage = New ClsListeRow(2)
                For Each vCode As ELicencié In CELicencié.ACodeEntraineurs(vEquipe)
                    If Not vListeLicenciés.TryGetValue(vCode, vLicencié) Then Continue For
                    vRow = vAffichage.AddNewRow(3, vLicencié)
                    If vLicencié.ACodeL.AIndex <> 1 Then
                        vValue = "Entraineur adjoint : "
                    Else
                        vValue = "Entraineur : "
                        ' The main coach's name gets a prefix read by SP_Grille_Signature: '¤' for
                        ' team A or '¹' for team B, then '²' when this team has forfeited, which
                        ' removes the signature highlight. Its ClsSignature is also stored in
                        ' ASignature for that painter.
                        If .AForfaitMotif = EForfait.Sans OrElse .AForfaitEquipe <> vEquipe Then
                            vValue = If(vEquipe = EEquipe.A, "¤¤", "¹¹") & vValue
                        ElseIf .AForfaitMotif <> EForfait.Sans AndAlso .AForfaitEquipe = vEquipe Then
                            vValue = If(vEquipe = EEquipe.A, "¤²", "¹²") & vValue
                        End If
                        'Signature
                        ASignature(vEquipe) = vLicencié.ASignature
                    End If
                    vValue &= vLicencié.ANomPrénom

                    ' Signature clicks are tagged only before the match, and not for a forfeiting
                    ' team.
                    vObject = If(.APériodes = EPériode.Avant AndAlso vLicencié.ACodeL.AIndex = 1 AndAlso (.AForfaitMotif = EForfait.Sans OrElse .AForfaitEquipe <> vEquipe), ELAffEquipes.Signature, ELAffEquipes.Sans)
                    vRow.Add(vValue, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft, vObject)
                    vRow.Add(0)
                    vFautes = 0
                    vSaisie = 0
                    For vPériodes = EPériode.Période1 To vPériodesP
                        vFautesPériode = vLicencié.APériode(vPériodes)
                        vSaisie += vFautesPériode.Count
                        If vPériodes = .APériodes Then vFaute = (vFautesPériode.Count <> 0)
                        For Each vClsFaute In vFautesPériode
                            ' A coach technical foul adds one; a disqualifying or fight foul sets
                            ' the count to 2.
                            Select Case vClsFaute.AFTypeFaute
                                Case EFaute.Technique_Coach
                                    vFautes += 1
                                Case EFaute.Disqualifiante_Coach, EFaute.Bagarre_Coach
                                    vFautes = 2
                            End Select
                        Next vClsFaute
                    Next vPériodes
                    If .APériodes = EPériode.Avant OrElse .APériodes = EPériode.Après OrElse .AForfaitMotif <> EForfait.Sans OrElse .APhase = EPhase.Avant OrElse (.APériodes = EPériode.MiTemps AndAlso ALancersFrancs) Then
                        vRow.Add(If(vSaisie = 0, "-", Math.Min(3, vSaisie).ToString), KnownColor.Transparent)
                    Else
                        ' The cell turns OrangeRed once the coach has 2 counted fouls or 3 entries
                        ' of any kind. The count shown caps at 3.
                        vPeutSaisir = (vFautes >= 2 OrElse vSaisie >= 3)
                        vRow.Add(If(vSaisie = 0, String.Empty, Math.Min(3, vSaisie).ToString), If(vPeutSaisir, KnownColor.OrangeRed, If(.APhase = EPhase.Pendant, KnownColor.PaleTurquoise, KnownColor.Transparent)), If(vFaute AndAlso Not vPeutSaisir, KnownColor.Red, KnownColor.Transparent), ELAffEquipes.Faute)
                    End If
                Next vCode
                ' Re-anchored under the player grid on every refresh, overlapping it by 2 pixels.
                vEntraineur.Top = vComposant.ACEquipe.Bottom - 2
                vEntraineur.Ecran_Affichage(vAffichage, 0, 0, EAffichage.Début)
            Next vEquipe
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the score grids. For each team, rows for points, team fouls and time-outs per
    ''' period are recomputed from the players' cells and written back into the team's ClsScore,
    ''' then the total label is set.
    ''' </summary>
    Private Sub SP_Affichage_Score()
        Dim vTitre As String()
        vTitre = {"Score", "Fautes d'équipe", "Temps mort"}

        Dim vAffichage As ClsListeRow
        Dim vRow As ClsRow
        Dim vPeutModifier As Boolean
        Dim vTexte As String
        Dim vScores As ClsListeScore
        Dim vScore As ClsScore
        Dim vPériode As ClsPériode
        Dim vScoreAutre As ClsScore
        Dim vETitre As ELAffScore
        Dim vPériodes As EPériode
        Dim vDébutJ As EPériode
        Dim vFinJ As EPériode
        Dim vLicencié As ClsLicencié
        With CFeuille
            Dim vPériodesA As EPériode
            vPériodesA = If(APériode8, EPériode.Période8, EPériode.Période6)
            For vEquipe As EEquipe = EEquipe.A To EEquipe.B
                Dim vPoints As Integer = 0
                vScores = .AEquipes(vEquipe).AScores
                'Affichage du score
                vAffichage = New ClsListeRow(3)
                For vETitre = ELAffScore.Points To ELAffScore.TempsMort
                    vRow = vAffichage.AddNewRow(12, vEquipe)
                    vRow.Add(vTitre(vETitre), KnownColor.Control)
                    vRow.Add(0)
                    'Insertion des périodes
                    For vPériodes = EPériode.Période1 To vPériodesA
                        ' The mi-temps column exists only with free throws.
                        If vPériodes = EPériode.MiTemps AndAlso ALancersFrancs = False Then Continue For
                        vScore = vScores(vPériodes)
                        Dim vPointsP As Integer = 0
                        Dim vFautesP As Integer = 0

                        ' Period totals are summed from the players on each refresh, not read from
                        ' stored scores.
                        For Each vLicencié In .ALicenciés.Listes(CELicencié.ACodeJoueurs(vEquipe))
                            vPériode = vLicencié.APériode(vPériodes)
                            vPointsP += vPériode.APoint
                            vFautesP += vPériode.Count
                        Next vLicencié

                        Select Case vETitre
                            Case ELAffScore.Points
                                ' Mi-temps free-throw points show in their column but stay out of
                                ' the team total.
                                If vPériodes <> EPériode.MiTemps Then vPoints += vPointsP
                                vScore.APoint = vPointsP
                                vRow.Add(If(vPointsP = 0, "-", vPointsP.ToString("#")))
                            Case ELAffScore.Fautes
                                vFautesP = Math.Min(vFautesP, 5)
                                vScore.AFaute = vFautesP
                                ' Team fouls cap at 5 and turn OrangeRed in the current period
                                ' once they reach 5.
                                vRow.Add(If(vFautesP = 0, "-", vFautesP.ToString("#")), If(vPériodes = .APériodes AndAlso vFautesP > 4, KnownColor.OrangeRed, KnownColor.Transparent))

                            Case Else
                                ' No time-out input before the match, under forfeit or during free
                                ' throws.
                                If .APériodes = EPériode.Avant OrElse .AForfaitMotif <> EForfait.Sans OrElse (.APériodes = EPériode.MiTemps AndAlso ALancersFrancs) Then
                                    vRow.Add("-")
                                Else
                                    vTexte = If(vScore.ATempsMort = 0, String.Empty, (vScore.ATempsMort - 1).ToString & " '")
                                    'Un seul temps mort par groupe de périodes, sauf s'il n'en existe pas d'autre.
                                    If .APériodes <> EPériode.Après AndAlso .APhase = EPhase.Pendant AndAlso vPériodes = .APériodes Then
                                        ' A time-out cell is clickable, shown PaleTurquoise with
                                        ' its ClsScore as tag, only in the current running period.
                                        ' It is clickable only while no other period of the same
                                        ' half (periods 1-4 and 5-8 with 8 periods, 1-3 and 4-6
                                        ' with 6) holds a time-out. When vPeutModifier ends True
                                        ' the cell is plain text.
                                        vPeutModifier = False
                                        ' Example: 8 periods with Période6 running checks Période5
                                        ' to Période8; 6 periods with Période2 running checks
                                        ' Période1 to Période3.
                                        Select Case .APériodes
                                            Case Is < If(APériode8, EPériode.Période5, EPériode.Période4)
                                                vDébutJ = EPériode.Période1
                                                vFinJ = If(APériode8, EPériode.Période4, EPériode.Période3)
                                            Case Else
                                                vDébutJ = If(APériode8, EPériode.Période5, EPériode.Période4)
                                                vFinJ = If(APériode8, EPériode.Période8, EPériode.Période6)
                                        End Select
                                        For vPériodes1 As EPériode = vDébutJ To vFinJ
                                            vScoreAutre = vScores(vPériodes1)
                                            If vScore IsNot vScoreAutre AndAlso vScoreAutre.ATempsMort <> 0 Then
                                                vPeutModifier = True
                                                Exit For
                                            End If
                                        Next vPériodes1
                                    Else
                                        vPeutModifier = True
                                    End If
                                    If vPeutModifier Then
                                        vRow.Add(If(vScore.ATempsMort = 0, "-", vTexte))
                                    Else
                                        vRow.Add(vTexte, KnownColor.PaleTurquoise, vScore)
                                    End If
                                End If
                        End Select
                        If (Not APériode8 AndAlso vPériodes = EPériode.Période3) OrElse (APériode8 AndAlso (vPériodes = EPériode.Période4 OrElse (vPériodes = EPériode.MiTemps AndAlso ALancersFrancs))) Then vRow.Add(0)
                    Next vPériodes
                Next vETitre
                With AComposants(vEquipe)
                    .ACScore.Ecran_Affichage(vAffichage, 0, 0, EAffichage.Début)
                    ' The total label excludes mi-temps points.
                    .ACPoint.Text = vPoints.ToString
                End With
            Next vEquipe
        End With
    End Sub

    ''' <summary>
    ''' Shows an anomaly button green, with ' en cours' added, once something is recorded: a forfeit
    ''' motive for Forfait, text in AAnomalie for the others. The loop steps through every EAnomalie
    ''' value from Réserves to Forfait.
    ''' </summary>
    Private Sub SP_Affichage_Anomalies()
        With CFeuille
            Dim vEnable As Boolean
            Dim vAnomalie As EAnomalie
            For vAnomalie = EAnomalie.Réserves To EAnomalie.Forfait
                vEnable = If(vAnomalie = EAnomalie.Forfait, .AForfaitMotif = EForfait.Sans, String.IsNullOrEmpty(.AAnomalie(vAnomalie)))
                U_Anomalies.Texte_BackColor(vAnomalie, vAnomalie.ToString & If(vEnable, String.Empty, SCRLF & " en cours"), If(vEnable, CKnBackButton, KnownColor.LightGreen))
            Next vAnomalie
        End With
    End Sub

#End Region

#Region " Gestion de la saisie de fin de match "

    ''' <summary>
    ''' Result of SP_Contrôle_Fin; anything other than OK keeps the match open.
    ''' </summary>
    Private Enum EErreur As Integer
        OK = 0
        Nom_Prénom = 1
        Rapport = 2
        Signature = 3
    End Enum

    ''' <summary>
    ''' End-of-match checks, each run only if the previous one passed. Every member needs a last
    ''' name, first name and licence; fouls that need a report are listed for confirmation; then
    ''' final signatures are collected. On success, the 'Après' history receives every member's
    ''' fouls in the same tag format as U_CellClickLocation.
    ''' </summary>
    Private Function SP_Contrôle_Fin() As EErreur
        With CFeuille
            Dim vListeLicenciés As ClsListeLicenciés
            vListeLicenciés = .ALicenciés
            '1) Contrôle que toutes les cases sont complétées
            Dim vLicencié As ClsLicencié
            Dim vFaute As ClsFaute
            Dim vFTMessage As String
            vFTMessage = "vous devez completer le nom ou le prénom" & SCRLF &
                         "ou le numéro de licence dans les paramêtres" & SCRLF &
                         "de l'avant match pour :"
            Dim vErreur As EErreur
            vErreur = EErreur.OK
            For Each vLicencié In vListeLicenciés.Values
                If String.IsNullOrEmpty(vLicencié.ANom) OrElse String.IsNullOrEmpty(vLicencié.APrénom) OrElse String.IsNullOrEmpty(vLicencié.ALicence) Then
                    vFTMessage &= SCRLF
                    Select Case vLicencié.ACodeL.AFonction
                        Case EFonctions.Joueur
                            vFTMessage &= "- Le joueur de l'équipe " & vLicencié.ACodeL.AEquipe.ToString & " numéro " & vLicencié.Maillot
                        Case EFonctions.Entraineur
                            vFTMessage &= "- L'entraineur" & If(vLicencié.ACodeL.AIndex = 1, String.Empty, " adjoint") & " de l'équipe " & vLicencié.ACodeL.AEquipe.ToString
                        Case Else
                            vFTMessage &= "- " & CELicencié.ETexte(vLicencié.ACodeL.Data, 1)
                    End Select
                    vErreur = EErreur.Nom_Prénom
                End If
            Next vLicencié
            ' All incomplete members are listed in a single warning.
            If vErreur = EErreur.Nom_Prénom Then
                Dim vFAvertissement As FAvertissement
                vFAvertissement = New FAvertissement
                vFAvertissement.ShowDialog(False, vFTMessage, HorizontalAlignment.Left)
                vFAvertissement.Dispose()
            End If
            '2) Affichage du rapport
            If vErreur = EErreur.OK Then
                'Les fautes nécessitant un rapport.
                Dim vFaultes As List(Of Tuple(Of ClsLicencié, ClsFaute))
                vFaultes = New List(Of Tuple(Of ClsLicencié, ClsFaute))
                For Each vLicencié In vListeLicenciés.Values
                    For vPériodes As EPériode = EPériode.Période1 To EPériode.Période8
                        For Each vFaute In vLicencié.APériode(vPériodes)
                            Select Case vFaute.AFTypeFaute
                                ' Unsportsmanlike, technical, disqualifying and fight fouls of
                                ' players and coaches need a report; personal fouls do not.
                                Case EFaute.Antisportive, EFaute.Technique_Joueur, EFaute.Disqualifiante_Joueur, EFaute.Bagarre_Joueur, EFaute.Technique_Coach, EFaute.Disqualifiante_Coach, EFaute.Bagarre_Coach
                                    vFaultes.Add(New Tuple(Of ClsLicencié, ClsFaute)(vLicencié, vFaute))
                            End Select
                        Next vFaute
                    Next vPériodes
                Next vLicencié
                'L'utilisateur doit avoir déclaré ou annulé le rapport.
                If vFaultes.Count <> 0 Then
                    Dim vFListeRapport As FListeRapport
                    Dim vResult As DialogResult
                    vFListeRapport = New FListeRapport
                    vResult = vFListeRapport.ShowDialog(vFaultes)
                    vFListeRapport.Dispose()
                    ' A result other than OK or Cancel leaves vErreur at OK.
                    Select Case vResult
                        Case Windows.Forms.DialogResult.OK
                            vErreur = EErreur.OK
                        Case Windows.Forms.DialogResult.Cancel
                            vErreur = EErreur.Rapport
                    End Select
                End If
            End If
            '3) Affichage de la saisie des signatures.
            If vErreur = EErreur.OK Then
                Dim vFSaisieSignatureFin As FSaisieSignatureFin
                Dim vResultat As DialogResult
                vFSaisieSignatureFin = New FSaisieSignatureFin
                vResultat = vFSaisieSignatureFin.ShowDialog()
                vFSaisieSignatureFin.Dispose()
                'Résultat
                Select Case vResultat
                    Case Windows.Forms.DialogResult.OK
                        vErreur = EErreur.OK
                    Case Windows.Forms.DialogResult.Cancel
                        vErreur = EErreur.Signature
                End Select
            End If
            '4) Action du résultat
            SP_Active()
            ' The final history is written only when every step succeeded. B_Début then moves the
            ' match to Après.
            If vErreur = EErreur.OK Then
                'Initialisation de l'état de fin de match
                .AListeHistoriques(EPériode.Après).Add(EEvèmement.Période, EEquipe.A, ELicencié.Sans, "Après")
                For Each vLicencié In vListeLicenciés.Values
                    Dim vTable As ClsTable
                    Dim vTag As String
                    Dim vTagTotal As String
                    vTable = New ClsTable(6)
                    For vPériodes As EPériode = EPériode.Période1 To EPériode.Période8
                        For Each vFaute In vLicencié.APériode(vPériodes)
                            vTag = (New ClsTable(5) From {CInt(vFaute.AFPériode), CInt(vFaute.AFTypeFaute), CInt(vFaute.AFRéparation), CInt(vFaute.AFRapport), vFaute.AFMotif.Replace(SCRLF, "~"), CInt(vFaute.AFClasse)}).Join("|")
                            vTable.Add(vTag)
                        Next vFaute
                    Next vPériodes
                    If vTable.Count <> 0 Then
                        vTagTotal = vTable.Join("³")
                        .AListeHistoriques(EPériode.Après).Add(EEvèmement.Faute, vLicencié.ACodeL.AEquipe, vLicencié.ACodeL.Data, vTagTotal)
                    End If
                    vTable = Nothing
                Next vLicencié
            End If
            Return vErreur
        End With
    End Function

    ''' <summary>
    ''' Locks the match inputs once the match is over. The coach grids and the sheet, return and
    ''' start buttons are not changed here.
    ''' </summary>
    Private Sub SP_Enabled()
        L_Inversion_A.Enabled = False
        L_Inversion_B.Enabled = False
        U_Score_A.Enabled = False
        U_Score_B.Enabled = False
        U_Equipe_A.Enabled = False
        U_Equipe_B.Enabled = False
        U_Anomalies.Enabled = False
        U_Possession.Enabled = False
        L_Points_B.Enabled = False
        L_Points_A.Enabled = False
        L_Temps.Enabled = False
        B_Plus.Enabled = False
        B_Moins.Enabled = False
    End Sub

#End Region

#Region " Gestion de la grille lors du CellPainting "

    ''' <summary>
    ''' Cell painter for the player grids. It handles only string cells containing '¤': it fills the
    ''' background, draws the right and bottom grid lines itself, then draws a symbol in an 11-pixel
    ''' square centred in the cell. Handled stops the grid's default text drawing.
    ''' </summary>
    Private Sub SP_Grille_EnJeu(ByRef vPaintingEventArgs As DataGridViewCellPaintingEventArgs, ByRef vPenGris As Pen)
        With vPaintingEventArgs
            If .Value Is Nothing OrElse .Value.GetType IsNot GetType(String) Then Exit Sub
            Dim vTexte As String
            vTexte = CStr(.Value)
            If vTexte.Contains("¤") = False Then Exit Sub
            Dim vCellStyle As DataGridViewCellStyle
            Dim vBrushBack As Brush
            Dim vBrushFore As Brush
            Dim vPenWhite As Pen
            vCellStyle = .CellStyle
            vBrushBack = New SolidBrush(vCellStyle.BackColor)
            vBrushFore = New SolidBrush(vCellStyle.ForeColor)
            vPenWhite = New Pen(vCellStyle.ForeColor, 2)
            vCellStyle = Nothing
            Dim vSize As Integer
            Dim vBounds As Rectangle
            Dim vRectangle As Rectangle
            vSize = 11
            vBounds = .CellBounds
            ' Example: a 31×30 cell at (100, 50) gives a square at (100 - 1 + 10, 50 + 9) = (109,
            ' 59).
            vRectangle = New Rectangle(vBounds.Left - 1 + (vBounds.Width - vSize) \ 2, vBounds.Top + (vBounds.Height - vSize) \ 2, vSize, vSize)
            With .Graphics
                .FillRectangle(vBrushBack, vBounds)
                'bord droit ou bas
                .DrawLine(vPenGris, vBounds.Left, vBounds.Bottom - 1, vBounds.Right - 1, vBounds.Bottom - 1)
                .DrawLine(vPenGris, vBounds.Right - 1, vBounds.Top, vBounds.Right - 1, vBounds.Bottom)
                'Position croix
                If vTexte.Contains("¹") Then
                    'Croix
                    .DrawLine(vPenWhite, vRectangle.Left, vRectangle.Bottom, vRectangle.Right, vRectangle.Top)
                    .DrawLine(vPenWhite, vRectangle.Left, vRectangle.Top, vRectangle.Right, vRectangle.Bottom)
                ElseIf vTexte.Contains("²") Then
                    'Croix droite
                    .DrawLine(vPenWhite, vRectangle.Left - 1, vRectangle.Top + 6, vRectangle.Right + 2, vRectangle.Top + 6)
                    .DrawLine(vPenWhite, vRectangle.Left + 6, vRectangle.Top - 1, vRectangle.Left + 6, vRectangle.Bottom + 2)
                ElseIf vTexte.Contains("³") Then
                    'Disque
                    .FillEllipse(vBrushFore, vRectangle)
                End If
            End With
            vBrushBack.Dispose()
            vBrushFore.Dispose()
            vPenWhite.Dispose()
            .Handled = True
        End With
    End Sub

    ''' <summary>
    ''' Width in pixels of the signature area at the right of the main coach's cell while no
    ''' signature is drawn.
    ''' </summary>
    Private Const CSignature As Integer = 73
    ''' <summary>
    ''' Main coach signature of each team, filled by SP_Affichage_Entraineur. An entry stays Nothing
    ''' when the team has no main coach, and the painter then draws no signature area.
    ''' </summary>
    Private ASignature() As ClsSignature
    ''' <summary>
    ''' Painter for the coach grids. It handles only the first cell of the first row, and only when
    ''' its text carries a team marker. It draws the signature area at the right (a 'Signature'
    ''' prompt when empty, otherwise the scaled strokes), then the text at the left. It also stores
    ''' ALimite for the click handler, so the cell must be painted before a click can be tested.
    ''' </summary>
    Private Sub SP_Grille_Signature(ByRef vPaintingEventArgs As DataGridViewCellPaintingEventArgs, ByRef vPenGris As Pen)
        'Texte?
        With vPaintingEventArgs
            If .RowIndex <> 0 OrElse .ColumnIndex <> 0 Then Exit Sub
            Dim vTexte As String
            vTexte = CStr(.Value)
            If vTexte.Contains("¤") = False AndAlso vTexte.Contains("¹") = False Then Exit Sub
            Dim vCellStyle As DataGridViewCellStyle
            Dim vBrushBack As Brush
            Dim vBrushFore As Brush
            Dim vBrushTags As Brush
            Dim vPenFore As Pen
            Dim vPenBlack As Pen
            vCellStyle = .CellStyle
            vBrushBack = New SolidBrush(vCellStyle.BackColor)
            vBrushFore = New SolidBrush(vCellStyle.ForeColor)
            vBrushTags = New SolidBrush(System.Drawing.Color.PaleTurquoise)
            vPenFore = New Pen(vCellStyle.ForeColor, 1.5)
            vPenBlack = New Pen(Color.Black, 1.5) With {.LineJoin = LineJoin.Round}
            Dim vFont As Font
            Dim vSF As StringFormat
            vFont = vCellStyle.Font
            vSF = New StringFormat(StringFormat.GenericTypographic) With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center}
            vCellStyle = Nothing
            Dim vBounds As Rectangle
            Dim vRectangleL As Rectangle
            Dim vRectangleS As Rectangle
            vBounds = .CellBounds
            ' Default area: the last CSignature pixels of the cell, less one pixel for the grid
            ' line.
            vRectangleL = New Rectangle(vBounds.Left + vBounds.Width - CSignature, vBounds.Top, CSignature - 1, vBounds.Height - 1)
            vRectangleS = New Rectangle(vBounds.Left + 3, vBounds.Top, vBounds.Width, vBounds.Height)

            With .Graphics
                .FillRectangle(vBrushBack, vBounds)
                'bord droit ou bas
                .DrawLine(vPenGris, vBounds.Left, vBounds.Bottom - 1, vBounds.Right - 1, vBounds.Bottom - 1)
                .DrawLine(vPenGris, vBounds.Right - 1, vBounds.Top + 1, vBounds.Right - 1, vBounds.Bottom)

                'Position du texte
                Dim vSignature As ClsSignature
                vSignature = ASignature(If(vTexte.Contains("¤"), EEquipe.A, EEquipe.B))
                If vSignature IsNot Nothing Then
                    If vSignature.Count = 0 Then
                        vSignature.ALimite = vBounds.Width - vRectangleL.Width
                        ' The area is highlighted only before the match and for a non-forfeiting
                        ' team ('²' absent).
                        .FillRectangle(If(CFeuille.APériodes <> EPériode.Avant OrElse vTexte.Contains("²"), vBrushBack, vBrushTags), vRectangleL)
                        .DrawString("Signature", CFontArial, vBrushFore, vRectangleL, vSF)
                        .DrawLine(vPenGris, vRectangleL.Left - 1, vRectangleL.Top, vRectangleL.Left - 1, vRectangleL.Bottom)
                    Else
                        Dim vWidth As Single
                        Dim vHeight As Single
                        vWidth = CSignatureSize.Width
                        vHeight = CSignatureSize.Height
                        'Calcul du reste de la cellule.
                        vRectangleL.Width = CInt(((vRectangleL.Height - 4) / vHeight * vWidth)) + 4
                        vRectangleL.X = vBounds.Left + vBounds.Width - vRectangleL.Width - 1
                        Dim vLeft As Single
                        Dim vTop As Single
                        Dim vZoom As Single
                        vLeft = vRectangleL.Left + 2
                        vTop = vRectangleL.Top + 2
                        ' Dividing by the larger ratio fits the strokes in both directions. With
                        ' the figures above, max(300 / 78, 100 / 26) ≈ 3.85, so each point is
                        ' divided by 3.85 and shifted by the 2-pixel margin.
                        vZoom = Math.Max(vWidth / (vRectangleL.Width - 4), vHeight / (vRectangleL.Height - 4))

                        vSignature.ALimite = vBounds.Width - vRectangleL.Width
                        .FillRectangle(If(CFeuille.APériodes <> EPériode.Avant OrElse vTexte.Contains("²"), vBrushBack, vBrushTags), vRectangleL)
                        .DrawLine(vPenGris, vRectangleL.Left - 1, vRectangleL.Top, vRectangleL.Left - 1, vRectangleL.Bottom)
                        Dim vLines As List(Of Point)
                        Dim vFigure As List(Of PointF)
                        For Each vLines In vSignature
                            ' Strokes with fewer than 3 points are skipped; the others are drawn
                            ' as curves with tension 1.
                            If vLines.Count < 3 Then Continue For
                            vFigure = New List(Of PointF)
                            For Each vPoint As Point In vLines
                                vFigure.Add(New PointF(vPoint.X / vZoom + vLeft, vPoint.Y / vZoom + vTop))
                            Next vPoint
                            .DrawCurve(vPenBlack, vFigure.ToArray, 1)
                        Next vLines
                    End If
                End If
                ' The cell text is then drawn left-aligned, 3 pixels in, from the string that
                ' SPC_SubChaînes returns.
                vSF.Alignment = StringAlignment.Near
                .DrawString(SPC_SubChaînes(vTexte, 2, 0), vFont, vBrushFore, vRectangleS, vSF)
            End With
            vBrushBack.Dispose()
            vBrushFore.Dispose()
            vBrushTags.Dispose()
            vPenFore.Dispose()
            vPenBlack.Dispose()
            vSF.Dispose()
            .Handled = True
        End With
    End Sub
#End Region

#Region " ToolTip "

    Private AToolTip As ToolTip
    ''' <summary>
    ''' Balloon tooltips for the plain controls; the custom controls take their text through
    ''' SetToolTip properties. SP_Active sets activation and must run after this method has created
    ''' AToolTip.
    ''' </summary>
    Private Sub SP_ToolTip()
        'Définition du ToolTip
        AToolTip = New ToolTip
        With AToolTip
            'Définition de la Class
            .IsBalloon = True
            'Titre
            .SetToolTip(L_Club_A, "Equipe A")
            .SetToolTip(L_Club_B, "Equipe B")
            .SetToolTip(L_Inversion_A, "Inversion des équipes")
            .SetToolTip(L_Inversion_B, "Inversion des équipes")
            .SetToolTip(L_Temps, "Chromomêtre (Touche Espace)")
            .SetToolTip(B_Plus, "Augmentation du temps (CTRL et Clic provoque la mise à 4 Minutes)")
            .SetToolTip(B_Moins, "Diminution du temps (CTRL et Clic provoque la mise à zéro)")
            .SetToolTip(L_Points_A, "Total points équipe A")
            .SetToolTip(L_Points_B, "Total points équipe B")
            .SetToolTip(L_Période, "Période")

            .SetToolTip(U_Possession, "Possession (Touche flèche gauche ou droite) ")
            .SetToolTip(B_Feuille, "Visualisation de la feuille de marque")
            .SetToolTip(B_Rencontre, "Lancer ou reprendre la rencontre")
            .SetToolTip(B_Retour, "Paramètres d'avant match")
        End With

        U_Rencontre.SetToolTip = "Paramètres de la rencontre"
        U_Score_A.SetToolTip = "Score, Fautes et Temps mort par période : Equipe A"
        U_Score_B.SetToolTip = "Score, Fautes et Temps mort par période : Equipe B"
        U_Equipe_A.SetToolTip = "Entrés en jeu, fautes et points par joueur : Equipe A"
        U_Equipe_B.SetToolTip = "Entrés en jeu, fautes et points par joueur : Equipe B"
        U_Entraineurs_A.SetToolTip = "Fautes des entraineurs : Equipe A"
        U_Entraineurs_B.SetToolTip = "Fautes des entraineurs : Equipe B"
        U_Anomalies.SetToolTip = {"Saisie des Réserves de la rencontre",
                                  "Saisie des Réclamations de la rencontre",
                                  "Saisie des Incidents de la rencontre",
                                  "Saisie des Forfaits de la rencontre"}

    End Sub
#End Region

#Region " Active "

    ''' <summary>
    ''' Applies the global CToolTip switch to every tooltip owner. It is called after loading, after
    ''' the bubble toggle, and after the sheet, rules and end-of-match dialogs.
    ''' </summary>
    Private Sub SP_Active()
        Dim vToolTip As Boolean
        vToolTip = CToolTip
        AToolTip.Active = vToolTip
        U_Rencontre.Active = vToolTip
        U_Commande.Active_Bulles = vToolTip
        U_Score_A.Active = vToolTip
        U_Score_B.Active = vToolTip
        U_Equipe_A.Active = vToolTip
        U_Equipe_B.Active = vToolTip
        U_Entraineurs_A.Active = vToolTip
        U_Entraineurs_B.Active = vToolTip
        U_Anomalies.Active = vToolTip
    End Sub

#End Region

    Private Structure STempsDummy
    End Structure

End Class
