''' <summary>
''' Draws a mini-basket scoresheet with GDI+. The recto holds a title, the match details, two team
''' boxes, a scoring grid, the officials, signatures and a results table; the verso holds rule text,
''' anomalies, a foul table and signatures. The constructor copies layout flags from
''' AFeuille.AFormat and builds the pens, brushes and string formats. Règlements renders the rules
''' verso into a bitmap for a UImage, while Imprimer builds a ClsImprimeCahier whose pages call back
''' SP_Affichage. SP_Affichage stores the target Graphics, origin and background flag in AGraphics,
''' APoint and AFond, which the drawing helpers read, so these must be set before any SP_ drawing
''' call. Inside SP_Recto the scoring grid is drawn before the results table because the grid
''' methods reset and fill ARésultats, which SP_Recto_Résultats then reads.
''' </summary>
Friend Class ClsFeuilleMarque 'U911
    Implements IDisposable

#Region "Déclaration des variables"
#Region "Données"
    ''' <summary>
    ''' Sheet being drawn. Its AFormat supplies the layout flags, and its teams, licensees, current
    ''' period, forfeit, default and anomaly data feed the sections of both sides.
    ''' </summary>
    Private ReadOnly AFeuille As ClsFeuille
    ''' <summary>
    ''' Copied from the format. On U11 sheets True strikes the "Masculins" label in the title and
    ''' False strikes "Féminins"; it also decides which players get a DSexes name prefix.
    ''' </summary>
    Private ASexe As Boolean
    ''' <summary>
    ''' True selects the U9 layout: one column per team in the scoring grids, no jersey columns
    ''' there, no sex labels in the title and a U9 coach-signature block on the verso.
    ''' </summary>
    Private AU09 As Boolean
    ''' <summary>
    ''' Holds the negation of AFormat.AStyle. True draws the running-score grid and shows raw period
    ''' points in the results; False draws the per-period grid and turns each period into 3, 2 or 1
    ''' points.
    ''' </summary>
    Private AStyle As Boolean
    ''' <summary>
    ''' True for 8 periods, four per half, instead of 6. Column counts, widths, loop bounds and the
    ''' rows of the results table all branch on it.
    ''' </summary>
    Private APériode8 As Boolean
    ''' <summary>
    ''' Blank-sheet flag: no team colour, sex strike or results are written, and the verso prints
    ''' the full rules text.
    ''' </summary>
    Private AVierge As Boolean
    ''' <summary>
    ''' Adds the "LF" column in the team boxes and the LF row in the results table. Imprimer
    ''' recomputes it from the raw format each time.
    ''' </summary>
    Private ALancersFrancs As Boolean
    ''' <summary>
    ''' Two arrays of nine per team, indexed by period value minus one. Each scoring-grid method
    ''' reallocates them before filling, so figures from an earlier drawing are not carried into the
    ''' next results table.
    ''' </summary>
    Private ARésultats()() As Integer ' Récupéré du trajet Marque>Résultats
#End Region

#Region "Graphique"
    ''' <summary>
    ''' Target of every drawing helper. Règlements and SP_Affichage replace it on each call, so the
    ''' helpers only draw while one of those two is running.
    ''' </summary>
    Private AGraphics As Graphics
    ''' <summary>
    ''' Top-left origin of the current page drawing. The recto sections and the verso rectangle are
    ''' placed from it, but the version stamp uses fixed page coordinates.
    ''' </summary>
    Private APoint As Point
    ''' <summary>
    ''' When True, every text helper and SP_Justifié first paints its text rectangle Khaki, which
    ''' makes each layout box visible on the output.
    ''' </summary>
    Private AFond As Boolean
    ''' <summary>
    ''' The six string formats differ only in alignment and wrapping. All but ASFLineLimit start
    ''' from GenericTypographic, which drops the default padding, so text sits exactly in the cells
    ''' the layout computes.
    ''' </summary>
    Private ASFCentre As StringFormat
    Private ASFNear As StringFormat
    Private ASFFar As StringFormat
    Private ASFNoWrapNear As StringFormat 'Ajustée à gauche, coupée si trop long
    ''' <summary>
    ''' Top-left format that SP_Justifié reuses. It overwrites the measurable character ranges on
    ''' each batch, so this object's state changes while text is being drawn.
    ''' </summary>
    Private ASFNearNear As StringFormat
    Private ASFLineLimit As StringFormat 'Centrée, avec autofit
    ''' <summary>
    ''' Black pens of width 0.5, 1, 1.5 and 2 as created in the constructor. The 0.5 pen draws thin
    ''' grid lines, the 1 pen heavier separators, the 1.5 pen marks and strike lines, and the 2 pen
    ''' the outer frames.
    ''' </summary>
    Private APenB05 As Pen
    Private APenB1 As Pen
    Private APenB15 As Pen
    Private APenB2 As Pen
    ''' <summary>
    ''' Red pens. The 1.5 one draws the marks of odd periods (Période1, 3, 5 and 7), so the marks of
    ''' successive periods alternate red and black.
    ''' </summary>
    Private APenR1 As Pen
    Private APenR15 As Pen
    Private APenR2 As Pen
    ''' <summary>
    ''' 5 px pen in RGB(0, 52, 120), used only for the two rules on either side of the header logo.
    ''' </summary>
    Private APenA As Pen
    ''' <summary>
    ''' The black and red brushes fill text and dots according to period parity. The blue brush
    ''' prints free-throw points in the LF column.
    ''' </summary>
    Private ABrushB As Brush
    Private ABrushR As Brush
    Private ABrushL As Brush

    ''' <summary>
    ''' Fonts come from CEFonts. SP_StringFont builds smaller temporary copies from them and
    ''' disposes only those copies.
    ''' </summary>
    Private ReadOnly AFont06 As Font
    Private ReadOnly AFont07 As Font
    Private ReadOnly AFont08 As Font
    Private ReadOnly AFont08P As Font
    Private ReadOnly AFont09 As Font
    Private ReadOnly AFont10 As Font
    Private ReadOnly AFont10B As Font
    Private ReadOnly AFont10BS As Font
    Private ReadOnly AFont11 As Font
    Private ReadOnly AFont11B As Font
    Private ReadOnly AFont14 As Font
    Private ReadOnly AFont36B As Font
#End Region
#End Region
#Region "Constructeur"
    ''' <summary>
    ''' Copies the format flags once and allocates the GDI objects used by all drawings. Both
    ''' Règlements and Imprimer re-read the flags, so one instance can be reused after the format
    ''' changes.
    ''' </summary>
    Public Sub New(ByVal vFeuille As ClsFeuille)

        '---Paramêtres et données
        AFeuille = vFeuille
        With AFeuille.AFormat
            ASexe = .ASexe
            AU09 = .ACatégorie
            ' The format's style flag is stored inverted, and every later test of AStyle relies on
            ' that inversion.
            AStyle = Not .AStyle
            APériode8 = .ANbPériode
            AVierge = .AVierge
            ' Free-throw column only on 8-period U9 sheets whose raw format style is set, i.e.
            ' AStyle False. Imprimer recomputes it.
            ALancersFrancs = .ANbPériode And .ACatégorie And .AStyle
        End With
        ' Pre-sizes ARésultats to two arrays of nine, so SP_Recto_Résultats can index it even when
        ' no scoring grid has been drawn.
        ReDim ARésultats(1)
        ARésultats(0) = New Integer(8) {}
        ARésultats(1) = New Integer(8) {}

        '---Composantes graphiques
        ASFCentre = New StringFormat(StringFormat.GenericTypographic) With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Center}
        ASFNear = New StringFormat(StringFormat.GenericTypographic) With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Near}
        ASFFar = New StringFormat(StringFormat.GenericTypographic) With {.LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Far}
        ASFNoWrapNear = New StringFormat(StringFormat.GenericTypographic) With {.FormatFlags = StringFormatFlags.NoWrap, .LineAlignment = StringAlignment.Center, .Alignment = StringAlignment.Near}
        ASFNearNear = New StringFormat(StringFormat.GenericTypographic) With {.LineAlignment = StringAlignment.Near, .Alignment = StringAlignment.Near}
        ' Built from the LineLimit flag alone, not from the typographic format, so only whole
        ' lines are shown. SP_StringFont also uses it to measure text while shrinking a font.
        ASFLineLimit = New StringFormat(StringFormatFlags.LineLimit) With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' Bevel joins on the thinnest pen and round joins on the others. Each pen is kept for the
        ' whole life of the instance and released in Dispose.
        APenB05 = New Pen(Color.Black, 0.5) With {.LineJoin = Drawing2D.LineJoin.Bevel}
        APenB1 = New Pen(Color.Black, 1) With {.LineJoin = Drawing2D.LineJoin.Round}
        APenB15 = New Pen(Color.Black, 1.5) With {.LineJoin = Drawing2D.LineJoin.Round}
        APenB2 = New Pen(Color.Black, 2) With {.LineJoin = Drawing2D.LineJoin.Round}
        APenR1 = New Pen(Color.Red, 1) With {.LineJoin = Drawing2D.LineJoin.Round}
        APenR15 = New Pen(Color.Red, 1.5) With {.LineJoin = Drawing2D.LineJoin.Round}
        APenR2 = New Pen(Color.Red, 2) With {.LineJoin = Drawing2D.LineJoin.Round}
        APenA = New Pen(Color.FromArgb(0, 52, 120), 5)
        ABrushB = New SolidBrush(Color.Black)
        ABrushR = New SolidBrush(Color.Red)
        ABrushL = New SolidBrush(Color.Blue)

        ' Fonts are fetched once as read-only references. Their heights, read through
        ' CEFonts.FontHeight, set many of the row heights below.
        AFont06 = CEFonts.Font(EFonts.Font06)
        AFont07 = CEFonts.Font(EFonts.Font07)
        AFont08 = CEFonts.Font(EFonts.Font08)
        AFont08P = CEFonts.Font(EFonts.Font08P)
        AFont09 = CEFonts.Font(EFonts.Font09)
        AFont10 = CEFonts.Font(EFonts.Font10)
        AFont10B = CEFonts.Font(EFonts.Font10B)
        AFont10BS = CEFonts.Font(EFonts.Font10BS)
        AFont11 = CEFonts.Font(EFonts.Font11)
        AFont11B = CEFonts.Font(EFonts.Font11B)
        AFont14 = CEFonts.Font(EFonts.Font14)
        AFont36B = CEFonts.Font(EFonts.Font36B)

    End Sub

#End Region

#Region "Disposing"
    ''' <summary>
    ''' Standard dispose pattern. Suppressing finalisation is enough here because the class declares
    ''' no finaliser.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Each GDI object is disposed and then set to Nothing, so a repeated Dispose call skips the
    ''' objects already released. With vDisposing False nothing is done.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal vDisposing As Boolean)
        If vDisposing Then

            If ASFCentre IsNot Nothing Then
                ASFCentre.Dispose()
                ASFCentre = Nothing
            End If

            If ASFNear IsNot Nothing Then
                ASFNear.Dispose()
                ASFNear = Nothing
            End If

            If ASFFar IsNot Nothing Then
                ASFFar.Dispose()
                ASFFar = Nothing
            End If

            If ASFNoWrapNear IsNot Nothing Then
                ASFNoWrapNear.Dispose()
                ASFNoWrapNear = Nothing
            End If

            If ASFNearNear IsNot Nothing Then
                ASFNearNear.Dispose()
                ASFNearNear = Nothing
            End If

            If ASFLineLimit IsNot Nothing Then
                ASFLineLimit.Dispose()
                ASFLineLimit = Nothing
            End If

            If APenB05 IsNot Nothing Then
                APenB05.Dispose()
                APenB05 = Nothing
            End If

            If APenB1 IsNot Nothing Then
                APenB1.Dispose()
                APenB1 = Nothing
            End If

            If APenB15 IsNot Nothing Then
                APenB15.Dispose()
                APenB15 = Nothing
            End If

            If APenB2 IsNot Nothing Then
                APenB2.Dispose()
                APenB2 = Nothing
            End If

            If APenR1 IsNot Nothing Then
                APenR1.Dispose()
                APenR1 = Nothing
            End If

            If APenR15 IsNot Nothing Then
                APenR15.Dispose()
                APenR15 = Nothing
            End If

            If APenR2 IsNot Nothing Then
                APenR2.Dispose()
                APenR2 = Nothing
            End If

            If APenA IsNot Nothing Then
                APenA.Dispose()
                APenA = Nothing
            End If

            If ABrushB IsNot Nothing Then
                ABrushB.Dispose()
                ABrushB = Nothing
            End If

            If ABrushR IsNot Nothing Then
                ABrushR.Dispose()
                ABrushR = Nothing
            End If

            If ABrushL IsNot Nothing Then
                ABrushL.Dispose()
                ABrushL = Nothing
            End If

        End If
    End Sub
#End Region

#Region "Règlements"
    ''' <summary>
    ''' Renders only the rules verso into a bitmap and hands it to vImage for display. The flags are
    ''' refreshed from vFormat, but AVierge keeps its earlier value, and SP_Verso prints the rules
    ''' text only when AVierge is True.
    ''' </summary>
    Public Sub Règlements(ByVal vFormat As ClsFormat, ByVal vImage As UImage)

        AU09 = vFormat.ACatégorie
        ASexe = vFormat.ASexe
        AStyle = Not vFormat.AStyle
        APériode8 = vFormat.ANbPériode

        ' Keeps the client position and height but takes 21 px off the control width: an 800 px
        ' control gives a 779 px drawing.
        Dim tRectangle As New Rectangle(vImage.ClientRectangle.Location, New Size(vImage.Size.Width - 17 - 4, vImage.ClientSize.Height))

        'Règlements-Multiligne
        Dim tBMP As New Bitmap(tRectangle.Width, 2000)
        ' Drawing goes to a 2000 px high bitmap, and anything lower is lost. AGraphics is released
        ' once the preview is built, and the next caller sets it again.
        AGraphics = Graphics.FromImage(tBMP)
        With AGraphics
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            .TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        End With

        'Règlements-Verso
        Dim tRectangleV As New Rectangle(tRectangle.Left + 15, tRectangle.Top + 10, tRectangle.Width - 30, 0)
        ' SP_Verso receives a rectangle inset 15 px left and right and 10 px from the top, with
        ' zero height. It is passed ByRef and comes back with Height set to the Y reached by the
        ' last block, not to a true height.
        SP_Verso(True, tRectangleV)
        ' The bitmap grows to fit the text but never shrinks below the control. Text ending at Y
        ' 1500 in a 600 px control gives 1510, while text ending at 400 keeps 600.
        tRectangle.Height = Math.Max(tRectangleV.Height + 10, tRectangle.Height)

        'Affichage
        Dim tBMPV As New Bitmap(tRectangle.Width, tRectangle.Height)
        ' Copies the drawn part onto an Azure background sized to the content, clipping the 2000
        ' px scratch bitmap.
        Dim tGraphics As Graphics = Graphics.FromImage(tBMPV)
        tGraphics.FillRectangle(Brushes.Azure, tRectangle)
        tGraphics.DrawImageUnscaledAndClipped(tBMP, tRectangle)
        tGraphics.Dispose()
        ' Only the composed bitmap tBMPV survives this step; the scratch bitmap and both Graphics
        ' objects are released.
        AGraphics.Dispose()
        tBMP.Dispose()

        vImage.Visible = True
        ' The list holds the single composed bitmap. The size passed is tRectangleV's, whose
        ' Height carries the bottom Y returned by SP_Verso.
        vImage(1, False, tRectangleV.Size) = New List(Of Bitmap) From {tBMPV}

    End Sub
#End Region

