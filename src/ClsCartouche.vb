' Builds the printed header, footer and page-number decorations for a booklet of sheets and
' applies them to every page when it is printed. The constructor splits the saved cartouche text
' into lines and prepares two variants of each header and footer: index 0 for the normal layout
' and index 1, with rotated images and vertical lines and text, for when the CReducPapier bit is
' set. Imprime_Cahier is registered as the print callback; it reads the booklet's format bits once
' and asks the SP_ helpers for the header, footer, date/time and page-number pieces. The helpers
' choose among the prepared variants from those bits. Each output page is then assembled from the
' header, the sheet's content, the footer on the sheet's first page only, the page number and the
' date/time.
Imports System.Drawing
Imports System.Collections.Specialized

Imports ElvaNor.ModEnumération
Imports ElvaNor.ModTables

Imports ElvaNor.ModImprime

Imports ElvaNor.ModEnumération.CEFonts

Friend Class ClsCartouche
    Public ACartouche As ClsTable
    ''' <summary>
    ''' Filled once by the constructor and chosen by SP_Imprime_EnTête: element 0 is the upright
    ''' logo banner, element 1 the same banner with swapped coordinates for the CReducPapier layout.
    ''' </summary>
    Private ReadOnly AImpEntête() As ClsImprimePage
    ''' <summary>
    ''' Filled once by the constructor and chosen by SP_Imprime_PiedPage: element 0 lays the
    ''' cartouche lines and sponsor logos horizontally, element 1 lays them vertically.
    ''' </summary>
    Private ReadOnly AImpPiedPage() As ClsImprimePage

    Public Sub New(vCartouche As String)
        Dim ARect As Rectangle
        Dim APos As Integer
        Dim ACpt As ClsImprimePage
        Dim ACoul As ClsCouleur
        Dim ACoulBleu As ClsCouleur
        Dim AImpCpt As ClsImprimePage
        Dim ALigne As String

        ' The text is split on "¹" into lines; when CChangement is set or the text is empty, the
        ' committee title and address become the two lines instead. Sauvegardes joins with the
        ' same separator, so the saved value reloads as the same lines.
        ACartouche = New ClsTable(If((CChangement OrElse String.IsNullOrEmpty(vCartouche)), CTitreComité & "¹" & CAdresseComité, vCartouche), "¹", 4, "", "")
        ACoulBleu = CCouleurs(0, 52, 120)

        ' Hands the logo drawer and Imprime_Cahier to the print module, so every booklet printed
        ' afterwards goes through this instance's header and footer variants.
        Initialisation_Imprime(AddressOf CLogos.DessinLogos, AddressOf Imprime_Cahier)

        ' Centres the 227-wide logo and shifts it 20 to the right: on a page 827 wide, X = (827 -
        ' 227) \ 2 + 20 = 320.
        ARect = New Rectangle((APageSize.Width - 227) \ 2 + 20, 0, 227, 74)
        ACpt = New ClsImprimePage(6)
        ACpt.AddInterligne(5)
        ACpt.AddImage(False, ELogo.E_Logo_JALMELIA, ARect, ELogoTransparent.Non, ECadre.Sans)
        ACpt.AddInterPouce(37)
        ' Each blue rule is 198 long and stops 28 short of the logo: the left one runs from Left -
        ' 226 to Left - 28, and the right one starts at Right + 28.
        ACpt.AddLineHorizontale(ARect.Left - 28 - 198, 198, ACoulBleu.AColor, 5)
        ACpt.AddLineHorizontale(ARect.Right + 28, 198, ACoulBleu.AColor, 5)
        ACpt.AddInterPouce(37)

        ' Same banner for the rotated layout: width and height are swapped, X is taken from the
        ' page height so the logo sits 20 in from the far edge, and the rules become vertical
        ' through the logo's centre column.
        ARect = New Rectangle(APageSize.Height - 74 - 20, (APageSize.Width - 227) \ 2 + 20, 74, 227)
        AImpCpt = New ClsImprimePage(6)
        AImpCpt.AddImage(True, ELogo.E_Logo_JALMELIA, ARect, ELogoTransparent.Non, ECadre.Sans)
        AImpCpt.AddLineVerticale(ARect.Left + ARect.Width \ 2, ARect.Top - 28 - 198, 198, ACoulBleu.AColor, 5)
        AImpCpt.AddLineVerticale(ARect.Left + ARect.Width \ 2, ARect.Bottom + 28, 198, ACoulBleu.AColor, 5)

        AImpEntête = {ACpt, AImpCpt}

        ACpt = New ClsImprimePage(16)
        ' Base bottom offset for the horizontal footer; each logo below adds its own offset to it
        ' so the logos line up against a common bottom edge.
        APos = -88
        ACpt.AddPosition(-1)
        ACpt.AddBottom(APos + 10)
        ACoul = CCouleurs(0, 52, 120)
        For Each ALigne In ACartouche.ToArray
            ' Only the first cartouche line keeps the blue colour set before the loop; ACoul is
            ' switched to black after each line, so every later line is black.
            ACpt.AddLigne(True, 0, EFonts.Font08P, ALigne, 1, StringAlignment.Center, ECadre.Sans, ACoul, Nothing)
            ACoul = CCouleurs(KnownColor.Black)
        Next
        ACpt.AddBottom(0 + APos)

        ARect = New Rectangle(20, 0, 47, 70)
        ACpt.AddImage(False, ELogo.E_Logo_FFBB_78, ARect, ELogoTransparent.Non, ECadre.Sans)

        ' From here APos is -86, so the logos sit at bottom offsets -71, -51, -79, -88 and -65 in
        ' turn, each set just before its AddImage.
        APos += 2
        ACpt.AddBottom(15 + APos)
        ' Logos are chained left to right with a gap of 5: the 47-wide logo spans 20 to 67, the
        ' next two start at 72, and the square one starts at 72 + 70 + 5 = 147.
        ARect = New Rectangle(ARect.Right + 5, 0, 70, 15)
        ACpt.AddImage(False, ELogo.E_Logo_Crédit_Mutuel, ARect, ELogoTransparent.Non, ECadre.Sans)

        ACpt.AddBottom(35 + APos)
        ARect = New Rectangle(ARect.Left, 0, 70, 20)
        ACpt.AddImage(False, ELogo.E_Logo_Décathlon, ARect, ELogoTransparent.Non, ECadre.Sans)

        ACpt.AddBottom(7 + APos)
        ARect = New Rectangle(ARect.Right + 5, 0, 55, 55)
        ACpt.AddImage(False, ELogo.E_Logo_Esprit_Sportif_Partagé, ARect, ELogoTransparent.Non, ECadre.Sans)

        ACpt.AddBottom(0 + APos - 2)
        ' The right-hand group starts 175 from the page's right edge; the last logo ends at Width
        ' - 175 + 62 + 5 + 89 = Width - 19.
        ARect = New Rectangle(APageSize.Width - 175, 0, 62, 70)
        ACpt.AddImage(False, ELogo.E_Logo_Ministere, ARect, ELogoTransparent.Non, ECadre.Sans)

        ACpt.AddBottom(21 + APos)
        ARect = New Rectangle(ARect.Right + 5, 0, 89, 28)
        ACpt.AddImage(False, ELogo.E_Logo_Conseil_Départemental, ARect, ELogoTransparent.Non, ECadre.Sans)

        AImpCpt = New ClsImprimePage(9)
        ' Vertical text lines are stacked toward smaller X, starting one font height per line
        ' beyond 8: with three lines and a font height of 10, the lines are drawn at X = 38, 28
        ' and 18.
        APos = 8 + CEFonts.FontHeight(EFonts.Font08P) * ACartouche.Count
        ARect = New Rectangle(APos, 0, 0, APageSize.Width)
        ACoul = CCouleurs(0, 52, 120)
        For Each ALigne In ACartouche.ToArray
            AImpCpt.AddTexteVerticale(ALigne, EFonts.Font08P, ACoul, ARect, StringAlignment.Center)

            ARect.X -= CEFonts.FontHeight(EFonts.Font08P)
            ACoul = CCouleurs(KnownColor.Black)
        Next

        APos = 18
        ' Rotated logos reuse the horizontal sizes with width and height swapped, stacked downward
        ' by their Bottom plus a gap of 5, beginning 18 from the edge.
        ARect = New Rectangle(0 + APos, 20, 70, 47)
        AImpCpt.AddImage(True, ELogo.E_Logo_FFBB_78, ARect, ELogoTransparent.Non, ECadre.Sans)

        ARect = New Rectangle(37 + APos, ARect.Bottom + 5, 15, 70)
        AImpCpt.AddImage(True, ELogo.E_Logo_Crédit_Mutuel, ARect, ELogoTransparent.Non, ECadre.Sans)

        ARect = New Rectangle(12 + APos, ARect.Top, 20, 70)
        AImpCpt.AddImage(True, ELogo.E_Logo_Décathlon, ARect, ELogoTransparent.Non, ECadre.Sans)

        ARect = New Rectangle(5 + APos, ARect.Bottom + 5, 55, 55)
        AImpCpt.AddImage(True, ELogo.E_Logo_Esprit_Sportif_Partagé, ARect, ELogoTransparent.Non, ECadre.Sans)

        ' The second logo group restarts at a fixed Y of 637 rather than following the first
        ' group.
        ARect = New Rectangle(0 + APos, 637, 70, 62)
        AImpCpt.AddImage(True, ELogo.E_Logo_Ministere, ARect, ELogoTransparent.Non, ECadre.Sans)

        ARect = New Rectangle(21 + APos, ARect.Bottom + 5, 28, 89)
        AImpCpt.AddImage(True, ELogo.E_Logo_Conseil_Départemental, ARect, ELogoTransparent.Non, ECadre.Sans)

        AImpPiedPage = {ACpt, AImpCpt}
    End Sub

    ''' <summary>
    ''' Produces the settings line that, with the "CARTOUCHE=" prefix removed, is accepted back by
    ''' the constructor.
    ''' </summary>
    Public Function Sauvegardes() As String
        Return "CARTOUCHE=" & ACartouche.Join("¹")
    End Function

    ''' <summary>
    ''' Rebuilds the booklet's output pages from its sheets. Header, date/time and footer are built
    ''' once per call because they depend only on the format bits; only the page number changes per
    ''' page.
    ''' </summary>
    Public Sub Imprime_Cahier(vCahier As ClsImprimeCahier)
        Dim APos As Integer
        Dim ABits As BitVector32
        Dim ACpt As ClsImprimePage
        Dim AFeuille As ClsImprimeFeuille

        ABits = vCahier.AFormat

        ACpt = SP_Imprime_EnTête(ABits)
        Dim ADatHeu As ClsImprimePage = SP_Imprime_DateHeure(ABits)
        Dim APied As ClsImprimePage = SP_Imprime_PiedPage(ABits)

        Dim APage As ClsImprimeFeuille

        APage = vCahier.APages
        ' Clearing first means a reprint replaces the previous output instead of appending to it.
        APage.Clear()

        For Each AFeuille In vCahier.ToArray
            ' Page counter for the current sheet; SP_Imprime_NuméroPage increments it through
            ' ByRef, so it is 0 only while the sheet's first page is being assembled.
            APos = 0

            For Each ACp As ClsImprimePage In AFeuille.ToArray
                Dim AC As ClsImprimePage

                ' Capacity is the content's count plus 26 for the added decorations.
                AC = APage.NewPage(ACp.Count + 26)
                AC.AddRange(ACpt)
                AC.AddRange(ACp)
                ' The cartouche footer goes on the first page of each sheet only, because APos is
                ' still 0 until the page number below is added.
                If APos = 0 Then
                    AC.AddRange(APied)
                End If
                AC.AddRange(SP_Imprime_NuméroPage(ABits, APos, AFeuille.Count))
                AC.AddRange(ADatHeu)
            Next
        Next
    End Sub

    Private Function SP_Imprime_EnTête(vFormat As BitVector32) As ClsImprimePage
        Dim ACpt As ClsImprimePage

        ACpt = New ClsImprimePage(6)
        With vFormat
            ' Mask 4 gives the logo banner, with a 3 spacing before the rotated variant when
            ' CReducPapier is set; mask 8 gives only a 3 spacing; otherwise the spacing is 24, or
            ' 3 under CReducPapier.
            If .Item(4) Then
                If .Item(ModImprime.CReducPapier) Then
                    ACpt.AddInterligne(3)
                    ACpt.AddRange(AImpEntête(1))
                Else
                    ACpt.AddRange(AImpEntête(0))
                End If
            ElseIf .Item(8) Then
                ACpt.AddInterligne(3)
            Else
                If Not .Item(ModImprime.CReducPapier) Then
                    ACpt.AddInterligne(24)
                ElseIf .Item(ModImprime.CReducPapier) Then
                    ACpt.AddInterligne(3)
                End If
            End If
        End With

        Return ACpt
    End Function

    Private Function SP_Imprime_DateHeure(vFormat As BitVector32) As ClsImprimePage
        Dim ARect As Rectangle
        Dim ALigne As String
        Dim ACoul As ClsCouleur
        Dim ACpt As ClsImprimePage

        ' Masks 256 and 1024 select the format string; with both set the combined date-and-time
        ' format wins, and with neither nothing is added and an empty page is returned.
        If vFormat.Item(256) AndAlso vFormat.Item(1024) Then
            ALigne = CDateLongHeure
        ElseIf vFormat.Item(256) Then
            ALigne = CDateLong
        ElseIf vFormat.Item(1024) Then
            ALigne = CDateHeure
        Else
            ALigne = String.Empty
        End If

        ACpt = New ClsImprimePage(3)
        If Not String.IsNullOrEmpty(ALigne) Then
            ' ALigne holds a format pattern until here and is replaced by the current time
            ' formatted with it.
            ALigne = Date.Now.ToString(ALigne)

            If Not vFormat.Item(CReducPapier) Then
                ACpt.AddPosition(-2)
                ACpt.AddBottom(20)
                ACpt.AddLigne(True, 0, EFonts.Font10, ALigne, 1, StringAlignment.Far, ECadre.Sans, KnownColor.Transparent, KnownColor.Transparent)
            Else
                ARect = New Rectangle(APageSize.Height - 37, 0, 0, APageSize.Width - 25)
                ACoul = CCouleurs(KnownColor.Black)
                ACpt.AddTexteVerticale(ALigne, EFonts.Font10, ACoul, ARect, StringAlignment.Far)
            End If
        End If

        Return ACpt
    End Function

    Private Function SP_Imprime_PiedPage(vFormat As BitVector32) As ClsImprimePage
        Dim ACpt As ClsImprimePage
        ' Without the CCartouche bit the footer is an empty page; otherwise the prepared variant
        ' matching CReducPapier is returned.
        If Not vFormat.Item(ModImprime.CCartouche) Then
            ACpt = New ClsImprimePage(0)
        ElseIf vFormat.Item(ModImprime.CReducPapier) Then
            ACpt = AImpPiedPage(1)
        Else
            ACpt = AImpPiedPage(0)
        End If

        Return ACpt
    End Function

    Private Function SP_Imprime_NuméroPage(vFormat As BitVector32, ByRef vCourant As Integer, vTotal As Integer) As ClsImprimePage
        Dim ARect As Rectangle
        Dim ALigne As String
        Dim ACpt As ClsImprimePage

        ACpt = New ClsImprimePage(3)
        ' Incremented before use, so the first page of a sheet is numbered 1, and the caller sees
        ' the new value.
        vCourant += 1
        ALigne = "Page n° " & vCourant & " / " & vTotal
        ' With CCartouche set, page 1 carries no number; otherwise a number is drawn only when
        ' mask 64 is set and mask 128 is not, e.g. "Page n° 2 / 3".
        If Not (vFormat.Item(ModImprime.CCartouche) AndAlso vCourant = 1) Then
            If Not vFormat.Item(128) AndAlso vFormat.Item(64) Then
                If Not vFormat.Item(CReducPapier) Then
                    ACpt.AddPosition(-1)
                    ACpt.AddBottom(-45)
                    ACpt.AddLigne(False, 0, EFonts.Font10, ALigne, 1, StringAlignment.Far, ECadre.Sans, KnownColor.Transparent, KnownColor.Transparent)
                Else
                    ARect = New Rectangle(37, 0, 0, APageSize.Width - 75)
                    ACpt.AddTexteVerticale(ALigne, EFonts.Font10, CCouleurs(KnownColor.Black), ARect, StringAlignment.Far)
                End If
            End If
        End If

        Return ACpt
    End Function
End Class