#Region "Regroupement"

    ''' <summary>
    ''' Builds the printable booklet. It refreshes the flags from AFeuille.AFormat, names the job,
    ''' and adds a recto page and, when needed, a verso page, both drawn through the SP_Affichage
    ''' callback.
    ''' </summary>
    Public Function Imprimer() As ClsImprimeCahier

        ' Reloads all six flags, including AVierge and ALancersFrancs, which Règlements does not
        ' touch.
        Dim tFormat As ClsFormat = AFeuille.AFormat
        ASexe = tFormat.ASexe
        AU09 = tFormat.ACatégorie
        AStyle = Not tFormat.AStyle
        APériode8 = tFormat.ANbPériode
        AVierge = tFormat.AVierge
        ALancersFrancs = tFormat.ANbPériode And tFormat.ACatégorie And tFormat.AStyle
        tFormat = Nothing

        'Feuille
        Dim tLongeur = 188
        Dim tNomFichier = AFeuille.AFichier.AFile
        ' A blank sheet, or a sheet with no file name, gets a generated name built from category,
        ' period count and style letter. For example, a blank U9 8-period sheet with AStyle True
        ' becomes "Feuille vierge " & CU09 & " 8S".
        tNomFichier = If(AVierge OrElse String.IsNullOrEmpty(tNomFichier), "Feuille vierge " & If(AU09, CU09, CU11) & " " & If(APériode8, "8", "6") & If(AStyle, "S", "P"), tNomFichier)
        Dim tCahier As New ClsImprimeCahier(1, tLongeur, tNomFichier, New ClsImprimePosition() {New ClsImprimePosition(New Double() {15, 185})})
        Dim tFeuille As ClsImprimeFeuille = tCahier.NewFeuille(2)

        '------------------------
        'Recto
        Dim tImprimeDessin As New ClsImprimeDessin(0, New Size(0, 0), False, -18)
        With tFeuille.NewPage(2)
            .AddInterligne(1 / 2)
            ' The page keeps a reference to SP_Affichage, so the drawing uses AFeuille and the
            ' flags set above at the moment it is invoked.
            .AddDessin(AddressOf SP_Affichage, tImprimeDessin)
        End With

        '------------------------
        'Verso
        If AVierge OrElse SP_Test_Verso() Then
            ' The verso is added for every blank sheet, since it then carries the rules. Otherwise
            ' it is added only when SP_Test_Verso finds a forfeit, a default, anomaly text or a
            ' reportable foul.
            tImprimeDessin = New ClsImprimeDessin(0, New Size(0, 0), True, -40)
            With tFeuille.NewPage(2)
                .AddInterligne(1 / 2)
                .AddDessin(AddressOf SP_Affichage, tImprimeDessin)
            End With
        End If

        tCahier.ImprimeInitialise()
        Imprimer = tCahier

    End Function

    ''' <summary>
    ''' Page callback for both sides. When AInteger is set it first draws the header logo between
    ''' two rules and, on the recto only, a footer of cartouche text and five logos near the bottom.
    ''' It then publishes the Graphics, origin and background flag to the shared fields and draws
    ''' the requested side.
    ''' </summary>
    Private Sub SP_Affichage(ByVal vGraphics As Graphics, ByVal vPoint As Point, ByVal vFond As Boolean, ByVal vImprimeDessin As ClsImprimeDessin)

        ' Same colour as APenA. The first cartouche line is printed in it, and the brush is
        ' replaced by a black one after every line.
        Dim tCouleur As ClsCouleur = CCouleurs(0, 52, 120)
        Dim tBrush As New SolidBrush(tCouleur.AColor)

        If vImprimeDessin.AInteger Then

            ' The header is drawn 15 px above the supplied origin.
            vPoint.Y -= 15

            ' tY is the footer baseline: 25 px below the shifted origin plus the drawing height.
            ' The cartouche and the footer logos are placed at fixed distances above it.
            Dim tY = vPoint.Y + 25 + vImprimeDessin.ASize.Height
            ' The logo is 227 × 74, centred across ASize.Width. With a width of 760 its left edge
            ' is (760 - 227) \ 2 = 266.
            Dim tRectangle As Rectangle = New Rectangle((vImprimeDessin.ASize.Width - 227) \ 2, vPoint.Y + 20, 227, 74)
            vGraphics.DrawImage(CLogos(0)(0)(0), tRectangle)
            tRectangle.Y += 37
            ' At the logo's mid-height, each rule is 198 px long with a 28 px gap to the logo.
            ' With the logo at 266, the left rule runs from 40 to 238 and the right one from 521
            ' to 719.
            vGraphics.DrawLine(APenA, tRectangle.Left - 28 - 198, tRectangle.Top, tRectangle.Left - 28, tRectangle.Top)
            vGraphics.DrawLine(APenA, tRectangle.Left + 28 + 227, tRectangle.Top, tRectangle.Left + 28 + 227 + 198, tRectangle.Top)

            ' The footer appears only on the recto; the verso shows just the header.
            If Not vImprimeDessin.ABoolean Then

                tRectangle = New Rectangle(vPoint.X, tY - 75, vImprimeDessin.ASize.Width, CEFonts.FontHeight(EFonts.Font08P))
                ' Each cartouche line takes one Font08P line height. The brush is swapped after
                ' drawing, so only the first line uses the header colour.
                For Each tTexte In ModTables.CCartouche.ACartouche
                    vGraphics.DrawString(tTexte, AFont08P, tBrush, tRectangle, ASFLineLimit)
                    tRectangle.Y += tRectangle.Height
                    tCouleur = CCouleurs(KnownColor.Black)
                    tBrush.Dispose()
                    tBrush = New SolidBrush(tCouleur.AColor)
                Next
                ' Five footer logos at fixed X offsets from the page origin, all placed relative
                ' to tY.
                tRectangle = New Rectangle(vPoint.X, tY - 85, 47, 70)
                vGraphics.DrawImage(CLogos(0)(0)(3), tRectangle)
                tRectangle = New Rectangle(vPoint.X + 64, tY - 80, 60, 60)
                vGraphics.DrawImage(CLogos(0)(0)(1), tRectangle)
                tRectangle = New Rectangle(vPoint.X + 136, tY - 80, 60, 60)
                vGraphics.DrawImage(CLogos(0)(0)(4), tRectangle)
                tRectangle = New Rectangle(vPoint.X + 580, tY - 83, 59, 66)
                vGraphics.DrawImage(CLogos(0)(0)(5), tRectangle)
                tRectangle = New Rectangle(vPoint.X + 660, tY - 64, 89, 28)
                vGraphics.DrawImage(CLogos(0)(0)(6), tRectangle)

            End If

            ' Skips the 94 px header band (a 20 px gap plus the 74 px logo) before the sheet
            ' content starts.
            vPoint.Y += 94

        End If

        ' These fields must be set before SP_Verso or SP_Recto run, because their helpers draw
        ' through AGraphics and position from APoint.
        AGraphics = vGraphics
        APoint = vPoint
        AFond = vFond
        If vImprimeDessin.ABoolean Then ' Verso

            ' The verso uses the same 185 mm width as the recto and starts 10 px in; the height it
            ' returns is not used here.
            SP_Verso(False, New Rectangle(APoint.X + 10, APoint.Y + 10, SP_MM(185), 0))

        Else ' Recto

            SP_Recto()

        End If

        ' Disposes whichever brush is current at this point.
        tBrush.Dispose()

    End Sub
#End Region

#Region "Règlements-Recto"
    ''' <summary>
    ''' Lays out the recto. It fixes the sheet width L4, the scoring-column width L6 and the
    ''' team-name column width L7 from the flags, then draws the title, the match line, the two
    ''' stacked team boxes with the scoring grid beside them, and beneath them the officials,
    ''' signatures and results.
    ''' </summary>
    Private Sub SP_Recto()

        Dim X1, X2, X4, L4, L6, L7 As Integer

        '---Position X et longueurs
        X4 = APoint.X + 10
        ' SP_MM(185) gives 728. The boxes split it into L4 - 4 - L6 for the team side and L6 for
        ' the grid side.
        L4 = SP_MM(185)
        ' L6, the scoring-column width, is chosen by period count, category and style. An 8-period
        ' U9 sheet with AStyle True gets 206, which leaves 728 - 4 - 206 = 518 for the team boxes.
        If APériode8 Then
            If AU09 Then
                If AStyle Then
                    L6 = 206
                Else
                    L6 = 214
                End If
            Else
                If AStyle Then
                    L6 = 208
                Else
                    L6 = 230
                End If
            End If
        Else
            If AU09 Then
                If AStyle Then
                    L6 = 230
                Else
                    L6 = 232
                End If
            Else
                If AStyle Then
                    L6 = 232
                Else
                    L6 = 232
                End If
            End If
        End If
        ' L7 is passed on as W3, the width of the player-name column in each team box, and is
        ' chosen by the same three flags.
        If APériode8 Then
            If AU09 Then
                If AStyle Then
                    L7 = 190
                Else
                    L7 = 179
                End If
            Else
                If AStyle Then
                    L7 = 188
                Else
                    L7 = 180
                End If
            End If
        Else
            If AU09 Then
                If AStyle Then
                    L7 = 190
                Else
                    L7 = 188
                End If
            Else
                If AStyle Then
                    L7 = 188
                Else
                    L7 = 188
                End If
            End If
        End If

        '---Affichage du Titre de la feuille
        Dim tRectangle = New Rectangle(X4, APoint.Y + If(APériode8, 0, 10), L4, SP_MM(17))
        ' The title band is SP_MM(17) = 67 high and starts 10 px lower on 6-period sheets.
        SP_Recto_Titre(tRectangle)

        '---Affichage de la rencontre
        tRectangle.Y += tRectangle.Height
        ' The match line sits directly under the title and is one Font11 height plus 6 px high.
        tRectangle.Height = CEFonts.FontHeight(EFonts.Font11) + 6
        SP_Recto_Rencontre(tRectangle)

        'Y2 commun aux 2 cadres
        X1 = tRectangle.Top + tRectangle.Height + SP_MM(1)
        ' X1 holds a Y coordinate: the top of the first team box, SP_MM(1) = 4 below the match
        ' line. Each team box is 330 high.
        Dim H1 = 330
        ' With 4 px after each box, X2, the top of the lower band, lies 668 below X1.
        X2 = X1 + H1 + 4 + H1 + 4 'Position Y du cadre suivant

        'Recto-Equipe (A-B)
        tRectangle = New Rectangle(tRectangle.Left, X1, L4 - 4 - L6, H1)
        ' Team A then team B, stacked, both with the same width and the same name-column width L7.
        SP_Recto_Equipe(tRectangle, EEquipe.A, L7)
        tRectangle.Y = X1 + H1 + 4
        SP_Recto_Equipe(tRectangle, EEquipe.B, L7)

        'Recto-Marques
        tRectangle = New Rectangle(X4 + L4 - L6, X1, L6, H1 + 4 + H1)
        If AStyle Then
            SP_Recto_Marque_U911_Score(tRectangle)
        Else
            SP_Recto_Marque_U911_Point(tRectangle)
        End If

        'Recto-Officiels
        tRectangle = New Rectangle(X4, X2, L4 - 4 - L6, 114)
        ' The officials box, 114 high, sits under the team boxes at X2.
        SP_Recto_Officiels(tRectangle)

        'Recto-Signatures
        tRectangle.Y = X2 + tRectangle.Height + 4
        ' The signature box follows 4 px lower: 90 high on 8-period sheets and 69 on 6-period
        ' ones.
        tRectangle.Height = If(APériode8, 90, 69)
        SP_Recto_Signature(tRectangle)

        'Recto-Résultats
        tRectangle = New Rectangle(tRectangle.Left + tRectangle.Width + 4, X2, L6, tRectangle.Top + tRectangle.Height - X2)
        SP_Recto_Résultats(tRectangle)

        'Version
        If AFeuille.APériodes = EPériode.Après Then
            tRectangle = New Rectangle(SP_MM(194), SP_MM(290), SP_MM(15), CEFonts.FontHeight(EFonts.Font08))
            ' The suffix is the day count from today to the match date. A match dated three days
            ' ago with no time part yields CFVersion & ".-3".
            Dim t = CFVersion & "." & AFeuille.AParamètres.ADate.Subtract(Date.Today).TotalDays.ToString.Trim
            SP_String(t, AFont08, tRectangle, ASFNear)
        End If

    End Sub

    ''' <summary>
    ''' Draws the title band: the category code in 36 pt bold at the left, the two sex labels
    ''' stacked beside it on U11 sheets, and on the right one line per team with its club name
    ''' fitted by SP_StringFont.
    ''' </summary>
    Private Sub SP_Recto_Titre(ByVal vRectangle As Rectangle)

        'Titre (Minibasket - U9 ou U11 - Masculins ou Féminins)
        Dim TRead As RectangleF = New RectangleF(vRectangle.Left + SP_MM(8), vRectangle.Top - 9, SP_MM(25), vRectangle.Height)
        Dim tRectangleF As RectangleF

        Dim tString = If(AU09, CU09, CU11)
        SP_String(tString, AFont36B, TRead, ASFCentre)
        ' U11 only. The labels use the upper and lower halves of the band. The double strike goes
        ' through Masculins when ASexe is True and through Féminins otherwise, and blank sheets
        ' leave both labels unstruck.
        If Not AU09 Then
            TRead.X += TRead.Width
            TRead.Y += 6
            TRead.Width = 87
            ' Half height using integer division: a 67 band gives 33 high label cells.
            TRead.Height = CInt(TRead.Height) \ 2
            tString = "Masculins"
            SP_String(tString, AFont14, TRead, ASFNoWrapNear)
            TRead.Y += 9
            If Not AVierge AndAlso ASexe Then SP_LineDouble(APenB15, TRead)
            TRead.Y += TRead.Height - 20
            TRead.Width = 80
            tString = "Féminins"
            SP_String(tString, AFont14, TRead, ASFNoWrapNear)
            TRead.Y += 9
            If Not AVierge AndAlso Not ASexe Then SP_LineDouble(APenB15, TRead)
        End If

        'Equipes A et B
        TRead = New RectangleF(vRectangle.Left + 349, vRectangle.Top, vRectangle.Width - 349, vRectangle.Height \ 2)
        ' Team lines start 349 px into the band, each half the band's height. The second line
        ' moves down by Height - 2, so the two lines overlap by 2 px.
        For tEquipe As EEquipe = 0 To 1

            'Gauche
            tString = "Equipe " & tEquipe.ToString & " :"
            ' "Equipe A :" is followed by the club name 95 px further right. The dotted leader is
            ' drawn over the name cell 5 px lower, so it reads as a fill-in line.
            SP_String(tString, AFont14, TRead, ASFNear)
            tRectangleF = New RectangleF(TRead.Left + 95, TRead.Top, TRead.Width - 95, TRead.Height)
            SP_StringFont(AFeuille.AEquipes(tEquipe).AClub.AEntité, AFont14, tRectangleF, ASFNear)

            'Pointillé
            SP_String(". . . . . . . . . . . . . . . . . . . . . . . . . . .", AFont14, tRectangleF, ASFNear, 5)

            TRead.Y += TRead.Height - 2

        Next

    End Sub

    ''' <summary>
    ''' Draws the framed match-details line as label/value pairs: Division, Poule, N°, Date, Heure
    ''' and Lieu. Each cell is sized from its text, with a minimum width.
    ''' </summary>
    Private Sub SP_Recto_Rencontre(ByVal vRectangle As Rectangle)

        Dim TII As Integer, tString As String, TRead As RectangleF

        '---Data
        With AFeuille

            Dim tDateTxt As String, tHeureTxt As String
            ' An unset (default) date leaves both the date cell and the time cell empty.
            If .AParamètres.ADate = Nothing Then
                tDateTxt = String.Empty
                tHeureTxt = String.Empty
            Else
                tDateTxt = .AParamètres.ADate.ToString(CDateLong)
                tHeureTxt = .AParamètres.AHeure & ":" & .AParamètres.AMinute
            End If

            ' Even indices hold labels and odd indices hold values. tDataI gives each cell's
            ' minimum width in the same order.
            Dim tDataS() As String = {"Division :", .AParamètres.ADivision, "Poule :", .AParamètres.APoule, _
                                      "N° :", .AParamètres.ANuméro.ToString("#"), "Date : ", tDateTxt, "Heure :", tHeureTxt, "Lieu :", .AParamètres.ALieu}

            Dim tDataI() As Integer = {61, 56, 47, 30, 26, 50, 41, 76, 50, 38, 37, 210}

            '---Affichages
            TRead = New RectangleF(vRectangle.Left + 6, vRectangle.Top, 0, vRectangle.Height)

            For TII = 0 To tDataI.Length - 1

                tString = tDataS(TII)
                TRead.X += TRead.Width
                ' A cell's width is its measured text width, plus 8 for values, raised to the
                ' minimum and capped at what remains of the line. A label measuring 55 with a
                ' minimum of 61 gets 61.
                TRead.Width = Math.Min(vRectangle.Right - TRead.Left, Math.Max(SP_Measure_Width(tString, 0, AFont11, ASFNear) + If(TII Mod 2 = 0, 0, 8), tDataI(TII)))
                ' The last value, Lieu, takes whatever width is left and shrinks its font to fit.
                ' Earlier cells are clipped by the no-wrap format.
                If TII = tDataI.Length - 1 Then
                    SP_StringFont(tString, AFont11, TRead, ASFNear)
                Else
                    SP_String(tString, AFont11, TRead, ASFNoWrapNear)
                End If

            Next TII 'Données

        End With

        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws one team box. It computes the base column width W1, the team-foul square width W2 and
    ''' three width tables, then draws the club header, the team-foul grid, 14 rows (time-outs,
    ''' headings, ten players, two coaches), the vertical rules and the foul tally.
    ''' </summary>
    Private Sub SP_Recto_Equipe(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal W3 As Integer)

        Dim TII As Integer
        ' W1 divides the width left after the licence column (73), the name column (W3) and a 3 px
        ' gap into 15 columns with LF, 14 on 8-period sheets and 12 on 6-period ones. A 518 wide
        ' box with W3 = 190 and no LF gives 252 / 14 = 18.
        Dim W1 As Single = (vRectangle.Width - 73 - W3 - 3) / If(APériode8, If(ALancersFrancs, 15, 14), 12)
        ' W2 splits the width that remains after also removing one W1 into 20 team-foul squares on
        ' 8-period sheets (4 periods × 5) or 15 on 6-period ones (3 × 5). The same example gives
        ' 234 / 20 = 11.7.
        Dim W2 As Single = (vRectangle.Width - 73 - W3 - W1 - 3) / If(APériode8, 20, 15)
        ' K3 is the row height. K4 starts at the top of the first of 14 rows, 266 above the
        ' bottom, which leaves 64 of a 330 box for the club header.
        Dim K3 As Single = 19
        Dim K4 As Single = vRectangle.Bottom - K3 * 14
        ' Zero widths collapse columns. E11 removes the last two period columns on 6-period sheets
        ' and E1F removes the LF column without free throws, while D3 keeps its 18 entries so
        ' every index stays fixed.
        Dim E11 As Single = If(APériode8, W1, 0)
        ' D1, next, holds the club header widths: team label, club name and team-foul title on the
        ' first line, then the N° Inf label, number, colour label and colour value on the second.
        ' The last is sized so the second line ends where the club-name cell does: 35 + 98 + 47 +
        ' D1(6) = 71 + D1(1).
        Dim E1F As Single = If(ALancersFrancs, W1, 0)
        '---Dimensions
        'Club
        Dim D1() As Single = {71, W3 + W1 - 6, vRectangle.Width - 73 - W3 - W1, 35, 98, 47, 71 + (W3 + W1 - 6) - 180}

        'Faute d'équipe
        Dim D2() As Single = {73 + W3 + W1, W1 * If(APériode8, If(ALancersFrancs, 9, 8), 6), 3, W1 * 5}

        'Lignes verticales du cadre principal (sauf temps morts)
        Dim D3() As Single = {73, W3, W1, W1, W1, W1, W1, E1F, W1, W1, E11, E11, 3, W1, W1, W1, W1, W1}
        '---Affichages
        SP_Equipe_Club(vRectangle, vEquipe, D1, K3)
        ' D2 gives the X offset of the period block from the box's left, the period block width
        ' (9, 8 or 6 columns), the 3 px gap and the five-column foul block. D3 lists all column
        ' widths from left to right: licence, name, jersey, four period columns, LF, four period
        ' columns, gap and fouls 1 to 5. The row methods below share these indices.
        SP_Equipe_FauteEquipe(vRectangle, vEquipe, D2, W2, K3)
        ' Row 0 holds the time-outs, row 1 the headings, rows 2 to 11 the players and rows 12 and
        ' 13 the two coaches. K4 advances one row height per iteration.
        For TII = 0 To 13 '14 lignes
            Select Case TII

                Case 0
                    SP_Equipe_TempsMorts(vRectangle, vEquipe, W3, D2, K3, K4)

                Case 1 '2ème ligne
                    SP_Equipe_Texte(vRectangle, D2, D3, K3, K4)

                Case 2 To 11 'Lignes joueurs
                    SP_Equipe_Joueur(vRectangle, vEquipe, TII, D2, D3, K3, K4)

                Case 12, 13 'Lignes entraineurs
                    SP_Equipe_Entraineur(vRectangle, vEquipe, TII, D2, D3, W1, K3, K4)

            End Select
            K4 += K3
        Next TII

        ' The vertical rules and the tally are drawn after the rows, so they sit on top of the row
        ' content.
        SP_Equipe_LigneVertical(vRectangle, D3, K3)

        SP_Equipe_CadreFautes(vRectangle, vEquipe, D3, W1, K3)

        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws the two header lines of a team box. The first holds the team label, the fitted club
    ''' name with a dotted leader, and the "Fautes d'équipe" title over the foul block; the second
    ''' holds the N° Inf and colour fields.
    ''' </summary>
    Private Sub SP_Equipe_Club(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal D1 As Single(), ByVal K3 As Single)

        Dim TString As String
        Dim TRead As RectangleF

        '---Affichages
        'Equipe et Club
        TRead = New RectangleF(vRectangle.Left + 6, vRectangle.Top, D1(0), K3 * 2)
        TString = "Equipe " & vEquipe.ToString & " :"
        SP_String(TString, AFont10B, TRead, ASFNoWrapNear)
        TRead.X += TRead.Width
        TRead.Width = D1(1)
        ' The club name is shrunk to its D1(1) cell. The first line is two rows high, but the foul
        ' title beside it uses only one row, so the team-foul grid can start on the second.
        SP_StringFont(AFeuille.AEquipes(vEquipe).AClub.AEntité, AFont10, TRead, ASFNoWrapNear)

        '---Pointillé
        SP_String(". . . . . . . . . . . . . . . . . . . . . . . . . . . . . . . .", AFont08, TRead, ASFNoWrapNear, 5)

        'Faute d'équipe
        TRead.X += TRead.Width
        TRead.Width = D1(2)
        TRead.Height = K3
        TString = "Fautes d'équipe"
        SP_String(TString, AFont08, TRead, ASFCentre)

        '---Data
        'Ligne suivante
        'Numéro Infomatique
        TRead = New RectangleF(vRectangle.Left + 6, vRectangle.Top + (K3 * 2), D1(3), K3)
        TString = "N° Inf :"
        SP_String(TString, AFont08, TRead, ASFNoWrapNear)
        TRead.X += TRead.Width
        TRead.Width = D1(4)
        ' CGroupement is prefixed to the club's AInformatique number.
        TString = CGroupement & AFeuille.AEquipes(vEquipe).AClub.AInformatique
        SP_String(TString, AFont10, TRead, ASFNoWrapNear)

        '---Pointillé
        SP_String(". . . . . . . . . . . . . . .", AFont08, TRead, ASFNoWrapNear, 5)

        'Couleurs
        TRead.X += TRead.Width
        TRead.Width = D1(5)
        TString = "Couleur :"
        SP_String(TString, AFont08, TRead, ASFNoWrapNear)
        TRead.X += TRead.Width
        TRead.Width = D1(6)
        ' The colour name is looked up in CCouleursEquipe by the club's ACouleur; blank sheets
        ' leave it empty.
        TString = If(AVierge, String.Empty, CCouleursEquipe(AFeuille.AEquipes(vEquipe).AClub.ACouleur).ANom)
        SP_String(TString, AFont10, TRead, ASFNoWrapNear)

        '---Pointillé
        SP_String(". . . . . . . . . . . . . .", AFont08, TRead, ASFNoWrapNear, 5)

    End Sub

    ''' <summary>
    ''' Draws the team-foul grid. For each half it shows a period label and five numbered squares
    ''' per period; squares are crossed for each team foul counted in that period and double-struck
    ''' once the sheet has passed that period. K2 receives W2, the square width.
    ''' </summary>
    Private Sub SP_Equipe_FauteEquipe(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal D2 As Single(), ByVal K2 As Single, ByVal K3 As Single)

        Dim TRead As RectangleF, TPen As Pen
        Dim Lig As Integer, Col As Integer, TPériode As EPériode

        '---Data
        Dim tListeLicencié As ClsListeLicenciés = AFeuille.ALicenciés
        Dim tLicencié As ClsLicencié
        Dim tFPeriodes As ClsPériode
        Dim tFautes As ClsFaute
        Dim tNbPériodes = If(APériode8, 4, 3)
        ' Tally indexed directly by period value, with eleven slots.
        Dim TNbFautes(10) As Integer

        ' Every foul in every period list of every player of the team counts once. It is bucketed
        ' by the foul's own AFPériode, not by the list it sits in.
        For Each tLicencié In tListeLicencié.Listes(ModEnumération.CELicencié.ACodeJoueurs(vEquipe))

            For Each tFPeriodes In tLicencié.APériode.Values
                For Each tFautes In tFPeriodes
                    TNbFautes(tFautes.AFPériode) += 1
                Next tFautes
            Next tFPeriodes

        Next tLicencié

        '---Affichages
        'Faute d'une équipe
        For Lig = 0 To 1
            ' The first line holds the first half and the second line the second half. They sit 20
            ' and 40 px below the box top when K3 is 19.
            TRead = New RectangleF(vRectangle.Left + D2(0), vRectangle.Top + ((K3 + 1) * (Lig + 1)), K2, K3 - 2)
            For Periode = 0 To tNbPériodes - 1
                ' Period value for the cell. The first line takes 1 to n; the second starts at n +
                ' 2, skipping one value. On an 8-period sheet the second line's first period is 1
                ' + 4 + 1 + 0 = 6.
                TPériode = 1 + (Lig * tNbPériodes) + If(Lig = 1, 1, 0) + Periode
                ' When there is a forfeit everything is drawn in black; otherwise odd periods (1,
                ' 3, 5 and 7) use the red pen.
                If AFeuille.AForfaitMotif <> EForfait.Sans Then
                    TPen = APenB15
                Else
                    Select Case TPériode
                        Case EPériode.Période1, EPériode.Période3, EPériode.Période5, EPériode.Période7
                            TPen = APenR15
                        Case Else
                            TPen = APenB15
                    End Select
                End If

                For Col = 0 To 4
                    If Col = 0 Then 'La première colonne
                        ' Column 0 holds the right-aligned period label from SDouble at running
                        ' index 0 upward, shifted 1 px down.
                        SP_String(SDouble(Lig * tNbPériodes + Periode), AFont08, TRead, ASFFar, 1)
                    Else 'Les autres colonnes
                        SP_String(Col.ToString, AFont08, TRead, ASFCentre)
                        AGraphics.DrawRectangles(APenB1, {TRead})
                        ' Squares up to the foul count get a diagonal: with 3 fouls, squares 1 to
                        ' 3 are crossed.
                        If TNbFautes(TPériode) >= Col Then
                            SP_LineDiagonal(TPen, TRead)
                        Else
                            ' Unused squares stay blank before the match. They are double-struck
                            ' once APériodes is past this period or at Après. The cases are tested
                            ' in order, so Avant matches first.
                            Select Case AFeuille.APériodes
                                Case EPériode.Avant
                                Case Is > TPériode
                                    SP_LineDouble(TPen, TRead)
                                Case EPériode.Après
                                    SP_LineDouble(TPen, TRead)
                            End Select
                        End If
                    End If
                    TRead.X += K2
                Next Col

            Next Periode

        Next Lig

    End Sub

    ''' <summary>
    ''' Draws row 0 of a team box: the top rule over the period and foul blocks, the four column
    ''' titles, and for each half the time-out boxes followed by a summary box.
    ''' </summary>
    Private Sub SP_Equipe_TempsMorts(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal W3 As Integer, ByVal D2 As Single(), _
                                     ByVal K3 As Single, ByVal K4 As Single)

        Dim tTempsMort As Integer, tII As Integer
        Dim tSingle As Single, TRead As RectangleF, tString As String

        '---Dimensions
        'Temps morts , périodes de jeu et Fautes
        Dim tTitré() As String = {"Temps morts :", "Périodes de jeu", String.Empty, "Fautes"}

        '---Data
        Dim tStringsA()() As String = If(APériode8, _
                                        New String()() {New String() {SDouble(0), SDouble(1), SDouble(2), SDouble(3), String.Empty}, _
                                                        New String() {SDouble(4), SDouble(5), SDouble(6), SDouble(7), String.Empty}}, _
                                        New String()() {New String() {SDouble(0), SDouble(1), SDouble(2), String.Empty}, _
                                                        New String() {SDouble(3), SDouble(4), SDouble(5), String.Empty}})

        '---Affichages
        'Ligne
        TRead = New RectangleF(vRectangle.Left + D2(0), K4, D2(1), 0)
        ' A zero-height rectangle makes SP_Line horizontal. The rule covers the period block,
        ' skips the 3 px gap and continues over the foul columns.
        SP_Line(APenB1, TRead)
        TRead.X += TRead.Width + D2(2)
        TRead.Width = D2(3)
        SP_Line(APenB1, TRead)

        'Titre et détail des chiffres

        '---Affichage
        TRead = New RectangleF(vRectangle.Left + 6, TRead.Top, 0, K3) 'Réinitialisation
        ' Titles: "Temps morts :" spans the licence-to-jersey width minus its 6 px inset, then the
        ' period, gap and foul titles use the D2 widths.
        For Colonne = 0 To 3 '4 colonnes

            TRead.X += TRead.Width
            TRead.Width = D2(Colonne)
            TRead.Width -= (If(Colonne = 0, 6, 0))
            SP_String(tTitré(Colonne), AFont08, TRead, If(Colonne = 0, ASFNoWrapNear, ASFCentre))

        Next Colonne

        '---Affichage
        TRead.X = vRectangle.Left + 80
        ' Boxes start 80 px in and are (W3 - 9) / 11 wide. TRead.X is not reset between the two
        ' lines, so the second half's boxes continue on the same row after the first half's
        ' summary box.
        TRead.Width = (W3 - 9) / 11
        TRead.Height = K3 - 2
        For Ligne = 0 To tStringsA.Length - 1 '2 lignes

            tString = String.Empty
            ' tII offsets the period index by the number of periods per half.
            tII = Ligne * If(APériode8, 4, 3)

            For Colonne = 0 To tStringsA(Ligne).Length - 1 '5 colonnes

                ' The last entry of each line is the summary box, followed by a 4 px gap; the
                ' other boxes touch.
                If Colonne = tStringsA(Ligne).Length - 1 Then

                    AGraphics.DrawRectangles(APenB1, {TRead})
                    ' The summary box shows the value kept from the last used time-out on this
                    ' line. Without one, it is double-struck once APériodes exceeds 5 (first line
                    ' only) or at Après.
                    If Not String.IsNullOrEmpty(tString) Then
                        SP_String(tString, AFont09, TRead, ASFCentre)
                    ElseIf (AFeuille.APériodes > 5 AndAlso Ligne = 0) OrElse AFeuille.APériodes = EPériode.Après Then
                        SP_LineDouble(APenB15, TRead)
                    End If

                    tSingle = TRead.Width + 4

                Else

                    SP_String(tStringsA(Ligne)(Colonne), AFont08, TRead, ASFCentre, 1)
                    ' The AScores index is 1 + tII + Colonne, raised by one from 5 upward, so slot
                    ' 5 is skipped. On 8-period sheets the second line's first box computes 1 + 4
                    ' + 0 = 5 and reads slot 6. A nonzero ATempsMort crosses the box, and that
                    ' value minus one is kept for the summary box.
                    tTempsMort = AFeuille.AEquipes(vEquipe).AScores(1 + tII + Colonne + If(1 + tII + Colonne >= 5, 1, 0)).ATempsMort
                    If tTempsMort <> 0 Then
                        SP_Croix(APenB15, TRead)
                        tString = (tTempsMort - 1).ToString
                    End If

                    tSingle = TRead.Width

                End If

                TRead.X += tSingle

            Next Colonne 'Colonnes

        Next Ligne 'Lignes

    End Sub

    ''' <summary>
    ''' Draws row 1: the column headings aligned on D3, including the LF label and the five foul
    ''' numbers. A rule tops the licence-to-jersey span.
    ''' </summary>
    Private Sub SP_Equipe_Texte(ByVal vRectangle As Rectangle, ByVal D2 As Single(), ByVal D3 As Single(), ByVal K3 As Single, ByVal K4 As Single)

        Dim TII As Integer, TRead As RectangleF, TIndex As Integer

        '---Data
        Dim tString() As String = {"N° Licence", "Noms des joueurs", "N°", _
                                   SDouble(0), SDouble(1), SDouble(2), SDouble(3), _
                                   "LF", _
                                   SDouble(4), SDouble(5), SDouble(6), SDouble(7), _
                                   String.Empty, _
                                   "1", "2", "3", "4", "5"}

        '---Affichages
        SP_Line(APenB1, vRectangle.Left, K4, D2(0), 0)
        TRead = New RectangleF(vRectangle.Left, K4, 0, K3) 'Réinitialisation
        For TII = 0 To tString.Length - 1
            TRead.X += TRead.Width
            TRead.Width = D3(TII)
            ' The period headings (indices 3 to 10) drop 1 px. The offset overload of SP_String
            ' also skips zero-width cells, so collapsed LF or last-period columns print nothing.
            TIndex = If(TII >= 3 AndAlso TII <= 10, 1, 0)
            SP_String(tString(TII), AFont08, TRead, ASFCentre, TIndex)
        Next TII

    End Sub

    ''' <summary>
    ''' Draws one player row for vIndex 2 to 11: licence, name with sex prefix, jersey, a presence
    ''' mark per period, free-throw points, and fouls with their repair codes. After the match it
    ''' adds strike lines through the parts left empty.
    ''' </summary>
    Private Sub SP_Equipe_Joueur(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal vIndex As Integer, _
                                 ByVal D2 As Single(), ByVal D3 As Single(), ByVal K3 As Single, ByVal K4 As Single)

        Dim tEnJeu As Boolean, tPorte As Boolean

        '---Affichage des cadres devant
        SP_Line(If(vIndex = 2, APenB1, APenB05), vRectangle.Left, K4, D2(0) + D2(1), 0)
        SP_Line(If(vIndex = 2, APenB1, APenB05), vRectangle.Left + D2(0) + D2(1) + D2(2), K4, D2(3), 0)

        '---Data et Affichages
        'Début
        Dim TRead As New RectangleF(vRectangle.Left, K4, D3(0), K3) 'Réinitialisation

        'Licencié joueur
        Dim tDépartK2 As Single = (K3 / 2) + 1
        Dim tListeJ = AFeuille.ALicenciés.Listes(ModEnumération.CELicencié.ACodeJoueurs(vEquipe))
        ' The team's players are sorted with ClsComparaison_Joueur before each row, so row vIndex
        ' shows the player at position vIndex - 2 in that order. A row past the end of the list is
        ' left empty or struck.
        tListeJ.Sort(New ClsComparaison_Joueur)
        If tListeJ.Count > vIndex - 2 Then

            Dim tJoueur = tListeJ(vIndex - 2)

            'Numéro de licence
            TRead.X = vRectangle.Left
            TRead.Width = D3(0)
            SP_String(tJoueur.ALicence, AFont09, TRead, ASFCentre)
            TRead.X += TRead.Width + 6
            TRead.Width = D3(1) - 6

            'Nom-Prénom
            Dim sTexte As String = DSexes(If(AU09, 0, If(ASexe, If(tJoueur.ASexe = ESexe.Masculin, 1, 0), If(tJoueur.ASexe = ESexe.Féminin, 2, 0)))) & tJoueur.ANomPrénom
            SP_String(sTexte, AFont09, TRead, ASFNoWrapNear)
            TRead.X += TRead.Width
            TRead.Width = D3(2)
            sTexte = tJoueur.Maillot
            SP_String(sTexte, AFont09, TRead, ASFCentre)

            'Croix
            For Periode As EPériode = EPériode.Période1 To If(APériode8, EPériode.Période8, EPériode.Période6)
                TRead.X += TRead.Width
                TRead.Width = D3(Periode - 1 + 3)
                Dim TPen As Pen

                ' Presence marks are black for Période2, 4, 6 and 8 and red for the other
                ' values.
                Select Case Periode
                    Case EPériode.Période2, EPériode.Période4, EPériode.Période6, EPériode.Période8
                        TPen = APenB15
                    Case Else
                        TPen = APenR15
                End Select

                Dim TPoint As ClsPériode = tJoueur.APériode(Periode)

                ' With free throws, the MiTemps column shows the player's free-throw points in
                ' blue; the "#" format leaves zero blank.
                If Periode = EPériode.MiTemps AndAlso ALancersFrancs Then
                    sTexte = TPoint.APoint.ToString("#")
                    SP_String(sTexte, AFont09, ABrushL, TRead, ASFCentre)
                Else
                    ' Presence marks: a cross for Avant, a plus for Pendant and a dot for Modifié.
                    ' Any mark sets tEnJeu, which spares the row from the end-of-match strikes.
                    Select Case TPoint.AEnjeu
                        Case EEnjeu.Avant
                            SP_Croix(TPen, TRead)
                            tEnJeu = True
                        Case EEnjeu.Pendant
                            SP_Plus(TPen, TRead)
                            tEnJeu = True
                        Case EEnjeu.Modifié
                            SP_Point(TPen.Brush, TRead)
                            tEnJeu = True
                    End Select
                End If

            Next Periode

            'Fautes
            Dim tTexteF As New List(Of Tuple(Of String, String, EPériode))
            ' Each tTexteF entry holds the foul label, the repair label and the period that sets
            ' its colour.
            Dim tFautesT As Integer
            For Periode As EPériode = EPériode.Période1 To If(APériode8, EPériode.Période8, EPériode.Période6)
                For Each TFaute In tJoueur.APériode(Periode)
                    Select Case TFaute.AFTypeFaute

                        ' Fights are listed as disqualifying fouls. From the sixth entry on, an
                        ' LF_2 repair is printed as LF_1_2 and any other repair as LF_1. A fight
                        ' also forces the row's foul columns to be filled.
                        Case EFaute.Bagarre_Joueur
                            Dim TRépar As ERéparation
                            If tTexteF.Count >= 5 Then
                                TRépar = If(TFaute.AFRéparation = ERéparation.LF_2, ERéparation.LF_1_2, ERéparation.LF_1)
                            Else
                                TRépar = TFaute.AFRéparation
                            End If
                            tTexteF.Add(Tuple.Create(CEFautes.EString(EFaute.Disqualifiante_Joueur), CERéparation.EString(TRépar), Periode))
                            tPorte = True

                        Case Else
                            ' Other fouls keep their own type and repair and are coloured by their
                            ' AFPériode, whereas fights use the loop period.
                            tTexteF.Add(Tuple.Create(CEFautes.EString(TFaute.AFTypeFaute), CERéparation.EString(TFaute.AFRéparation), TFaute.AFPériode))
                            Select Case TFaute.AFTypeFaute
                                ' Antisportive and player technical fouls are counted for the
                                ' two-foul rule below.
                                Case EFaute.Antisportive, EFaute.Technique_Joueur
                                    tFautesT += 1
                            End Select

                    End Select

                Next TFaute

            Next Periode

            ' After a fight, the list is padded to five entries with fight labels in black (period
            ' Après).
            If tPorte Then 'Remplis tout le temps
                For I = tTexteF.Count To 4
                    tTexteF.Add(Tuple.Create(CEFautes.EString(EFaute.Bagarre_Joueur), String.Empty, EPériode.Après))
                Next I
            Else
                ' Exactly two antisportive or technical fouls, with room left, adds a "GD" entry,
                ' drawn in the smaller font.
                If tFautesT = 2 AndAlso tTexteF.Count < 5 Then tTexteF.Add(Tuple.Create("GD", String.Empty, EPériode.Après))
            End If

            'Colonnes des fautes
            TRead.X += TRead.Width + D3(12)
            ' Skips the 3 px gap to reach the first foul column.
            TRead.Width = 0 'Réinitialisation
            For Periode = 0 To 5 '6 colonnes
                TRead.X += TRead.Width
                ' Six passes cover five foul columns. Pass 5 reuses the fifth column's width
                ' (index 17), so a sixth entry is drawn just after the fifth.
                TRead.Width = D3(Periode - If(Periode = 5, 1, 0) + 13)

                If tTexteF.Count > Periode Then

                    Dim pTexte = tTexteF(Periode)
                    ' Entries from odd periods (1, 3, 5 and 7) print red; all others print black.
                    Dim tBrush = If(pTexte.Item3 = EPériode.Période1 OrElse pTexte.Item3 = EPériode.Période3 OrElse pTexte.Item3 = EPériode.Période5 OrElse pTexte.Item3 = EPériode.Période7, ABrushR, ABrushB)
                    If String.IsNullOrEmpty(pTexte.Item2) Then

                        Dim tAFont = If(pTexte.Item1 = "GD", AFont08, AFont09)
                        SP_String(pTexte.Item1, tAFont, tBrush, TRead, ASFCentre)

                    Else

                        ' With a repair code, the foul label shifts 3 px left and the code is
                        ' drawn 4 px right of the cell's position and 3 px lower in Font07. Both
                        ' offsets are undone afterwards.
                        TRead.X -= 3
                        SP_String(pTexte.Item1, AFont09, tBrush, TRead, ASFCentre)
                        TRead.X += 7
                        TRead.Y += 3
                        SP_String(pTexte.Item2, AFont07, tBrush, TRead, ASFCentre)
                        TRead.X -= 4
                        TRead.Y -= 3

                    End If

                ElseIf AFeuille.APériodes = EPériode.Après Then

                    ' After the match, the first empty column starts one strike across all
                    ' remaining foul columns: with two fouls it begins at column 2 and spans three
                    ' columns less 6 px. Setting Periode to 6 ends the loop.
                    If Periode <> 5 Then SP_Line(APenB15, TRead.Left + 3, TRead.Top + tDépartK2, (TRead.Width * (5 - Periode)) - 6, 0)
                    Periode = 6

                Else
                    ' Before the match ends, empty foul columns are left blank and the loop stops.
                    Periode = 6
                End If

            Next Periode

            ' After the match, a listed player with no presence mark gets strike lines through the
            ' licence, name and jersey and through the span labelled Signature, which has the
            ' period block's width.
            If tEnJeu = False AndAlso AFeuille.APériodes = EPériode.Après Then
                TRead = New RectangleF(vRectangle.Left + 3, TRead.Top + tDépartK2, D3(0) - 6, 0) 'Numéro de licence
                SP_Line(APenB15, TRead)
                TRead.X += TRead.Width + 6
                TRead.Width = D3(1) - 6 'Noms-Prénoms
                SP_Line(APenB15, TRead)
                TRead.X += TRead.Width + 6
                TRead.Width = D3(2) - 6 'Maillot
                SP_Line(APenB15, TRead)
                TRead.X += TRead.Width + 6
                TRead.Width = D2(1) - 6 'Signature
                SP_Line(APenB15, TRead)
            End If

        ElseIf AFeuille.APériodes = EPériode.Après Then

            ' After the match, a row with no player is struck throughout, foul columns included.
            TRead = New RectangleF(vRectangle.Left + 3, TRead.Top + tDépartK2, D3(0) - 6, 0) 'Numéro de licence
            SP_Line(APenB15, TRead)
            TRead.X += TRead.Width + 6
            TRead.Width = D3(1) - 6 'Noms-Prénoms
            SP_Line(APenB15, TRead)
            TRead.X += TRead.Width + 6
            TRead.Width = D3(2) - 6 'Maillot
            SP_Line(APenB15, TRead)
            TRead.X += TRead.Width + 6
            TRead.Width = D2(1) - 6 'Signature
            SP_Line(APenB15, TRead)
            TRead.X += TRead.Width + D2(2) + 6
            TRead.Width = D2(3) - 6 'Fautes
            SP_Line(APenB15, TRead)

        End If

    End Sub

    ''' <summary>
    ''' Draws a coach row. I1 = 12 uses the first coach code and 13 the second. It shows licence,
    ''' label, name, signature strokes and up to three foul columns, or strike lines after the match
    ''' when the coach is absent or the team forfeited.
    ''' </summary>
    Private Sub SP_Equipe_Entraineur(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal I1 As Integer, ByVal D2 As Single(), _
                                     ByVal D3 As Single(), ByVal K1 As Single, ByVal K3 As Single, ByVal K4 As Single)

        Dim tLicencié As ClsLicencié = Nothing, tEnJeu As Boolean, tFautesC = 0

        '---Position et Dimensions
        Dim TRead As New RectangleF(vRectangle.Left, K4, 0, K3) 'Réinitialisation

        Dim tEnum = CELicencié.ACodeEntraineurs(vEquipe)(If(I1 = 12, 0, 1))

        Dim tString As String = CELicencié.EString(tEnum) & " : "
        ' kLargeurT spans from the end of the licence column to the end of the second foul column.
        ' kLargeurI is the measured label width plus 3. kLargeurF, two period columns plus 3,
        ' holds the signature.
        Dim kLargeurT = D2(0) + D2(1) + D3(12) + D3(13) + D3(14) - D3(0)
        Dim kLargeurI = SP_Measure_Width(tString, kLargeurT, AFont08, ASFNear) + 3
        Dim kLargeurF = D3(8) + D3(9) + 3
        Dim KDecalage As Single = (K3 / 2) + 1

        '---Cadre
        SP_Line(If(I1 = 12, APenB1, APenB05), vRectangle.Left, K4, vRectangle.Width, 0)

        '--1Partie
        If AFeuille.ALicenciés.TryGetValue(tEnum, tLicencié) Then

            'N° Licence
            TRead.Width = D3(0)
            SP_String(tLicencié.ALicence, AFont09, TRead, ASFCentre)

            'Informé et Nom
            TRead.X += TRead.Width + 6
            TRead.Width = kLargeurI
            SP_String(tString, AFont08, TRead, ASFNoWrapNear)
            TRead.X += TRead.Width
            ' The name takes what is left after the label, the signature and a 6 px margin.
            TRead.Width = kLargeurT - kLargeurI - kLargeurF - 6
            SP_String(tLicencié.ANomPrénom, AFont09, TRead, ASFNoWrapNear)

            'Signature
            TRead.X += TRead.Width
            TRead.Width = kLargeurF
            ' Signature strokes are drawn only when some exist, with no margin.
            If tLicencié.ASignature.Count Then SP_Signature(tLicencié.ASignature, TRead, New Rectangle)

            '---Fautes
            Dim tTexteF As New List(Of Tuple(Of String, String, EPériode))
            For Periode As EPériode = EPériode.Période1 To If(APériode8, EPériode.Période8, EPériode.Période6)
                For Each TFaute In tLicencié.APériode(Periode)
                    Select Case TFaute.AFTypeFaute

                        ' Coach fights are listed as disqualifying; from the fourth entry on, the
                        ' repair is reduced as it is for players.
                        Case EFaute.Bagarre_Coach
                            Dim TRépar As ERéparation
                            If tTexteF.Count >= 3 Then
                                TRépar = If(TFaute.AFRéparation = ERéparation.LF_2, ERéparation.LF_1_2, ERéparation.LF_1)
                            Else
                                TRépar = TFaute.AFRéparation
                            End If
                            tTexteF.Add(Tuple.Create(CEFautes.EString(EFaute.Disqualifiante_Coach), CERéparation.EString(TRépar), Periode))
                            tEnJeu = True

                        Case Else
                            tTexteF.Add(Tuple.Create(CEFautes.EString(TFaute.AFTypeFaute), CERéparation.EString(TFaute.AFRéparation), TFaute.AFPériode))
                            If TFaute.AFTypeFaute = EFaute.Technique_Coach Then tFautesC += 1

                    End Select
                Next TFaute
            Next Periode

            ' After a fight, the list is padded to three entries.
            If tEnJeu Then 'Remplis tout le temps
                For I = tTexteF.Count To 2
                    tTexteF.Add(Tuple.Create(CEFautes.EString(EFaute.Bagarre_Coach), String.Empty, EPériode.Après))
                Next I
            Else
                ' Exactly two coach technical fouls, with exactly two entries, adds a "GD" entry.
                If tFautesC = 2 AndAlso tTexteF.Count = 2 Then tTexteF.Add(Tuple.Create("GD", String.Empty, EPériode.Après))
            End If

            '3 dernières colonnes
            For Periode = 0 To 2 '3 colonnes

                ' Three foul columns, each D3(14) wide, follow the signature cell.
                TRead.X += TRead.Width
                TRead.Width = D3(14)

                If tTexteF.Count > Periode Then

                    Dim pTexte = tTexteF(Periode)
                    Dim tBrush = If(pTexte.Item3 = EPériode.Période1 OrElse pTexte.Item3 = EPériode.Période3 OrElse pTexte.Item3 = EPériode.Période5, ABrushR, ABrushB)
                    If String.IsNullOrEmpty(pTexte.Item2) Then

                        Dim tAFont = If(pTexte.Item1 = "GD", AFont08, AFont09)
                        SP_String(pTexte.Item1, tAFont, tBrush, TRead, ASFCentre)

                    Else

                        TRead.X -= 3
                        SP_String(pTexte.Item1, AFont09, tBrush, TRead, ASFCentre)
                        TRead.X += 7
                        TRead.Y += 3
                        SP_String(pTexte.Item2, AFont07, tBrush, TRead, ASFCentre)
                        TRead.X -= 4
                        TRead.Y -= 3

                    End If

                ElseIf AFeuille.APériodes = EPériode.Après Then

                    ' After the match, the first empty column strikes the remaining ones; setting
                    ' Periode to 4 ends the loop.
                    SP_Line(APenB15, TRead.Left + 3, TRead.Top + (K3 / 2), (TRead.Width * (3 - Periode)) - 6, 0)
                    Periode = 4

                Else
                    Periode = 4

                End If

            Next Periode

            ' When this team forfeited, after the match strike lines cross the licence and the
            ' name-and-signature span.
            If Not AFeuille.AForfaitMotif = EForfait.Sans AndAlso AFeuille.AForfaitEquipe = vEquipe AndAlso AFeuille.APériodes = EPériode.Après Then
                TRead = New RectangleF(vRectangle.Left + 3, TRead.Top + KDecalage, D3(0) - 6, 0) 'Numéro de licence
                SP_Line(APenB15, TRead)
                TRead.X += TRead.Width + kLargeurI + 9
                TRead.Width = kLargeurT - kLargeurI - 9 'Noms-Prénoms et Signature
                SP_Line(APenB15, TRead)
            End If

        Else

            ' With no coach recorded, only the label is printed. After the match, the licence, the
            ' name-and-signature span and the three foul columns (K1 × 3) are struck.
            TRead.X += D3(0) + 6
            TRead.Width = kLargeurI
            SP_String(tString, AFont08, TRead, ASFNear)

            If AFeuille.APériodes = EPériode.Après Then
                TRead = New RectangleF(vRectangle.Left + 3, TRead.Top + KDecalage, D3(0) - 6, 0) 'Numéro de licence
                SP_Line(APenB15, TRead)
                TRead.X += TRead.Width + kLargeurI + 9
                TRead.Width = kLargeurT - kLargeurI - 9 'Noms-Prénoms et Signature
                SP_Line(APenB15, TRead)
                TRead.X += TRead.Width + 6
                TRead.Width = K1 * 3 - 6 'Fautes
                SP_Line(APenB15, TRead)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws the column rules over the lower 13 rows of a team box. TRead's Y and height are
    ''' changed cumulatively from one column to the next, so some rules stop above the coach rows
    ''' and others rise into the time-out row.
    ''' </summary>
    Private Sub SP_Equipe_LigneVertical(ByVal vRectangle As Rectangle, ByVal D3 As Single(), ByVal K3 As Single)

        Dim K13 As Single = K3 * 13
        Dim TPen As Pen

        '---Data et Affichages
        Dim TRead As New RectangleF(vRectangle.Left, vRectangle.Bottom - K13, 0, K13)
        ' Tracing the span in rows of K3: index 0 covers all 13 rows; 1 shrinks to 11 (headings
        ' and players); 2 starts one row higher and covers 12; 3 and 13 drop back to 11; 11 rises
        ' again to 12; the others keep the current span. The 1 px rule at index 5 or 6 marks the
        ' end of the third or fourth period column, on 6- or 8-period sheets respectively.
        For I = 0 To 16
            Select Case I
                Case 1
                    TRead.X += D3(I)
                    TRead.Height -= (K3 * 2)
                    TPen = APenB05
                Case 2
                    TRead.X += D3(I)
                    TRead.Y -= K3
                    TRead.Height += K3
                    TPen = APenB1
                Case 3, 13
                    TRead.X += D3(I)
                    TRead.Y += K3
                    TRead.Height -= K3
                    TPen = APenB05
                Case 5
                    TRead.X += D3(I)
                    TPen = If(APériode8, APenB05, APenB1)
                Case 6
                    TRead.X += D3(I)
                    TPen = If(APériode8, APenB1, APenB05)
                Case 7
                    TRead.X += D3(I)
                    TPen = If(APériode8 And AU09, APenB1, APenB05)
                Case 11
                    TRead.X += D3(I)
                    TRead.Y -= K3
                    TRead.Height += K3
                    TPen = APenB1
                Case 12
                    TRead.X += D3(I)
                    TPen = APenB1
                Case Else
                    TRead.X += D3(I)
                    TPen = APenB05
            End Select
            SP_Line(TPen, TRead)
        Next I

        '---Ligne Horizontale
        TRead = New RectangleF(TRead.Left - (D3(13) * 3), vRectangle.Bottom - (K3 * 2), 0, K3 * 2)
        ' Separators inside the two coach rows. They start three foul-column widths back from the
        ' last rule and step by D3(15) to D3(17).
        For I = 15 To 17
            TRead.X += D3(I)
            SP_Line(If(I = 13, APenB1, APenB05), TRead)
        Next I

    End Sub

    ''' <summary>
    ''' Draws the running foul tally over the foul columns as three staircases. Each player and
    ''' coach gets a vertical tick at the count reached, and horizontal links join consecutive
    ''' licensees.
    ''' </summary>
    Private Sub SP_Equipe_CadreFautes(ByVal vRectangle As Rectangle, ByVal vEquipe As EEquipe, ByVal D3 As Single(), ByVal K1 As Single, ByVal K3 As Single)

        Dim tFeuille As ClsFeuille
        Dim tLicencié As ClsLicencié
        Dim TPériode As EPériode

        '---Dimensions
        Dim tDepX As Single = vRectangle.Left
        Dim TII As Integer, tDepY As Single, tSingle As Single
        ' tDepX ends at the start of the first foul column (the sum of D3(0) to D3(12)). tSingle,
        ' two foul columns further right, is where the coach tally starts.
        For TII = 0 To 12
            tDepX += D3(TII)
        Next TII
        tSingle = tDepX + D3(13) + D3(14) 'Avec ligne intermédiaire

        '---Data
        Dim tLicMarque(1) As SortedList(Of Integer, ClsLicencié)
        tLicMarque(0) = New SortedList(Of Integer, ClsLicencié)
        tLicMarque(1) = New SortedList(Of Integer, ClsLicencié)
        ' Players are keyed by jersey number; a negative number is replaced by a negative key
        ' derived from the list's current size, so it does not overwrite another entry. Coaches
        ' are keyed by ACodeL.AIndex. SortedList keeps the rows in key order.
        For Each tLicencié In AFeuille.ALicenciés.Values
            If tLicencié.ACodeL.AEquipe = vEquipe Then
                Select Case tLicencié.ACodeL.AFonction
                    Case EFonctions.Joueur
                        tLicMarque(0)(If(tLicencié.ANuméro < 0, -(tLicMarque(0).Count + 1), tLicencié.ANuméro)) = tLicencié
                    Case EFonctions.Entraineur
                        tLicMarque(1)(tLicencié.ACodeL.AIndex) = tLicencié
                End Select
            End If
        Next tLicencié

        '---Comptage
        tFeuille = AFeuille
        ' Three tallies per licensee, with ten player slots and two coach slots.
        Dim tFouls(1)(,) As Integer
        tFouls(0) = New Integer(2, 9) {}
        tFouls(1) = New Integer(2, 1) {}
        For TII = 0 To 1
            Dim TNumLicIndex As Integer = 0
            For Each tLicencié In tLicMarque(TII).Values
                Dim tPériode1 As Integer = 0
                Dim tPériode2 As Integer = 0
                Dim tPériode3 As Integer = 0

                ' Only fouls in the first three period pairs (8 periods) or the first two (6
                ' periods) are counted, pair by pair. Each pair counts only once the sheet has
                ' moved past its second period.
                For TPériode = EPériode.Période1 To If(APériode8, EPériode.Période6, EPériode.Période4)
                    For Each tPériodeF In tLicencié.APériode(TPériode)
                        Select Case TPériode
                            Case EPériode.Période1, EPériode.Période2
                                If tFeuille.APériodes > EPériode.Période2 Then tPériode1 += 1
                            Case EPériode.Période3, EPériode.Période4
                                If tFeuille.APériodes > EPériode.Période4 Then tPériode2 += 1
                            Case EPériode.Période5, EPériode.Période6
                                If tFeuille.APériodes > EPériode.Période6 Then tPériode3 += 1
                        End Select
                    Next tPériodeF
                Next TPériode

                ' Row 0 sums all counted pairs, row 1 the first two pairs and row 2 the first
                ' pair, each capped at 5 to stay within the five columns. Pairs with 2, 1 and 3
                ' fouls give 5, 3 and 2.
                tFouls(TII)(0, TNumLicIndex) = Math.Min(tPériode1 + tPériode2 + tPériode3, 5)
                tFouls(TII)(1, TNumLicIndex) = Math.Min(tPériode1 + tPériode2, 5)
                tFouls(TII)(2, TNumLicIndex) = Math.Min(tPériode1, 5)

                TNumLicIndex += 1
            Next tLicencié
        Next TII

        '---Affichages
        For TII = 0 To 1
            Dim tArray = tFouls(TII)
            ' Player tallies start at the first player row; coach tallies start at the first coach
            ' row.
            Dim TRead As RectangleF = If(TII = 0, _
                                         New RectangleF(tDepX, vRectangle.Bottom - (K3 * 12), K1, K3), _
                                         New RectangleF(tSingle, vRectangle.Bottom - (K3 * 2), K1, K3))
            For TLig = 0 To tArray.GetLength(0) - 1
                For TCol = 0 To tArray.GetLength(1) - 1
                    tDepY = tArray(TLig, TCol)
                    ' A tick at count × K1 marks each licensee's row, and a horizontal link at the
                    ' next row boundary runs from the next licensee's count back to this one.
                    ' Counts 2 then 4 give a tick at 2K1 and a link from 4K1 to 2K1. A zero count
                    ' draws no tick.
                    If tDepY Then SP_Line(APenB15, TRead.Left + (K1 * tDepY), TRead.Top + (K3 * TCol), 0, K3)
                    If TCol <> tArray.GetLength(1) - 1 Then
                        Dim TSingleII = tArray(TLig, TCol + 1)
                        SP_Line(APenB15, TRead.Left + (K1 * TSingleII), TRead.Top + (K3 * (TCol + 1)), K1 * (tDepY - TSingleII), 0)
                    End If
                Next TCol
            Next TLig
        Next TII

    End Sub

    ''' <summary>
    ''' Draws the running-score grid with 33 numbered rows per block: two blocks for U9, three for
    ''' U11. Each team ticks its cumulative score, a dot for 1 point and a diagonal for 2. At each
    ''' period end it circles and underlines the score and stores that period's points in
    ''' ARésultats.
    ''' </summary>
    Private Sub SP_Recto_Marque_U911_Score(ByVal vRectangle As Rectangle)

        Dim TScore As Integer, TEquipe As EEquipe, TPériode As EPériode
        Dim lnx As Integer, Lny As Integer, LnI As Integer
        Dim tBrush As Brush = Nothing, tPen As Pen = Nothing, TStyleR As Boolean, tColonne As Integer
        ReDim ARésultats(1)
        ARésultats(0) = New Integer(8) {}
        ARésultats(1) = New Integer(8) {}

        ' 35 rows: the title, the A/B header and 33 numbered rows. TMaxT is the highest score the
        ' grid can show: 66 for U9 and 99 for U11.
        Dim TMaxI As Integer = 35
        Dim TMaxT As Integer
        Dim TMaxR As Integer
        Dim K1 As Single
        Dim L1 As Single
        Dim K3 As Single
        Dim L2 As Single
        Dim L3 As Single
        Dim tHaut As Single
        Dim TRead As RectangleF

        '---Dimensions
        TMaxR = TMaxI - 2
        TMaxT = TMaxR * If(AU09, 2, 3)
        ' U9 uses four equal columns and one 2 px gutter; U11 uses twelve columns and two 2 px
        ' gutters. A 206 wide U9 grid gives K1 = 51 and L1 = 2, and a 664 high grid gives K3 = 646
        ' / 34 = 19.
        K1 = If(AU09, (vRectangle.Width - 2) / 4, (vRectangle.Width - 4) / (4 * 3))
        L1 = If(AU09, vRectangle.Width - (4 * K1), (vRectangle.Width - (12 * K1)) / 2)
        K3 = (vRectangle.Height - 18) / (TMaxI - 1)
        ' L2 is the X step from one block to the next, L3 the offset of team B inside a block, and
        ' tHaut the top of the first numbered row.
        L2 = If(AU09, K1 + K1 + L1, K1 + K1 + K1 + K1 + L1)
        L3 = If(AU09, K1, K1 + K1)
        tHaut = vRectangle.Top + 18 + K3

        '---Dimensions du tableau principal
        Dim D01() As Single = If(AU09, {K1, K1, L1, K1, K1}, {K1, K1, K1, K1, L1, K1, K1, K1, K1, L1, K1, K1, K1, K1})
        Dim D02() As Single = If(AU09, {K1, K1, L1, K1, K1}, {L3, L3, L1, L3, L3, L1, L3, L3})
        Dim D03() As Single = If(AU09, {K1 + K1, L1, K1 + K1}, {K1 + K1 + K1 + K1, L1, K1 + K1 + K1 + K1, L1, K1 + K1 + K1 + K1})

        '---Case A et B
        Dim DString2() As String = {"A", "B", String.Empty, "A", "B", String.Empty, "A", "B"}

        '---Affichage
        TRead = New RectangleF(vRectangle.Left, vRectangle.Top, vRectangle.Width, 18)

        ' Row 0 holds the title, row 1 the A/B headings plus all the vertical rules, and each
        ' later row one number.
        For CPeriode = 0 To TMaxI - 1

            Select Case CPeriode

                Case 0
                    Dim tStr1 = "Marque courante"
                    SP_String(tStr1, AFont09, TRead, ASFCentre)
                    TRead.Y += TRead.Height
                    TRead.Height = 0
                    SP_Line(APenB1, TRead)

                Case 1
                    'Périodes
                    TRead.Width = 0 'réinitialisation
                    TRead.Height = K3
                    For Col = 0 To D02.Length - 1
                        TRead.X += TRead.Width
                        TRead.Width = D02(Col)
                        SP_String(DString2(Col), AFont09, TRead, ASFCentre)
                    Next Col

                    Dim TReadA1 = New RectangleF(vRectangle.Left, TRead.Top, 0, (TMaxI - 1) * K3)
                    Dim TReadA2 = New RectangleF(vRectangle.Left, TRead.Top + K3, 0, (TMaxI - 2) * K3)
                    ' On U11, the thin rules beside the jersey columns start one row lower
                    ' (TReadA2), so the A/B header cells stay merged.
                    For Col = 0 To D01.Length - 1
                        If AU09 Then
                            Select Case Col
                                Case 0
                                Case 1, 4
                                    SP_Line(APenB05, TReadA1)
                                Case Else
                                    SP_Line(APenB1, TReadA1)
                            End Select
                        Else
                            Select Case Col
                                Case 0
                                Case 1, 3, 6, 8, 11, 13
                                    SP_Line(APenB05, TReadA2)
                                Case 2, 7, 12
                                    SP_Line(APenB05, TReadA1)
                                Case Else
                                    SP_Line(APenB1, TReadA1)
                            End Select
                        End If
                        TReadA1.X += D01(Col)
                        TReadA2.X += D01(Col)
                    Next Col

                Case Else

                    'Titre des colonnes
                    Dim TPenA = If(CPeriode = 2, APenB1, APenB05)
                    Dim TReadA1 = New RectangleF(TRead.Left, TRead.Top, D03(0), 0)
                    SP_Line(TPenA, TReadA1)
                    TReadA1.X += TReadA1.Width + L1
                    TReadA1.Width = D03(2)
                    SP_Line(TPenA, TReadA1)
                    If Not AU09 Then
                        TReadA1.X += TReadA1.Width + L1
                        TReadA1.Width = D03(4)
                        SP_Line(TPenA, TReadA1)
                    End If

                    '1ère ligne (Marque à Afficher)
                    TRead.Width = 0 'réinitialisation
                    For Col = 0 To D01.Length - 1
                        TRead.X += TRead.Width
                        TRead.Width = D01(Col)
                        If AU09 Then
                            If Col <> 2 Then
                                ' Row numbers per block: block 0 shows CPeriode - 1 (1 to 33),
                                ' block 1 adds 32 (34 to 66), and block 2 on U11 adds 65 (67 to
                                ' 99). U11 jersey columns carry no numbers.
                                Dim w As Integer = If(Col = 0 OrElse Col = 1, -1, If(Col = 3 OrElse Col = 4, TMaxI - 3, 0))
                                SP_String((CPeriode + w).ToString, AFont09, TRead, ASFCentre)
                            End If
                        Else
                            Select Case Col
                                Case 0 'Séparateur
                                Case 1, 2, 6, 7, 11, 12 'A et B
                                    Dim w As Integer = If(Col = 1 OrElse Col = 2, -1, If(Col = 6 OrElse Col = 7, TMaxI - 3, If(Col = 11 OrElse Col = 12, (TMaxI - 3) * 2 + 1, 0)))
                                    SP_String((CPeriode + w).ToString, AFont09, TRead, ASFCentre)
                                Case 3, 4, 5, 8, 9, 10, 13 'Interleaving
                            End Select
                        End If
                    Next Col

            End Select

            TRead.X = vRectangle.Left
            TRead.Y = TRead.Y + TRead.Height

        Next CPeriode

        ' Each team's score records are replayed in order. A zero-point record marks a period
        ' change and closes the previous period.
        For TEquipe = EEquipe.A To EEquipe.B

            TPériode = EPériode.Avant
            tBrush = ABrushB
            tPen = APenB15
            TScore = 0
            LnI = -1 'première ligne
            lnx = 0
            tColonne = 0

            For Each TTirs In AFeuille.AEquipes(TEquipe)

                Select Case TTirs.APériode
                    ' Records in Période7 or Période8 are processed only on 8-period sheets.
                    Case EPériode.Période7, EPériode.Période8 : TStyleR = APériode8
                    Case Else : TStyleR = True
                End Select

                If TStyleR Then
                    If TTirs.APoints = 0 Then
                        Select Case TTirs.APériode
                            ' A zero-point record for the current period, for Avant or for
                            ' Période1 closes nothing.
                            Case TPériode, EPériode.Avant, EPériode.Période1
                            Case Else

                                ' Cell of the last score: block lnx, row LnI, offset by team. On
                                ' U11, team A shifts one column right, past its jersey column.
                                TRead = New RectangleF(vRectangle.Left + (L2 * lnx) + (L3 * TEquipe), tHaut + (K3 * LnI), K1, K3)
                                TRead.X += If(TEquipe = 0 AndAlso Not AU09, K1, 0)
                                ' LnI = -1 means no point has been scored yet, so nothing is
                                ' circled or underlined.
                                If LnI <> -1 Then
                                    ' Beyond the grid's capacity, the cell is widened by one
                                    ' column, blanked, and the actual total is written inside the
                                    ' circle.
                                    If tColonne >= TMaxT Then
                                        TRead.X -= If(TEquipe = EEquipe.A, K1, 0)
                                        TRead.Width += K1
                                        SP_FillRectangle(Brushes.White, TRead)
                                        SP_String(tColonne.ToString, AFont09, TRead, ASFCentre)
                                        SP_Ellipse(tPen, TRead)
                                        TRead.X += If(TEquipe = EEquipe.A, K1, 0)
                                        TRead.Width -= K1
                                    Else
                                        SP_Ellipse(tPen, TRead)
                                    End If
                                End If

                                TRead.X -= If(TEquipe = EEquipe.A AndAlso Not AU09, K1, 0)
                                TRead.Y += K3
                                ' The underline spans the team's width L3 within the block.
                                TRead.Width = L3
                                TRead.Height = 0
                                If LnI <> -1 Then SP_Line(tPen, TRead)
                                ' At the final record, a second underline is added 3 px lower and,
                                ' if rows remain, a vertical line runs down the unused rows.
                                If TTirs.APériode = EPériode.Après Then
                                    TRead.Y += 3
                                    SP_Line(tPen, TRead)
                                    If (TMaxI - LnI - 3) > 0 Then
                                        TRead.Height = K3 * (TMaxI - 3 - LnI) - 4
                                        SP_Line(tPen, TRead)
                                    End If

                                End If
                                ' The points of the closed period are stored in ARésultats at
                                ' index period minus one.
                                If TPériode <> EPériode.Avant Then ARésultats(TEquipe)(TPériode - 1) = TScore
                        End Select

                        TScore = 0
                        TPériode = TTirs.APériode

                        ' Colour of the new period: red for odd periods, black otherwise.
                        Select Case TPériode
                            Case EPériode.Période1, EPériode.Période3, EPériode.Période5, EPériode.Période7
                                tBrush = ABrushR
                                tPen = APenR15
                            Case Else
                                tBrush = ABrushB
                                tPen = APenB15
                        End Select

                    ElseIf Not TTirs.APériode = EPériode.MiTemps Then

                        '---Marquage
                        For Lny = 0 To TTirs.APoints - 1
                            ' Each point advances one row, and after row 32 the position wraps to
                            ' row 0 of the next block. A 2-point shot from row 10 ends on row 12,
                            ' where its mark is drawn.
                            If LnI > (TMaxI - 4) Then
                                LnI = 0
                                lnx += 1
                            Else
                                LnI += 1
                            End If
                        Next Lny
                        TScore += TTirs.APoints
                        tColonne += TTirs.APoints

                        ' Marks are drawn only while a block exists and the total is below TMaxT.
                        ' Once the blocks run out, the position is pinned to the last cell so the
                        ' closing circle lands there.
                        If lnx <= If(AU09, 1, 2) Then
                            If tColonne < TMaxT Then
                                TRead = New RectangleF(vRectangle.Left + (L2 * lnx) + (L3 * TEquipe), tHaut + (K3 * LnI), K1, K3)
                                ' U11 writes the scorer's jersey in the outer column: left of team
                                ' A's mark and right of team B's.
                                If Not AU09 Then
                                    TRead.X += If(TEquipe = 0, 0, K1)
                                    SP_String(TTirs.ALicencié.Maillot, AFont09, tBrush, TRead, ASFCentre)
                                    TRead.X += If(TEquipe = 0, K1, -K1)
                                End If

                                ' Only 1- and 2-point scores get a mark; other values move the
                                ' position without one.
                                Select Case TTirs.APoints
                                    Case 1
                                        SP_Point(tBrush, TRead)
                                    Case 2
                                        SP_LineDiagonal(tPen, TRead)
                                End Select
                            End If
                        Else
                            lnx = If(AU09, 1, 2)
                            LnI = TMaxI - 3
                        End If

                    End If
                End If
            Next TTirs

        Next TEquipe

        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws the per-period scoring grid as two stacked panels: the first for the first-half
    ''' periods, the second for the rest. Each period column counts from zero with 15 numbered rows.
    ''' The final count is circled, double-underlined and stored in ARésultats.
    ''' </summary>
    Private Sub SP_Recto_Marque_U911_Point(ByVal vRectangle As Rectangle)

        Dim tScore As ClsMarque, TEquipe As EEquipe, TPériode As EPériode
        Dim TScore1 As Integer, TScore2 As Integer, TStyleR As Boolean, TStyleT As Boolean
        Dim tBrush As Brush, tPen As Pen, LnI As Integer, TRead As RectangleF

        Dim tModel As Boolean
        Dim tLargeurT As Single
        Dim K57 As Single
        Dim C67 As Single
        Dim K67 As Single
        Dim K17 As Single
        Dim tSingle As Single
        ReDim ARésultats(1)
        ARésultats(0) = New Integer(8) {}
        ARésultats(1) = New Integer(8) {}

        '---Données générales
        Dim tHauteur = 35
        ' Below the 18 px title there are 34 rows of height K67, 17 per panel. tLargeurC - 3 = 15
        ' is the most points a period column can show.
        Dim tLargeurC = 18
        Dim tAxeDY(1) As Single

        '---Dimensions
        Dim tLargeurL = tLargeurC - 3
        ' U9 splits the width, less 6 or 4 px of gutters, into 8 or 6 columns; U11 splits it into
        ' 16 or 12. K57 shares the leftover among the 3 or 2 gutters. A 214 wide 8-period U9 grid
        ' gives 208 / 8 = 26 and (214 - 208) / 3 = 2.
        tLargeurT = If(AU09, If(APériode8, vRectangle.Width - 6, vRectangle.Width - 4) / If(APériode8, 8, 6), If(APériode8, vRectangle.Width - 6, vRectangle.Width - 4) / If(APériode8, 16, 12))
        K57 = If(AU09, (vRectangle.Width - (If(APériode8, 8, 6) * tLargeurT)) / If(APériode8, 3, 2), (vRectangle.Width - (If(APériode8, 16, 12) * tLargeurT)) / If(APériode8, 3, 2))
        K67 = (vRectangle.Height - 18) / (tHauteur - 1)
        ' K17 is the X step between period columns and C67 the offset of team B inside one; K67 is
        ' the row height.
        K17 = If(AU09, tLargeurT + tLargeurT + K57, tLargeurT + tLargeurT + tLargeurT + tLargeurT + K57)
        C67 = If(AU09, tLargeurT, tLargeurT + tLargeurT)

        '---Dimensions du tableau principal
        Dim tLargeurTT() As Single = If(AU09, _
                                        {tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT},
                                        {tLargeurT, tLargeurT, tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT, tLargeurT, tLargeurT, K57, tLargeurT,
                                         tLargeurT, tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT, tLargeurT, tLargeurT})
        ' tLargeurTT gives every column, tLargeurPT the A/B header cells and tLargeurAT the
        ' period-label cells. On 6-period sheets the loops stop early, so the trailing entries are
        ' ignored.
        Dim tLargeurPT() As Single = If(AU09, {tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT, K57, tLargeurT, tLargeurT},
                                        {tLargeurT + tLargeurT, tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT, tLargeurT + tLargeurT, K57, _
                                         tLargeurT + tLargeurT, tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT, tLargeurT + tLargeurT})
        Dim tLargeurAT() As Single = If(AU09, {tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT},
                                        {tLargeurT + tLargeurT + tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT + tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT + tLargeurT + tLargeurT, K57, tLargeurT + tLargeurT + tLargeurT + tLargeurT})

        '---Case A et B
        Dim tString1() As String = {SDouble(0), String.Empty, SDouble(1), String.Empty, SDouble(2), String.Empty, _
                                    SDouble(3), String.Empty, SDouble(4), String.Empty, SDouble(5), String.Empty, _
                                    SDouble(6), String.Empty, SDouble(7)}
        Dim tString2() As String = {"A", "B", String.Empty, "A", "B", String.Empty, "A", "B", String.Empty, "A", "B"}

        '---Affichages du cadre
        Dim tAReadC = New RectangleF(vRectangle.Left, vRectangle.Top, vRectangle.Width, 18)

        '---Marque courante
        Dim tStr1 = "Marque courante"
        SP_String(tStr1, AFont09, tAReadC, ASFCentre)
        tAReadC.Y += tAReadC.Height
        tAReadC.Height = 0
        SP_Line(APenB1, tAReadC)

        ' Panel 0 holds the first half and panel 1 the second; both are drawn the same way except
        ' for their labels.
        For Casier = 0 To 1

            For Periode = 0 To tLargeurC - 1

                Select Case Periode

                    Case 0 'Semi1

                        tAReadC.Width = 0
                        tAReadC.Y += 2
                        tAReadC.Height = K67 - 1
                        ' Period labels come from tString1 with an offset of 8 or 6 for the second
                        ' panel, so on 8-period sheets panel 1 shows SDouble(4) to SDouble(7).
                        For Col = 0 To tLargeurAT.Length - If(APériode8, 1, 3)
                            tAReadC.X += tAReadC.Width
                            tAReadC.Width = tLargeurAT(Col)
                            SP_String(tString1(Col + (Casier * If(APériode8, 8, 6))), AFont09, tAReadC, ASFCentre)
                        Next Col
                        tAReadC.Y -= 2

                    Case 1 'Colonnes

                        tAReadC.Width = 0
                        tAReadC.Height = K67
                        For Col = 0 To tLargeurPT.Length - If(APériode8, 1, If(AU09, 4, 3))
                            tAReadC.X += tAReadC.Width
                            tAReadC.Width = tLargeurPT(Col)
                            SP_String(tString2(Col), AFont09, tAReadC, ASFCentre)
                        Next Col

                        ' Three rule heights are used: the full panel, from the A/B row down, and
                        ' from the first numbered row down. U11 jersey separators use the
                        ' shortest, so the A/B cells stay merged.
                        Dim tAReadT1 = New RectangleF(vRectangle.Left, tAReadC.Top - K67 + 1, 0, (tLargeurC - 1) * K67 - 1)
                        Dim tAReadT2 = New RectangleF(vRectangle.Left, tAReadC.Top, 0, (tLargeurC - 2) * K67)
                        Dim tAReadT3 = New RectangleF(vRectangle.Left, tAReadC.Top + K67, 0, (tLargeurL) * K67)
                        For Col = 0 To tLargeurTT.Length - If(APériode8, 1, If(AU09, 4, 6))
                            If AU09 Then
                                Select Case Col
                                    Case 0
                                    Case 1, 4, 7, 10
                                        SP_Line(APenB05, tAReadT2)
                                    Case Else
                                        SP_Line(APenB1, tAReadT1)
                                End Select
                            Else
                                Select Case Col
                                    Case 0
                                    Case 1, 3, 6, 8, 11, 13, 16, 18
                                        SP_Line(APenB05, tAReadT3)
                                    Case 2, 7, 12, 17
                                        SP_Line(APenB05, tAReadT2)
                                    Case Else
                                        SP_Line(APenB1, tAReadT1)
                                End Select
                            End If
                            tAReadT1.X += tLargeurTT(Col)
                            tAReadT2.X += tLargeurTT(Col)
                            tAReadT3.X += tLargeurTT(Col)
                        Next Col

                        'Position Y pour les séries
                        tAReadC.Height = 0
                        ' The A/B heading row doubles as row 0: tAxeDY marks its top, and a period
                        ' total of n is placed n rows below it.
                        tAxeDY(Casier) = tAReadC.Top

                    Case Else

                        ' Row 2 only redraws the top rule of the heading row. The numbers 1 to 15
                        ' start on row 3, whose top rule is also heavy.
                        Dim TPen1 = If(Periode = 2 OrElse Periode = 3, APenB1, APenB05)
                        Dim TRead2 = New RectangleF(tAReadC.Left, tAReadC.Top, tLargeurAT(0), 0)
                        SP_Line(TPen1, TRead2)
                        TRead2.X += TRead2.Width + K57
                        TRead2.Width = tLargeurAT(2)
                        SP_Line(TPen1, TRead2)
                        TRead2.X += TRead2.Width + K57
                        TRead2.Width = tLargeurAT(4)
                        SP_Line(TPen1, TRead2)
                        If APériode8 Then
                            TRead2.X += TRead2.Width + K57
                            TRead2.Width = tLargeurAT(6)
                            SP_Line(TPen1, TRead2)
                        End If

                        tAReadC.Width = 0
                        tAReadC.Height = K67
                        If Periode <> 2 Then
                            For Col = 0 To tLargeurTT.Length - If(APériode8, 1, If(AU09, 4, 6))
                                tAReadC.X += tAReadC.Width
                                tAReadC.Width = tLargeurTT(Col)

                                If AU09 Then
                                    Select Case Col
                                        ' Number cells are those that are neither gutters nor, on
                                        ' U11, jersey columns.
                                        Case 2, 5, 8 'U09
                                            tModel = False
                                        Case Else
                                            tModel = True
                                    End Select
                                Else
                                    Select Case Col
                                        Case 0, 3, 4, 5, 8, 9, 10, 13, 14, 15, 18
                                            tModel = False
                                        Case Else
                                            tModel = True
                                    End Select
                                End If

                                If tModel Then
                                    Dim tStr2 = (Periode - 2).ToString
                                    SP_String(tStr2, AFont09, tAReadC, ASFCentre)
                                End If
                            Next Col
                        End If

                End Select

                tAReadC.X = vRectangle.Left
                tAReadC.Y += tAReadC.Height

            Next Periode

            ' A double rule, 2 px apart, separates the two panels.
            If Casier = 0 Then
                tAReadC.Width = vRectangle.Width
                tAReadC.Height = 0
                SP_Line(APenB1, tAReadC)
                tAReadC.Y += 2
                SP_Line(APenB1, tAReadC)
            End If

        Next Casier

        '---Détail des Cases A et B
        For TEquipe = EEquipe.A To EEquipe.B

            TPériode = EPériode.Avant
            tBrush = ABrushB
            tPen = APenB15
            TScore1 = 0 'Points simultanés dans la même équipe
            TScore2 = 0 'Verif nombre de points nécessaires

            For Each tScore In AFeuille.AEquipes(TEquipe)

                Select Case tScore.APériode
                    Case EPériode.Période7, EPériode.Période8 : TStyleR = APériode8
                    Case Else : TStyleR = True
                End Select

                If TStyleR Then

                    If tScore.APoints = 0 Then

                        'Fin de Période
                        Select Case tScore.APériode
                            Case EPériode.Avant, EPériode.Période1
                            ' LnI points at the column of the period being closed, found from the
                            ' new record's period. A Période2 record gives column 0 of panel 0;
                            ' Avant and Période1 records need no position.
                            Case EPériode.Période2 To If(APériode8, EPériode.Période5, EPériode.Période4) : tSingle = tAxeDY(0) : LnI = tScore.APériode - 2 - If(tScore.APériode > EPériode.MiTemps, 1, 0)
                            Case EPériode.Après : tSingle = tAxeDY(1) : LnI = tScore.APériode - If(APériode8, 7, 8)
                            Case Else : tSingle = tAxeDY(1) : LnI = tScore.APériode - If(APériode8, 6, 5) - If(tScore.APériode > EPériode.MiTemps, 1, 0)
                        End Select

                        'Sortie de Case
                        Select Case tScore.APériode
                            Case TPériode, EPériode.Avant, EPériode.Période1
                            Case Else

                                ' A period that ends at MiTemps draws nothing, but its total is
                                ' still stored.
                                If TPériode <> EPériode.MiTemps Then
                                    ' The closing row is the period total capped at 15. An
                                    ' overflowing total is written inside the circle on a white
                                    ' cell, and a zero total gets no circle.
                                    TScore2 = Math.Min(TScore1, (tLargeurC - 3))
                                    TRead = New RectangleF(vRectangle.Left + (K17 * LnI) + (C67 * TEquipe), tSingle + (K67 * TScore2), tLargeurT, K67)

                                    TRead.X += If(TEquipe = EEquipe.A AndAlso Not AU09, tLargeurT, 0)
                                    If TScore1 <> 0 Then
                                        If TScore1 > (tLargeurC - 3) Then
                                            SP_FillRectangle(Brushes.White, TRead)
                                            SP_String(TScore1.ToString, AFont09, TRead, ASFCentre)
                                        End If
                                        SP_Ellipse(tPen, TRead)
                                    End If
                                    TRead.X -= If(TEquipe = EEquipe.A AndAlso Not AU09, tLargeurT, 0)
                                    TRead.Y += K67
                                    TRead.Width = C67
                                    TRead.Height = 0
                                    ' Each closed period gets a double underline, 3 px apart, and,
                                    ' when rows remain, a vertical line down the unused rows.
                                    SP_Line(tPen, TRead)
                                    TRead.Y += 3
                                    SP_Line(tPen, TRead)
                                    If (tLargeurC - 3) - TScore2 > 0 Then
                                        TRead.Height = (K67 * ((tLargeurC - 3) - TScore2)) - 4
                                        SP_Line(tPen, TRead)
                                    End If
                                End If
                                ' The period's points are stored in ARésultats at index period
                                ' minus one, which SP_Recto_Résultats reads.
                                ARésultats(TEquipe)(TPériode - 1) = TScore1

                        End Select

                        '---Position et couleurs de la prochaine série
                        TScore1 = 0
                        TScore2 = 0
                        TPériode = tScore.APériode
                        Select Case TPériode
                            Case EPériode.Période1, EPériode.Période3, EPériode.Période5, EPériode.Période7
                                tBrush = ABrushR
                                tPen = APenR15
                            Case Else
                                tBrush = ABrushB
                                tPen = APenB15
                        End Select

                    Else 'Points simultanés

                        ' Avant and Après scoring records are ignored. First-half periods go to
                        ' panel 0 at column period value minus one; later periods go to panel 1,
                        ' with MiTemps skipped.
                        Select Case tScore.APériode
                            Case EPériode.Avant, EPériode.Après 'Pas de marquage
                                TStyleT = False
                            Case EPériode.Période1 To If(APériode8, EPériode.Période4, EPériode.Période3) 'Marquage du premier casier
                                TStyleT = True : tSingle = tAxeDY(0) : LnI = tScore.APériode - 1
                            Case Else 'Marquage du second casier
                                TStyleT = True : tSingle = tAxeDY(1) : LnI = tScore.APériode - If(APériode8, 5, 4) - If(tScore.APériode > EPériode.MiTemps, 1, 0)
                        End Select

                        If TStyleT Then

                            ' Running total of the period. MiTemps points are added but never
                            ' marked.
                            TScore1 += tScore.APoints

                            '---Marquage effectif
                            If tScore.APériode <> EPériode.MiTemps Then

                                ' Marks stop at 15 points. The basket that reaches or passes 15 is
                                ' not marked, and TScore2 moves past 15 so later baskets are
                                ' skipped.
                                If TScore2 <= (tLargeurC - 3) Then
                                    TScore2 = Math.Min(TScore1, (tLargeurC - 3))
                                    TRead = New RectangleF(vRectangle.Left + (K17 * LnI) + (C67 * TEquipe), tSingle + (K67 * TScore2), tLargeurT, K67)
                                    If Not AU09 Then
                                        TRead.X += If(TEquipe = 0, 0, tLargeurT)
                                        SP_String(tScore.ALicencié.Maillot, AFont09, tBrush, TRead, ASFCentre)
                                        TRead.X += If(TEquipe = 0, tLargeurT, -tLargeurT)
                                    End If

                                    Select Case (tLargeurC - 3) - TScore1
                                        Case Is <= 0
                                            TScore2 += 1
                                        Case Is > 0
                                            Select Case tScore.APoints
                                                Case 1
                                                    SP_Point(tBrush, TRead)
                                                Case 2
                                                    SP_LineDiagonal(tPen, TRead)
                                            End Select
                                    End Select

                                End If

                            End If

                        End If

                    End If

                End If
            Next tScore

        Next TEquipe

        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws the officials table: a heading row with Noms, N° Licence and Groupement, then one row
    ''' per code in ACodeOfficiels. Each row shows the label, name, licence and group, or strike
    ''' lines after the match when nobody is recorded.
    ''' </summary>
    Private Sub SP_Recto_Officiels(ByVal vRectangle As Rectangle)

        Dim tLicencié As ClsLicencié = Nothing
        Dim tOfficiel As ELicencié
        Dim VLongI As Single
        Dim K2 As Single
        Dim KMax As Single
        Dim TRead As RectangleF
        Dim TRead2 As RectangleF

        ' The names column takes what the 80 px licence and 90 px group columns leave.
        Dim DataI() As Integer = {vRectangle.Width - 80 - 90, 80, 90}
        Dim DataS() As String = {"Noms", "N° Licence", "Groupement"}

        '---Dimensions
        VLongI = vRectangle.Height / 6
        ' Each row is one sixth of the box height (19 for 114). The vertical separators run the
        ' full box height.
        K2 = vRectangle.Height
        '---Marquage
        TRead = New RectangleF(vRectangle.Left, vRectangle.Top, 0, VLongI)
        TRead2 = New RectangleF(TRead.Left, TRead.Top, 0, K2)

        '---Affichage Titre
        For ITextT As Integer = 0 To DataI.Length - 1

            TRead.X += TRead.Width
            TRead.Width = DataI(ITextT)
            SP_String(DataS(ITextT), AFont08, TRead, ASFCentre)
            If ITextT <> 0 Then
                TRead2.X = TRead.Left
                SP_Line(APenB05, TRead2)
            End If

        Next ITextT

        '---Affichage Officiels
        TRead = New RectangleF(vRectangle.Left, TRead.Top, 0, VLongI)
        TRead2 = New RectangleF(TRead.Left, TRead.Top, vRectangle.Width, 0)

        For Each tOfficiel In CELicencié.ACodeOfficiels
            Dim TBol = AFeuille.ALicenciés.TryGetValue(tOfficiel, tLicencié)

            'Position en X
            Dim tString2 = CELicencié.EString(tOfficiel) & " : "
            ' The label width is measured so the name can start just after it.
            KMax = SP_Measure_Width(tString2, TRead.Width, AFont08, ASFNoWrapNear) + 3
            TRead.X = vRectangle.Left + 6
            TRead.Y += VLongI
            TRead.Width = DataI(0) - 6
            'Nom
            SP_String(tString2, AFont08, TRead, ASFNoWrapNear)
            TRead.X += KMax
            TRead.Width -= KMax
            ' With no official recorded, after the match the three cells get strike lines at
            ' mid-row.
            If TBol Then
                SP_String(If(tLicencié Is Nothing, String.Empty, tLicencié.ANomPrénom), AFont09, TRead, ASFNoWrapNear)
            Else
                If AFeuille.APériodes = EPériode.Après Then SP_Line(APenB15, TRead.Left + 3, TRead.Top + (TRead.Height / 2) + 1, TRead.Width - 6, 0)
            End If
            TRead.X += TRead.Width
            'Licence
            TRead.Width = DataI(1)
            If TBol Then
                SP_String(tLicencié.ALicence, AFont09, TRead, ASFCentre)
            Else
                If AFeuille.APériodes = EPériode.Après Then SP_Line(APenB15, TRead.Left + 3, TRead.Top + (TRead.Height / 2) + 1, TRead.Width - 6, 0)
            End If
            TRead.X += TRead.Width
            'Groupement
            TRead.Width = DataI(2)
            If TBol Then
                SP_String(tLicencié.AGroupement, AFont09, TRead, ASFCentre)
            Else
                If AFeuille.APériodes = EPériode.Après Then SP_Line(APenB15, TRead.Left + 3, TRead.Top + (TRead.Height / 2) + 1, TRead.Width - 6, 0)
            End If
            ' A thin rule tops each official's row.
            TRead2.Y = TRead.Top
            SP_Line(APenB05, TRead2)

        Next tOfficiel

        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws the signature strip: one quarter-width cell per code in ACodeSignaturesRecto, titled
    ''' in Font06. After the match each cell shows the recorded signature or a diagonal strike.
    ''' </summary>
    Private Sub SP_Recto_Signature(ByVal vRectangle As Rectangle)

        Dim tLicencié As ClsLicencié = Nothing
        Dim tOfficiel As ELicencié

        'Cadre
        Dim LargeurPart As Single = vRectangle.Width / 4
        '---Marquage
        Dim TRead As New RectangleF(vRectangle.Left, vRectangle.Top, LargeurPart, CEFonts.FontHeight(EFonts.Font07) + 8) 'Ligne titre
        Dim TReadL As New RectangleF(TRead.Left, TRead.Top, 0, vRectangle.Height) 'Ligne Late
        Dim TReadS As New RectangleF(TRead.Left, TRead.Top + TRead.Height, TRead.Width, vRectangle.Height - TRead.Height)
        For Each tOfficiel In CELicencié.ACodeSignaturesRecto
            SP_String("Signature du " & CELicencié.EString(tOfficiel), AFont06, TRead, ASFCentre)
            TReadS.X = TRead.Left
            If AFeuille.APériodes = EPériode.Après Then
                If AFeuille.ALicenciés.TryGetValue(tOfficiel, tLicencié) Then
                    ' The margin shifts the signature 5 px right and shrinks its area by 10 px
                    ' across and 5 px down.
                    SP_Signature(tLicencié.ASignature, TReadS, New Rectangle(5, 0, 5, 5))
                Else
                    SP_LineDiagonal(APenB15, TReadS)
                End If
            End If
            TReadL.X = TRead.Left
            SP_Line(APenB05, TReadL)
            TRead.X += LargeurPart
        Next tOfficiel
        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws the results table: a title row, a Période/A/B heading, one row per period with each
    ''' team's score, a total row, and the winning team below. The scores come from ARésultats, so a
    ''' scoring grid must be drawn first.
    ''' </summary>
    Private Sub SP_Recto_Résultats(ByVal vRectangle As Rectangle)

        ' The current period is read from ModTables.CFeuille rather than from AFeuille.
        Dim tPeriode = ModTables.CFeuille.APériodes
        Dim TScore(1) As Integer
        Dim TTotal(1) As Integer

        '---Dimensions car seule la variable est dimensionnable
        Dim K1 As Integer = 58
        ' A 58 px label column; the rest is split evenly between teams A and B.
        Dim L1 As Single = (vRectangle.Width - K1) / 2
        Dim K2 As Single
        Dim tPas As Single
        Dim BFirst As Boolean
        Dim TDim() As Single = {K1, L1, L1}

        Dim TRead As RectangleF
        Dim TReadL As RectangleF
        Dim TIndex As Integer
        Dim tString As String

        '---Data
        Dim tDataV() As String = {"Période", "A", "B"}
        ' Row labels by row index: 0 title, 1 heading, 2 to 5 first-half periods, 6 LF, 7 to 10
        ' second-half periods, and 11 the style label of the total row.
        Dim tDataH() As String = {"Résultats", String.Empty, SDouble(0), SDouble(1), SDouble(2), SDouble(3), "LF", _
                                  SDouble(4), SDouble(5), SDouble(6), SDouble(7), CStyle(If(AStyle, 0, 1))}

        '---Affichages

        'Positions
        K2 = vRectangle.Height / If(APériode8, If(ALancersFrancs, 14, 13), 11)

        'Carré de résultats
        TRead = New RectangleF(vRectangle.Left, vRectangle.Top, vRectangle.Width, K2)
        ' The row height divides the box into 14, 13 or 11 rows. The drawn rows use all but two,
        ' which form the winner area. For 208 with 8 periods and no LF, rows are 16 high.
        TReadL = New RectangleF(vRectangle.Left, 0, vRectangle.Width, 0)

        For Ligne = 0 To tDataH.Length - 1

            TRead.X = vRectangle.Left
            TRead.Width = TDim(0)
            tPas = K2
            BFirst = True

            Select Case Ligne
                Case 0

                    TRead.Width = vRectangle.Width
                    SP_String(tDataH(Ligne), AFont08, TRead, ASFCentre)

                Case 1

                    TRead.Width = 0
                    For Colonne = 0 To tDataV.Length - 1
                        TRead.X += TRead.Width
                        TRead.Width = TDim(Colonne)
                        SP_String(tDataV(Colonne), AFont08, TRead, ASFCentre)
                    Next Colonne

                ' The total row is filled only on sheets that are not blank, once the match is
                ' over; a default or a forfeit overrides the summed totals.
                Case 11

                    SP_String(tDataH(Ligne), AFont08, TRead, ASFCentre)
                    If Not AVierge Then
                        If tPeriode = EPériode.Après Then
                            ' Default: when team A is flagged and B is not ahead, the totals
                            ' become 0 for A and 2 for B. Otherwise, when A is not ahead, they
                            ' become 2 for A and 0 for B.
                            If AFeuille.ADéfautEquipe <> EDéfaut.Sans Then
                                If (AFeuille.ADéfautEquipe And EDéfaut.A) = EDéfaut.A Then
                                    If TTotal(1) <= TTotal(0) Then
                                        TTotal(1) = 2
                                        TTotal(0) = 0
                                    End If
                                Else
                                    If TTotal(0) <= TTotal(1) Then
                                        TTotal(1) = 0
                                        TTotal(0) = 2
                                    End If
                                End If
                            Else
                                ' Forfeit: the forfeiting team gets 0 and the other team 20.
                                If AFeuille.AForfaitMotif <> EForfait.Sans Then
                                    If AFeuille.AForfaitEquipe = EEquipe.A Then
                                        TTotal(1) = 20
                                        TTotal(0) = 0
                                    Else
                                        TTotal(1) = 0
                                        TTotal(0) = 20
                                    End If
                                End If
                            End If
                            For Colonne = 0 To 1
                                TRead.X += TRead.Width
                                TRead.Width = TDim(Colonne + 1)
                                ' After the match the "0" format prints zeros; before it the "#"
                                ' format leaves zeros blank.
                                SP_String(TTotal(Colonne).ToString(If(tPeriode = EPériode.Après, "0", "#")), AFont09, TRead, ASFCentre)
                            Next Colonne
                        End If
                    End If

                Case Else

                    ' Every row except LF is shown, plus the LF row when free throws apply on
                    ' 8-period sheets. On 6-period sheets only rows 2 to 5, 7 and 8 are shown.
                    If If(APériode8, (Not Ligne = 6) Or ALancersFrancs, (Not Ligne = 6) And Ligne < 9) Then

                        SP_String(tDataH(Ligne), AFont08, TRead, ASFCentre, 1)
                        If Not AVierge Then
                            ' A row counts only once the sheet's period has reached Ligne. Row
                            ' Ligne reads ARésultats index Ligne - 2, which holds the period whose
                            ' value is Ligne - 1.
                            If Ligne <= tPeriode Then
                                TIndex = Ligne - 2
                                If AStyle Then
                                    TScore(0) = ARésultats(0)(TIndex)
                                    TScore(1) = ARésultats(1)(TIndex)
                                Else
                                    ' With AStyle False each period gives 3 to the winner, 1 to
                                    ' the loser and 2 each on a tie: scores of 6 to 4 give A 3 and
                                    ' B 1. With AStyle True the raw points are shown and summed.
                                    If ARésultats(0)(TIndex) = ARésultats(1)(TIndex) Then
                                        TScore(0) = 2 : TScore(1) = 2
                                    ElseIf ARésultats(0)(TIndex) > ARésultats(1)(TIndex) Then
                                        TScore(0) = 3 : TScore(1) = 1
                                    Else
                                        TScore(0) = 1 : TScore(1) = 3
                                    End If
                                End If
                            Else
                                TScore(0) = 0 : TScore(1) = 0
                            End If

                            For Colonne = 0 To 1
                                TTotal(Colonne) += TScore(Colonne)

                                TRead.X += TRead.Width
                                TRead.Width = TDim(Colonne + 1)
                                SP_String(TScore(Colonne).ToString(If(tPeriode = EPériode.Après, "0", "#")), AFont09, TRead, ASFCentre)
                            Next Colonne
                        End If
                    Else
                        ' A hidden row does not advance Y, so its rule redraws the previous one.
                        BFirst = False
                    End If

            End Select
            If BFirst = True Then
                TRead.Y += tPas
                TReadL.Y = TRead.Top
            End If
            ' The rule under row 10 is heavier, separating the periods from the total.
            SP_Line(If(Ligne = tDataH.Length - 2, APenB1, APenB05), TReadL)

        Next Ligne

        'Equipe gagnante
        TRead.X = vRectangle.Left
        TRead.Width = TDim(0)
        TRead.Height = vRectangle.Bottom - TRead.Top
        tString = "Equipe" & SCRLF & "gagnante"
        SP_String(tString, AFont08, TRead, ASFCentre)
        TRead.X += TRead.Width
        TRead.Width = TDim(1) + TDim(2)
        ' After the match, a forfeit names the other team's club. Otherwise the higher total wins,
        ' and equal totals give "MATCH NUL".
        If tPeriode = EPériode.Après Then
            If AFeuille.AForfaitMotif <> EForfait.Sans Then
                tString = If(AFeuille.AForfaitEquipe = EEquipe.A, AFeuille.AEquipes(EEquipe.B).AClub.AEntité, AFeuille.AEquipes(EEquipe.A).AClub.AEntité)
            Else
                tString = If(TTotal(0) = TTotal(1), "MATCH NUL", If(TTotal(0) > TTotal(1), AFeuille.AEquipes(EEquipe.A).AClub.AEntité, AFeuille.AEquipes(EEquipe.B).AClub.AEntité))
            End If
            SP_String(tString, AFont09, TRead, ASFCentre)
        End If


        '---Secondaires
        Dim TReadV As New RectangleF(TRead.Left, vRectangle.Top + K2, 0, vRectangle.Height - K2)
        ' The first vertical rule runs from below the title to the bottom, separating the label
        ' column. The second splits A from B and stops at the winner area.
        SP_Line(APenB05, TReadV)
        TReadV.X += TDim(1)
        TReadV.Height = TRead.Top - vRectangle.Top - K2
        SP_Line(APenB05, TReadV)

        '---Cadre
        AGraphics.DrawRectangle(APenB2, vRectangle)

    End Sub

    ''' <summary>
    ''' Draws the verso into vRectangle. On blank sheets it draws two introductory paragraphs, a
    ''' title and the rules table. When not drawing a preview, it adds the blank-sheet reading note,
    ''' the U9 coach-signature block, and the U11 anomaly, foul and signature block. On return
    ''' vRectangle.Height holds tRectangleV.Top.
    ''' </summary>
    Private Sub SP_Verso(ByVal vRèglement As Boolean, ByRef vRectangle As Rectangle)

        Dim tRectangleV As Rectangle = vRectangle
        Dim tTextV As String, TString As String

        'Texte intégral Version Projet

        If AVierge Then

            '---1a Avant chaque match
            tTextV = _
                "Avant chaque match les arbitres se concerteront obligatoirement avec les deux entraineurs pour situer le niveau d'intervention de l'arbitrage, en aucun cas ils ne changent les règles."
            ' SP_Justifié returns the paragraph's height in tRectangleV, so each block moves down
            ' by that height plus SP_MM(2) = 8.
            SP_Justifié(tTextV, EFonts.Font11E, tRectangleV)
            tRectangleV.Y += tRectangleV.Height + SP_MM(2)

            '---1c L'arbitre est à la fois le directeur de jeu et l'éducateur
            tTextV = _
                "L'arbitre est à la fois le directeur de jeu et l'éducateur et il devra commenter ses décisions."
            SP_Justifié(tTextV, EFonts.Font11E, tRectangleV)
            tRectangleV.Y += tRectangleV.Height + SP_MM(2)

            '---Titre
            tRectangleV.Height = CEFonts.FontHeight(EFonts.Font11B)
            ' The title names the category, the style label and the period count.
            tTextV = "CONDENSE DES REGLES PARTICULIERES DU REGLEMENT " & If(AU09, CU09, CU11) & " - " & CStyle(If(AStyle, 0, 1)) & " - " & If(APériode8, "8", "6") & " Périodes"
            SP_String(tTextV, AFont11B, tRectangleV, ASFCentre)
            tRectangleV.Y += tRectangleV.Height + SP_MM(2)

            '---Table
            tRectangleV.Height = 19
            ' The rules text is chosen by category, style and period count, and ClsTable is built
            ' from it with "¹" as its separator argument. Each item is drawn by SP_Tableau, which
            ' moves tRectangleV down past it.
            Dim CéGFT As New ClsTable(CRéglement(If(AU09, 1, 0))(If(AStyle, 0, 1))(If(APériode8, 1, 0)), "¹", 0, "", "")
            For Each TString In CéGFT
                SP_Tableau(TString, tRectangleV)
            Next TString

        End If

        '---Licence Honneur et Signatures
        If Not vRèglement Then

            ' Preview calls (vRèglement True) stop after the rules; printing continues with the
            ' signatures and reports.
            If AVierge Then

                '!Licence ou un passeport
                tRectangleV.Y += SP_MM(2)
                tTextV = _
                "Nous vous invitons à lire attentivement dans le mémento le règlement du mini-basket. Celui ci se trouve en ligne sur notre site."
                SP_Justifié(tTextV, EFonts.Font11E, tRectangleV)

                If AU09 Then

                    'Signature
                    tRectangleV.Y += tRectangleV.Height + SP_MM(2)
                    tTextV = _
                    "Les deux entraineurs reconnaissent avoir pris connaissance des règles mentionnées ci-dessus et qu'ils " & _
                    "s'engagent à les respecter."
                    SP_Justifié(tTextV, EFonts.Font11E, tRectangleV)

                    'Bloc Signatures
                    tRectangleV.Y += tRectangleV.Height + SP_MM(3)

                    ' The signature block is SP_MM(30) = 118 high, but never runs past Y 1129.
                    tRectangleV.Height = Math.Min(1129 - tRectangleV.Top, SP_MM(30))
                    SP_Verso_Signature_U9(tRectangleV)

                End If
            End If

            ' The U11 block is drawn on every sheet that is not blank and on blank U11 sheets. It
            ' is SP_MM(75) + 17 = 312 high, also capped at Y 1129.
            If (AVierge AndAlso Not AU09) OrElse Not AVierge Then

                '---U11 Licences - Signatures - Fautes - Fautes Techniques
                tRectangleV.Y += tRectangleV.Height + SP_MM(3)
                tRectangleV.Height = Math.Min(1129 - tRectangleV.Top, SP_MM(75) + 17)
                SP_Verso_Signature_U11(tRectangleV)

            End If
        End If

        ' Returns the last block's top through Height; Règlements uses it as the bottom of the
        ' content.
        vRectangle.Height = tRectangleV.Top

    End Sub

    ''' <summary>
    ''' Draws one rules section: a framed bold title row, then three-column rows whose height is the
    ''' tallest wrapped text, rounded up to 18 px steps, with column rules from the title down.
    ''' vRectangle is then moved below the section and keeps its incoming height.
    ''' </summary>
    Private Sub SP_Tableau(ByRef vTexte As String, ByRef vRectangle As Rectangle)

        Dim TReadV As RectangleF, TString As String
        Dim TDimSng(2) As Integer
        Dim TSFormat(2) As StringFormat

        '---Dimensions locales
        Dim TMaxiLig As Integer, TMaxiCol As Integer
        'Les colonnes
        TDimSng(0) = SP_MM(63)
        ' Columns are SP_MM(63) = 248 and SP_MM(23) = 91 wide, and the third takes the width less
        ' SP_MM(86) = 339. The middle column is centred.
        TDimSng(1) = SP_MM(23)
        TDimSng(2) = vRectangle.Width - SP_MM(86)
        'Orientation
        TSFormat(0) = ASFNear
        TSFormat(1) = ASFCentre
        TSFormat(2) = ASFNear

        Dim tRectangle As New Rectangle(vRectangle.Location, vRectangle.Size)
        ' Rows come from a ClsTable built with "²" as separator, and the columns of each row from
        ' one built with "³".
        Dim CéG As New ClsTable(vTexte, "²", 0, "", "")
        For TLig As Integer = 0 To CéG.Count - 1

            Dim CéL As New ClsTable(CéG(TLig), "³", 3, "", "")
            ' Row 0 is the section title, in a frame of the incoming height.
            If TLig = 0 Then
                TMaxiLig = tRectangle.Height
                TReadV = New RectangleF(tRectangle.Left + 10, tRectangle.Top, tRectangle.Width - 10, TMaxiLig)
                TString = CéL(0)
                SP_String(TString, AFont10B, TReadV, ASFNear)
                CéL(0) = TString
                AGraphics.DrawRectangle(APenB1, tRectangle)
            Else
                TMaxiLig = tRectangle.Height
                For Colonne As Integer = 0 To CéL.Count - 1
                    Dim tSng = TMaxiLig
                    TString = CéL(Colonne)
                    ' Each column is measured 6 px narrower than its cell, and the row takes the
                    ' tallest result: a text measuring 40 asks for 54.
                    TMaxiCol = SP_Measure_Height(TString, TDimSng(Colonne) - 6, AFont10, TSFormat(Colonne))
                    CéL(Colonne) = TString
                    TMaxiLig = Math.Max(tSng, TMaxiCol)
                Next Colonne
                TReadV = New RectangleF(tRectangle.Left, tRectangle.Top, 0, TMaxiLig)
                For Colonne As Integer = 0 To CéL.Count - 1
                    TReadV.X += TReadV.Width + 3
                    TReadV.Width = TDimSng(Colonne)
                    ' Columns 0 and 2 lose 6 px, and each column starts 3 px after the previous
                    ' one.
                    If Colonne <> 1 Then TReadV.Width -= 6
                    TString = CéL(Colonne)
                    SP_String(TString, AFont10, TReadV, TSFormat(Colonne))
                    CéL(Colonne) = TString
                Next Colonne
                ' Rules separate the rows, except above row 1, which the title frame already
                ' borders.
                If TLig <> 1 Then SP_Line(APenB05, tRectangle.Left, tRectangle.Top, tRectangle.Width, 0)
            End If

            tRectangle.Y += TMaxiLig

        Next TLig

        ' The column rules run from the bottom of the title frame to the end of the last row.
        TReadV = New RectangleF(tRectangle.Left + TDimSng(0), vRectangle.Bottom, 0, tRectangle.Top - vRectangle.Top - vRectangle.Height)

        SP_Line(APenB05, TReadV)
        TReadV.X += TDimSng(1)
        SP_Line(APenB05, TReadV)

        ' Frames the whole section, then moves vRectangle just below it with its original height.
        vRectangle.Height = tRectangle.Top - vRectangle.Top
        AGraphics.DrawRectangle(APenB1, vRectangle)
        vRectangle.Y += vRectangle.Height
        vRectangle.Height = tRectangle.Height

    End Sub

    ''' <summary>
    ''' True when the verso has content: a forfeit, a default, any anomaly text, or a foul other
    ''' than Personnelle, Antisportive or Technique_Banc. The same foul filter selects the fouls
    ''' listed in SP_Verso_Signature_U11, so the two must stay in step.
    ''' </summary>
    Private Function SP_Test_Verso() As Boolean

        With AFeuille

            ' ADéfautEquipe converts to True when nonzero, so any default makes the verso needed.
            SP_Test_Verso = .AForfaitMotif <> EForfait.Sans OrElse .ADéfautEquipe

            If Not SP_Test_Verso Then

                Dim TEnum As EAnomalie
                ' Any non-empty anomaly text from Réserves through Incidents makes the verso
                ' needed.
                For TEnum = EAnomalie.Réserves To EAnomalie.Incidents
                    If Not String.IsNullOrEmpty(.AAnomalie(TEnum)) Then
                        SP_Test_Verso = True
                        Exit For
                    End If
                Next TEnum

                If Not SP_Test_Verso Then
                    For Each tLicencié In .ALicenciés.Values
                        Dim TPériode As EPériode
                        ' All eight periods are scanned whatever the period count. The first foul
                        ' that is not personal, antisportive or bench technical ends every loop.
                        For TPériode = EPériode.Période1 To EPériode.Période8
                            For Each TPeriodeF In tLicencié.APériode(TPériode)
                                Select Case TPeriodeF.AFTypeFaute
                                    Case EFaute.Personnelle, EFaute.Antisportive, EFaute.Technique_Banc
                                    Case Else
                                        SP_Test_Verso = True
                                        Exit For
                                End Select
                            Next TPeriodeF
                            If SP_Test_Verso Then Exit For
                        Next TPériode
                        If SP_Test_Verso Then Exit For
                    Next tLicencié
                End If

            End If

        End With

    End Function

    ''' <summary>
    ''' Draws the U11 verso block: a text column listing anomalies, forfeit, default and a table of
    ''' reportable fouls, and a 150 px signature column. After the match, a signature slot shows the
    ''' recorded signature only when something was reported; otherwise it is struck.
    ''' </summary>
    Private Sub SP_Verso_Signature_U11(ByVal vRectangle As Rectangle)

        Dim tLicencié As ClsLicencié = Nothing
        Dim tFFautes As ClsFaute
        Dim TEnum As EAnomalie, TPériode As EPériode, tFonctions As ELicencié
        Dim VLongI As Integer
        Dim TFautes As List(Of List(Of String))
        Dim K1 As Integer
        Dim TBol As Boolean
        VLongI = 19
        '---Organisation de la feuille

        '---Titre global avec Fautes
        Dim TRead As Rectangle = New Rectangle(vRectangle.Left, vRectangle.Top, vRectangle.Width - 150, VLongI)
        SP_String("Réserves / Réclamations / Incidents / Fautes techniques et disqualifiantes", AFont10B, TRead, ASFCentre)

        '---Titre des signatures
        Dim TReadS As New Rectangle(TRead.Left + TRead.Width, TRead.Top, 150, VLongI)
        SP_String("Signatures", AFont10B, TReadS, ASFCentre)

        'Ligne Intermédiaire
        TReadS.Y += TReadS.Height
        SP_Line(APenB1, TRead.Left, TReadS.Top, TRead.Width, 0)

        '---Zone de texte Reserves Réclamations Incident
        Dim TReadR As Rectangle = New Rectangle(TRead.Left + 5, TRead.Top + TRead.Height, TRead.Width - 10, VLongI)
        For TEnum = EAnomalie.Réserves To EAnomalie.Incidents
            ' Each anomaly gets its enum name as a heading, and its text is split into lines by
            ' SCRLF, each justified; empty lines are skipped.
            Dim tString = AFeuille.AAnomalie(TEnum)
            If Not String.IsNullOrEmpty(tString) Then

                SP_String(TEnum.ToString & " :", AFont10BS, TReadR, ASFNear)
                TReadR.Y += VLongI

                'Corps
                Dim CDST As New ClsTable(tString, SCRLF, 0, "", "")
                For Each TString2 In CDST
                    If Not String.IsNullOrEmpty(TString2) Then
                        SP_Justifié(TString2, EFonts.Font10E, TReadR)
                        TReadR.Y += TReadR.Height
                    End If
                Next TString2

                ' Restores the one-line height after the justified text changed it; TBol records
                ' that something was written.
                TReadR.Height = VLongI
                TBol = True

            End If
        Next TEnum

        If AFeuille.AForfaitMotif <> EForfait.Sans Then

            SP_String("Forfait :", AFont10BS, TReadR, ASFNear)
            TReadR.Y += VLongI
            Dim tFForfait As String
            ' The forfeit text is "L'équipe" plus the team and the reason; an unlisted reason
            ' leaves only the team.
            Select Case AFeuille.AForfaitMotif
                Case EForfait.Déplacée : tFForfait = " ne s'est pas déplacée"
                Case EForfait.Arrivée : tFForfait = " est arrivée hors délais"
                Case EForfait.Refus : tFForfait = " refuse de jouer"
                Case EForfait.Empêche : tFForfait = " empêche le bon déroulement de la rencontre"
                Case Else : tFForfait = String.Empty
            End Select
            Dim tString = "L'équipe " & AFeuille.AForfaitEquipe.ToString & tFForfait
            SP_Justifié(tString, EFonts.Font10E, TReadR)
            TReadR.Y += TReadR.Height
            TBol = True

        End If

        If AFeuille.ADéfautEquipe <> EDéfaut.Sans Then

            SP_String("DEFAUT :", AFont10BS, TReadR, ASFNear)
            TReadR.Y += VLongI
            ' The default names team A when the A flag is set and team B otherwise.
            Dim tString = "L'équipe " & If((AFeuille.ADéfautEquipe And EDéfaut.A) = EDéfaut.A, "A", "B").ToString & " a perdu la rencontre par défaut."
            SP_Justifié(tString, EFonts.Font10E, TReadR)
            TReadR.Y += TReadR.Height
            TBol = True

        End If

        '---Tableau détail fautes
        TFautes = New List(Of List(Of String))
        For Each tLicencié In AFeuille.ALicenciés.Values
            For TPériode = EPériode.Période1 To EPériode.Période8
                For Each tFFautes In tLicencié.APériode(TPériode)
                    Select Case tFFautes.AFTypeFaute
                        Case EFaute.Personnelle, EFaute.Antisportive, EFaute.Technique_Banc
                        Case Else
                            ' One row per reportable foul: full name, licence, then the jersey for
                            ' players or "Ent."/"Adj." for coaches (AIndex 1 gives "Ent."), team,
                            ' foul text with " Rapport" when a report is attached, class, and
                            ' motif.
                            TFautes.Add(New ClsTable From {tLicencié.ANom & " " & tLicencié.APrénom, _
                                                           tLicencié.ALicence, _
                                                           If(tLicencié.ACodeL.AFonction = EFonctions.Joueur, tLicencié.Maillot, If(tLicencié.ACodeL.AIndex = 1, "Ent.", "Adj.")), _
                                                           tLicencié.ACodeL.AEquipe.ToString, _
                                                           CEFautes.ETexte(tFFautes.AFTypeFaute, 0) & If(tFFautes.AFRapport = ERapport.Avec, " Rapport", String.Empty), _
                                                           If(tFFautes.AFClasse = EFauteClasse.Sans, String.Empty, CFauteClasse(tFFautes.AFClasse)), _
                                                           tFFautes.AFMotif})
                    End Select
                Next tFFautes
            Next TPériode
        Next tLicencié

        If TFautes.Count Then
            '---Affichage
            TReadR = New Rectangle(TRead.Left, TReadR.Top, TRead.Width, TRead.Top + vRectangle.Height - TReadR.Top)
            ' The table takes the space from the end of the text to the bottom of the block.
            SP_Tableau_Fautes(TFautes, TReadR)
            TBol = True
        End If
        ' The frame covers the written content or the whole block, whichever is taller.
        AGraphics.DrawRectangle(APenB1, TRead.Left, TRead.Top, TRead.Width, Math.Max(TReadR.Top - TRead.Top, vRectangle.Height))

        '---Titre des signatures
        K1 = (vRectangle.Height - (TReadS.Height + 1)) / 4

        ' Each signature slot is a quarter of the block below the header: for 312 with a 19
        ' header, (312 - 20) / 4 = 73. Each slot's signature area lies below its label.
        Dim TReadST = New Rectangle(TReadS.Left, TReadS.Top, TReadS.Width, 0)
        Dim TReadSS = New Rectangle(TReadS.Left, TReadS.Top + TReadS.Height, TReadS.Width, (K1 * 1) - TReadS.Height)
        TReadS.X += 8
        TReadS.Width -= 8

        For Each tFonctions In CELicencié.ACodeSignaturesVerso

            Dim tString2 = CELicencié.ETexte(tFonctions, 0)
            SP_String(tString2, AFont08, TReadS, ASFNear)

            If AFeuille.APériodes = EPériode.Après Then
                ' After the match, a slot shows the signature only when something was reported and
                ' the person is recorded; otherwise a diagonal strikes it.
                If TBol Then
                    If AFeuille.ALicenciés.TryGetValue(tFonctions, tLicencié) Then
                        SP_Signature(tLicencié.ASignature, TReadSS, New Rectangle(5, 0, 5, 5))
                    Else
                        SP_LineDiagonal(APenB15, TReadSS)
                    End If
                Else
                    SP_LineDiagonal(APenB15, TReadSS)
                End If
            End If
            SP_Line(APenB1, TReadST)
            TReadS.Y += K1
            TReadST.Y += K1
            TReadSS.Y += K1

        Next tFonctions

        AGraphics.DrawRectangle(APenB1, TReadST.Left, TRead.Top, TReadST.Width, vRectangle.Height)

    End Sub

    ''' <summary>
    ''' Draws the foul table: a heading row, then for each foul a five-cell line, its class
    ''' justified underneath when present, and its motif lines when the foul text is present.
    ''' vRectangle.Y is set to the table's bottom.
    ''' </summary>
    Private Sub SP_Tableau_Fautes(ByVal vListe As List(Of List(Of String)), ByRef vRectangle As Rectangle)

        Dim pTableau As List(Of String), TIII As Integer, TString As String

        '---Linéaire
        Dim VLongI As Integer = 19

        '---Titre
        Dim TRead As New Rectangle(vRectangle.Location, vRectangle.Size)

        '---Dimensions
        Dim DataI() As Integer = {TRead.Width - SP_MM(68), SP_MM(20), SP_MM(14), SP_MM(14), SP_MM(20)}
        ' In DataI, the name column takes the width less SP_MM(68) = 268; the other columns are
        ' SP_MM(20) = 79 and SP_MM(14) = 55 wide.
        Dim DataA() As StringFormat = {ASFCentre, ASFCentre, ASFCentre, ASFCentre, ASFCentre}
        Dim DataS() As String = {"Nom - Prénom", "N° Licence", "Numéro", "Equipe", "Nature"}
        SP_Line(APenB1, TRead.Left, TRead.Top, TRead.Width, 0)
        Dim TReadF As New Rectangle(TRead.Left, TRead.Top, 0, VLongI)
        Dim TReadT As New Rectangle(TRead.Left, TRead.Top, 0, VLongI)

        '---Affichage Ligne 1
        For TIII = 0 To DataS.Length - 1
            TReadF.X += TReadF.Width
            TReadF.Width = DataI(TIII)
            If DataA(TIII) Is ASFNear Then
                TReadF.Width -= 6
                TReadF.X += 3
            End If
            SP_String(DataS(TIII), AFont10, TReadF, DataA(TIII))
            If DataA(TIII) Is ASFNear Then
                TReadF.Width += 3
            End If
            TReadT.X += DataI(TIII)
            SP_Line(APenB05, TReadT)
        Next TIII
        TRead.Y += VLongI

        '---Affichage Ligne 2 et +
        DataA(0) = ASFNear

        ' From the second foul on, each row starts with a double rule 3 px apart.
        Dim tBoolLB As Boolean

        For Each pTableau In vListe

            SP_Line(APenB1, TRead.Left, TRead.Top, TRead.Width, 0)
            If tBoolLB Then
                TRead.Y += 3
                SP_Line(APenB1, TRead.Left, TRead.Top, TRead.Width, 0)
            Else
                tBoolLB = True
            End If

            TReadF = New Rectangle(TRead.Left, TRead.Top, 0, VLongI)
            TReadT = New Rectangle(TRead.Left, TRead.Top, 0, VLongI)

            ' Only the first five items are cells; items 5 and 6, the class and the motif, go
            ' underneath.
            For TIII = 0 To pTableau.Count - 3
                TReadF.X += TReadF.Width
                TReadF.Width = DataI(TIII)
                ' Near-aligned cells, only the name column after the heading row, are inset 3 px
                ' and narrowed by 6. The 3 px added back after drawing restores the stride, so the
                ' next cell starts where it would without the inset.
                If DataA(TIII) Is ASFNear Then
                    TReadF.Width -= 6
                    TReadF.X += 3
                End If
                TString = pTableau(TIII)
                SP_String(TString, AFont10, TReadF, DataA(TIII))
                pTableau(TIII) = TString
                If DataA(TIII) Is ASFNear Then
                    TReadF.Width += 3
                End If
                TReadT.X += DataI(TIII)
                SP_Line(APenB05, TReadT)
            Next TIII
            TRead.Y += VLongI

            'Sous Paragraphe
            If pTableau.Count >= 6 Then
                If Not String.IsNullOrEmpty(pTableau(5)) Then
                    SP_Line(APenB05, TRead.Left, TRead.Top, TRead.Width, 0)
                    Dim CRTxt = New Rectangle(TRead.Left + 3, TRead.Top, TRead.Width - 6, VLongI)
                    TString = pTableau(5)
                    SP_Justifié(TString, EFonts.Font10E, CRTxt)
                    pTableau(5) = TString
                    TRead.Y += CRTxt.Height
                End If

                If pTableau.Count >= 7 Then
                    If Not String.IsNullOrEmpty(pTableau(4)) Then
                        SP_Line(APenB05, TRead.Left, TRead.Top, TRead.Width, 0)
                        ' The motif is prefixed "Motif : " and split by SCRLF into justified
                        ' lines. It is shown only when the foul text, item 4, is not empty.
                        Dim CDST As New ClsTable("Motif : " & pTableau(6), SCRLF, 0, "", "")
                        For Each TString2 In CDST
                            Dim CRTxt = New Rectangle(TRead.Left + 3, TRead.Top, TRead.Width - 6, VLongI)
                            SP_Justifié(TString2, EFonts.Font10E, CRTxt)
                            TRead.Y += CRTxt.Height
                        Next TString2
                    End If
                End If
            End If
        Next pTableau

        SP_Line(APenB1, TRead.Left, TRead.Top, TRead.Width, 0)
        vRectangle.Y = TRead.Top

    End Sub

    ''' <summary>
    ''' Draws the U9 coach-signature block: two halves, each titled for its team and showing the
    ''' first coach's signature when one is recorded, with a divider between them.
    ''' </summary>
    Private Sub SP_Verso_Signature_U9(ByVal vRectangle As Rectangle)

        Dim tLicencié As ClsLicencié = Nothing
        Dim tEquipe As EEquipe
        Dim LargeurPart As Single = vRectangle.Width / 2
        '---Marquage
        Dim TRead As New RectangleF(vRectangle.Left, vRectangle.Top, LargeurPart, CEFonts.FontHeight(EFonts.Font11) + 2) 'Ligne titre
        Dim TReadL As New RectangleF(TRead.Left, TRead.Top, 0, vRectangle.Height) 'Ligne Late
        Dim TReadS As New RectangleF(TRead.Left, TRead.Top + TRead.Height, TRead.Width, vRectangle.Height - TRead.Height)
        For tEquipe = EEquipe.A To EEquipe.B
            SP_String("Signature de l'entraineur de l'équipe " & tEquipe.ToString, AFont11, TRead, ASFCentre)
            If AFeuille.ALicenciés.TryGetValue(CELicencié.ACodeEntraineurs(tEquipe)(0), tLicencié) Then
                If tLicencié.ASignature.Count Then
                    TReadS.X = TRead.Left
                    ' This margin only shrinks the signature area by 8 px in height.
                    SP_Signature(tLicencié.ASignature, TReadS, New Rectangle(0, 0, 0, 8))
                End If
            End If
            If tEquipe = EEquipe.B Then
                TReadL.X = TRead.Left
                SP_Line(APenB05, TReadL)
            End If
            TRead.X += LargeurPart
        Next tEquipe
        AGraphics.DrawRectangle(APenB1, vRectangle)

    End Sub
#End Region

#Region "Controle sur graphique"

    ''' <summary>
    ''' Returns the width GDI+ measures for the text, with vWidth as the layout width.
    ''' </summary>
    Private Function SP_Measure_Width(ByRef vTexte As String, ByVal vWidth As Integer, ByVal vFont As Font, ByVal vSFormat As StringFormat) As Single
        Return AGraphics.MeasureString(vTexte, vFont, vWidth, vSFormat).Width
    End Function

    ''' <summary>
    ''' Returns the measured height rounded up to the next multiple of 18: 40 gives 54, 36 stays 36
    ''' and 0 stays 0.
    ''' </summary>
    Private Function SP_Measure_Height(ByRef vTexte As String, ByVal vWidth As Integer, ByVal vFont As Font, ByVal vSFormat As StringFormat) As Integer

        Dim tFloat = Convert.ToInt32(Math.Ceiling(AGraphics.MeasureString(vTexte, vFont, vWidth, vSFormat).Height))
        Dim tInteger As Integer
        Do While True
            If tFloat <= tInteger Then tFloat = tInteger : Exit Do
            tInteger += 18
        Loop
        Return tFloat

    End Function

#Region "Textes"
    ''' <summary>
    ''' Offset overload: moves the cell down by vDécale and draws in black, but skips zero-width
    ''' cells, so collapsed columns stay empty.
    ''' </summary>
    Private Sub SP_String(ByVal vTexte As String, ByVal vFont As Font, ByVal vRectangleF As RectangleF, ByVal vSFormat As StringFormat, ByVal vDécale As Integer)
        If Not vRectangleF.Width = 0 Then
            vRectangleF.Y += vDécale
            If AFond Then AGraphics.FillRectangle(Brushes.Khaki, vRectangleF)
            AGraphics.DrawString(vTexte, vFont, ABrushB, vRectangleF, vSFormat)
        End If
    End Sub

    ''' <summary>
    ''' Draws in black with no width check.
    ''' </summary>
    Private Sub SP_String(ByRef vTexte As String, ByVal vFont As Font, ByVal vRectangleF As RectangleF, ByVal vSFormat As StringFormat)
        If AFond Then AGraphics.FillRectangle(Brushes.Khaki, vRectangleF)
        AGraphics.DrawString(vTexte, vFont, ABrushB, vRectangleF, vSFormat)
    End Sub

    ''' <summary>
    ''' Same as above with a brush chosen by the caller, used for the red, black and blue marks.
    ''' </summary>
    Private Sub SP_String(ByRef vTexte As String, ByVal vFont As Font, ByVal vBrush As Brush, ByVal vRectangleF As RectangleF, ByVal vSFormat As StringFormat)
        If AFond Then AGraphics.FillRectangle(Brushes.Khaki, vRectangleF)
        AGraphics.DrawString(vTexte, vFont, vBrush, vRectangleF, vSFormat)
    End Sub

    ''' <summary>
    ''' Shrinks the font in 0.1 pt steps from its own size down toward 8 pt until the unwrapped text
    ''' fits the cell width, then draws with the last size tried. Temporary fonts are disposed; the
    ''' font passed in is not.
    ''' </summary>
    Private Sub SP_StringFont(ByRef vTexte As String, ByVal vFont As Font, ByVal vRectangleF As RectangleF, ByVal vSFormat As StringFormat)
        Dim gCF As Font = vFont
        ' When vFont is at least 8 pt, even the first pass creates a copy at the original size, so
        ' gCF is a separate font after the loop.
        For TSingle As Single = vFont.Size To 8 Step -0.1F
            If gCF IsNot vFont Then gCF.Dispose()
            gCF = New Font(vFont.FontFamily, TSingle, vFont.Style)
            If AGraphics.MeasureString(vTexte, gCF, 0, ASFLineLimit).Width <= vRectangleF.Width Then Exit For
        Next
        If AFond Then AGraphics.FillRectangle(Brushes.Khaki, vRectangleF)
        AGraphics.DrawString(vTexte, gCF, ABrushB, vRectangleF, vSFormat)
        If gCF IsNot vFont Then gCF.Dispose()
    End Sub

    ''' <summary>
    ''' Draws justified text word by word and sets vRectangle.Height to the height used. Words are
    ''' measured with MeasureCharacterRanges, laid into lines of vRectangle.Width, and each
    ''' completed line is stretched so its last word ends at the right edge. The final line stays
    ''' left-aligned unless ASFNearNear is centred.
    ''' </summary>
    Private Sub SP_Justifié(ByRef vTexte As String, ByVal vFonts As EFonts, ByRef vRectangle As Rectangle)
        Dim I As Integer, ISub As Integer, vNbrLgn As List(Of Integer), vCharacterRanges As List(Of CharacterRange)
        Dim vTRI As List(Of RectangleF), IX As Single, IY As Single, KX As Single
        Dim N As Integer, C As Integer, L As Integer, vTRR As Rectangle, vTRead As RectangleF
        Dim vRegions() As Region = Nothing
        Dim V As Font
        Dim vStr As String
        Dim tString As String

        ' Words come from a ClsTable built with a space as separator.
        Dim CetG = New ClsTable(vTexte, " ", 0, "", "")
        N = CetG.Count

        vCharacterRanges = New List(Of CharacterRange)
        vTRI = New List(Of RectangleF)
        vStr = String.Empty
        C = 0
        IX = 0
        V = CEFonts.Font(vFonts)

        '---Conversion
        For I = 0 To N - 1
            vStr &= CetG(I) & " "
            L = CetG(I).Length
            vCharacterRanges.Add(New CharacterRange(C, L))
            C += L + 1
            ' GDI+ accepts at most 32 measurable ranges per call, so words are measured in batches
            ' of 32.
            If vCharacterRanges.Count = 32 OrElse I = N - 1 Then

                ASFNearNear.SetMeasurableCharacterRanges(vCharacterRanges.ToArray)
                Array.Resize(vRegions, vCharacterRanges.Count)
                vRegions = AGraphics.MeasureCharacterRanges(vStr, V, New Rectangle, ASFNearNear)

                For ISub = 0 To vRegions.Length - If(I = N - 1, 1, 2)
                    vTRead = vRegions(ISub).GetBounds(AGraphics)
                    vTRead.X += IX
                    vTRI.Add(vTRead)
                Next
                If I <> N - 1 Then
                    vTRead = vRegions(ISub).GetBounds(AGraphics)
                    IX += vTRead.Left
                    I -= 1
                    C = 0
                    vStr = String.Empty
                    vCharacterRanges.Clear()
                End If
                ' The regions returned by the measurement are disposed after use.
                For Each tRegion As Region In vRegions
                    tRegion.Dispose()
                Next
            End If
        Next

        '---Analyse
        vTRR = vRectangle
        vNbrLgn = New List(Of Integer)
        IX = 0 : IY = 0
        ' IX is the X where the current line starts in the measured single-line layout. A word
        ' whose right edge would pass the width starts a new line, one font height lower.
        For I = 0 To vTRI.Count - 1

            vTRead = vTRI(I)
            vTRead.X -= IX
            vTRead.Y = IY
            If vTRead.Left + vTRead.Width > vTRR.Width Then

                IX = vTRead.Left + IX
                IY += CEFonts.FontHeight(vFonts)
                vTRead.X = 0
                vTRead.Y = IY

                '---SetX-1
                KX = (vTRR.Width - vTRI(vNbrLgn(vNbrLgn.Count - 1)).Right) / (vNbrLgn.Count - 1)
                ' The finished line's spare width is shared between its gaps. Five words ending at
                ' 280 in a 300 width give KX = 20 / 4 = 5, moving the words by 0, 5, 10, 15 and
                ' 20.
                For ISub = 0 To vNbrLgn.Count - 1
                    Dim vTReadL = vTRI(vNbrLgn(ISub))
                    vTReadL.X += KX * ISub
                    vTRI(vNbrLgn(ISub)) = vTReadL
                Next
                vNbrLgn.Clear()

            End If

            vTRI(I) = vTRead
            vNbrLgn.Add(I)

        Next I

        ' The remaining words form the last line; they are moved only when the format is centred.
        If vNbrLgn.Count AndAlso ASFNearNear.Alignment = StringAlignment.Center Then

            KX = (vTRR.Width - vTRI(vNbrLgn(vNbrLgn.Count - 1)).Right) / 2
            For ISub = 0 To vNbrLgn.Count - 1
                vTRead = vTRI(vNbrLgn(ISub))
                vTRead.X += KX
                vTRI(vNbrLgn(ISub)) = vTRead
            Next
        End If
        ' The height is the number of lines times the font height.
        vRectangle.Height = IY + CEFonts.FontHeight(vFonts)


        '---Affichage
        If AFond Then AGraphics.FillRectangle(Brushes.Khaki, vRectangle)

        For I = 0 To vTRI.Count - 1
            vTRead = vTRI(I)
            vTRead.X += vTRR.X
            vTRead.Y += vTRR.Top
            vTRead.Height += 15
            tString = CetG(I).Trim
            ' Each word is drawn trimmed at its computed point through ASFNearNear.
            AGraphics.DrawString(tString, V, ABrushB, vTRead.Left, vTRead.Top, ASFNearNear)
        Next

    End Sub

#End Region
#End Region

#Region "Primitives"
#Region "Lignes"
    ''' <summary>
    ''' Draws from (vLeft, vTop) by the given deltas; a negative width draws leftward.
    ''' </summary>
    Private Sub SP_Line(ByVal vPen As Pen, ByVal vLeft As Single, ByVal vTop As Single, ByVal vWidth As Single, ByVal vHeight As Single)
        AGraphics.DrawLine(vPen, vLeft, vTop, vLeft + vWidth, vTop + vHeight)
    End Sub

    ''' <summary>
    ''' Draws from corner to corner: a zero height gives a horizontal line and a zero width a
    ''' vertical one.
    ''' </summary>
    Private Sub SP_Line(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        AGraphics.DrawLine(vPen, vRectangle.Left, vRectangle.Top, vRectangle.Right, vRectangle.Bottom)
    End Sub

    ''' <summary>
    ''' Diagonal from bottom-left to top-right, 1 px inside the cell.
    ''' </summary>
    Private Sub SP_LineDiagonal(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        AGraphics.DrawLine(vPen, vRectangle.Left + 1, vRectangle.Bottom - 1, vRectangle.Right - 1, vRectangle.Top + 1)
    End Sub

    ''' <summary>
    ''' Double strike: two horizontal lines, 6 and 11 px below the top.
    ''' </summary>
    Private Sub SP_LineDouble(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        AGraphics.DrawLine(vPen, vRectangle.Left, vRectangle.Top + 6, vRectangle.Left + vRectangle.Width, vRectangle.Top + 6)
        AGraphics.DrawLine(vPen, vRectangle.Left, vRectangle.Top + 11, vRectangle.Left + vRectangle.Width, vRectangle.Top + 11)
    End Sub
#End Region

#Region "Points"
    ''' <summary>
    ''' X mark drawn 3 px inside the cell.
    ''' </summary>
    Private Sub SP_Croix(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        AGraphics.DrawLine(vPen, vRectangle.Left + 3, vRectangle.Bottom - 3, vRectangle.Right - 3, vRectangle.Top + 3)
        AGraphics.DrawLine(vPen, vRectangle.Left + 3, vRectangle.Top + 3, vRectangle.Right - 3, vRectangle.Bottom - 3)
    End Sub

    ''' <summary>
    ''' Circle drawn 2 px inside the cell.
    ''' </summary>
    Private Sub SP_Cercle(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        AGraphics.DrawEllipse(vPen, vRectangle.Left + 2, vRectangle.Top + 2, vRectangle.Width - 4, vRectangle.Height - 4)
    End Sub

    ''' <summary>
    ''' Plus sign centred in the cell, its arms stopping 3 px short of the edges.
    ''' </summary>
    Private Sub SP_Plus(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        Dim Len1 As Single = vRectangle.Width / 2
        Dim Len2 As Single = vRectangle.Height / 2
        AGraphics.DrawLine(vPen, vRectangle.Left + 3, vRectangle.Top + Len2, vRectangle.Right - 3, vRectangle.Top + Len2)
        AGraphics.DrawLine(vPen, vRectangle.Left + Len1, vRectangle.Top + 3, vRectangle.Left + Len1, vRectangle.Bottom - 3)
    End Sub

    ''' <summary>
    ''' 8 px filled disc centred in the cell.
    ''' </summary>
    Private Sub SP_Point(ByVal vBrush As Brush, ByVal vRectangle As RectangleF)
        Dim Len1 As Single = (vRectangle.Width - 8) / 2
        Dim Len2 As Single = (vRectangle.Height - 8) / 2
        AGraphics.FillEllipse(vBrush, vRectangle.Left + Len1, vRectangle.Top + Len2, 8, 8)
    End Sub
#End Region

#Region "Séries"
    ''' <summary>
    ''' Circle drawn 1 px inside the cell; the scoring grids use it to ring a period's closing
    ''' score.
    ''' </summary>
    Private Sub SP_Ellipse(ByVal vPen As Pen, ByVal vRectangle As RectangleF)
        AGraphics.DrawEllipse(vPen, vRectangle.Left + 1, vRectangle.Top + 1, vRectangle.Width - 2, vRectangle.Height - 2)
    End Sub

    ''' <summary>
    ''' Fills 1 px inside the cell; white fill clears the cell before an overflow total is written.
    ''' </summary>
    Private Sub SP_FillRectangle(ByVal vBrush As Brush, ByVal vRectangle As RectangleF)
        AGraphics.FillRectangle(vBrush, vRectangle.Left + 1, vRectangle.Top + 1, vRectangle.Width - 2, vRectangle.Height - 2)
    End Sub

#End Region

#Region "Signature"
    ''' <summary>
    ''' Scales the signature strokes from CSignatureSize into the box reduced by the margin, keeping
    ''' proportions and centring. For a 400 × 200 size in a 100 × 80 box, Sng = max(4, 2.5) = 4, so
    ''' the drawing is 100 × 50 with a 15 px top offset. Strokes of fewer than three points are
    ''' skipped; the rest are drawn as curves of tension 0.5.
    ''' </summary>
    Private Sub SP_Signature(ByVal vSignature As ClsSignature, ByVal vRectangle As RectangleF, ByVal vMarge As Rectangle)

        If vSignature.Count Then

            Dim Line As List(Of Point), Pt As Point, PtF As PointF, vRectangleF As RectangleF, Sng As Single
            Dim kSize As Size, kSizeS As Size
            vRectangleF = New RectangleF(PointF.Add(vRectangle.Location, CType(vMarge.Location, Size)), SizeF.Subtract(SizeF.Subtract(vRectangle.Size, CType(vMarge.Location, Size)), vMarge.Size))
            kSize = CSignatureSize
            Sng = Math.Max(kSize.Width / vRectangleF.Width, kSize.Height / vRectangleF.Height)
            kSizeS = New Size(CInt((vRectangleF.Width - (kSize.Width / Sng)) / 2), CInt((vRectangleF.Height - (kSize.Height / Sng)) / 2))
            PtF = New PointF(vRectangleF.Left + kSizeS.Width, vRectangleF.Top + kSizeS.Height)
            For Each Line In vSignature
                If Line.Count >= 3 Then
                    Dim vLine2 As New List(Of PointF)
                    For Each Pt In Line
                        vLine2.Add(New PointF(Pt.X / Sng + PtF.X, Pt.Y / Sng + PtF.Y))
                    Next Pt
                    AGraphics.DrawCurve(APenB15, vLine2.ToArray, 0.5)
                End If
            Next Line

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Converts millimetres to hundredths of an inch (0.254 mm each), rounded to an integer:
    ''' SP_MM(185) = 728.
    ''' </summary>
    Private Function SP_MM(ByVal valeur As Integer) As Integer
        Return CInt(valeur / 0.254)
    End Function
#End Region
End Class
