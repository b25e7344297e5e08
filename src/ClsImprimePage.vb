' Builds a page as an ordered list of print instructions and replays them onto a Graphics. Each
' instruction pairs an EImprime code with an untyped parameter array. The Add and New methods
' append instructions, and Imprime replays them in order. Replay shares one ClsImprimePositions
' whose rectangle works as a cursor: Y moves down, and ADébut marks where the current block began.
' Order matters: an Interligne resets ADébut, and later Cadre or Verticale instructions draw from
' that mark down to the cursor.
Imports System.Drawing
Imports System.Windows.Forms
Imports ElvaNor.ModImprime
Imports ElvaNor.ModTables
Imports ElvaNor.ModEnumération
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>
''' Inherits List so that callers and the builder methods can use Add, InsertRange and AddRange
''' directly on the page.
''' </summary>
Friend Class ClsImprimePage
    Inherits List(Of ClsImprimePage.ClsImprimeCode)

    ''' <summary>
    ''' The capacity only pre-sizes the underlying list; it does not limit how many instructions can
    ''' be added.
    ''' </summary>
    Public Sub New(vCapacity As Integer)
        MyBase.New(vCapacity)
    End Sub

    ''' <summary>
    ''' The line is queued before it is returned, and the instruction holds a reference to it. Cells
    ''' the caller adds afterwards are therefore still printed. The defaults are: advance to the
    ''' bottom, delta 0, Font10.
    ''' </summary>
    Public Function NewLigne(vCapacity As Integer) As ClsImprimeLigne
        Dim LImprimeLigne = New ClsImprimeLigne(vCapacity, True, 0, EFonts.Font10)
        Me.Add(New ClsImprimeCode(EImprime.Ligne, LImprimeLigne))
        Return LImprimeLigne
    End Function

    Public Function NewLigne(vCapacity As Integer, vBottom As Boolean, vDelta As Integer) As ClsImprimeLigne
        Dim LImprimeLigne = New ClsImprimeLigne(vCapacity, vBottom, vDelta, EFonts.Font10)
        Me.Add(New ClsImprimeCode(EImprime.Ligne, LImprimeLigne))
        Return LImprimeLigne
    End Function

    Public Function NewLigne(vCapacity As Integer, vBottom As Boolean, vDelta As Integer, vFonts As EFonts) As ClsImprimeLigne
        Dim LImprimeLigne = New ClsImprimeLigne(vCapacity, vBottom, vDelta, vFonts)
        Me.Add(New ClsImprimeCode(EImprime.Ligne, LImprimeLigne))
        Return LImprimeLigne
    End Function

    ''' <summary>
    ''' At replay this stores the index in APositions.ACourant; later instructions read it through
    ''' ClsImprimePositions.
    ''' </summary>
    Public Sub AddPosition(vIndex As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Position, vIndex))
    End Sub

    ''' <summary>
    ''' Nothing means "move the cursor to the bottom of the current rectangle". A number is an
    ''' absolute Y; see SP_Bottom.
    ''' </summary>
    Public Sub AddBottom(vValeur As Object)
        Me.Add(New ClsImprimeCode(EImprime.Bottom, vValeur))
    End Sub

    ''' <summary>
    ''' Adds a fixed 6-unit gap, passed through without the SPC_Pouce conversion that AddInterligne
    ''' applies.
    ''' </summary>
    Public Sub AddSéparateur()
        Me.Add(New ClsImprimeCode(EImprime.Interligne, 6))
    End Sub

    ''' <summary>
    ''' Adds a 2-unit gap after every tenth row, for example when vNombre is 10, 20 or 30. A value
    ''' of 0 adds nothing, so no gap appears before the first row.
    ''' </summary>
    Public Sub AddSéparateur(vNombre As Integer)
        If vNombre <> 0 AndAlso vNombre Mod 10 = 0 Then Me.Add(New ClsImprimeCode(EImprime.Interligne, 2))
    End Sub

    ''' <summary>
    ''' Same as the previous overload but with a caller-chosen period. The vSaut &lt;&gt; 0 test is
    ''' evaluated first by AndAlso, so Mod never runs with a zero divisor, which would throw for
    ''' Integer.
    ''' </summary>
    Public Sub AddSéparateur(vNombre As Integer, vSaut As Integer)
        If vNombre <> 0 AndAlso vSaut <> 0 AndAlso vNombre Mod vSaut = 0 Then Me.Add(New ClsImprimeCode(EImprime.Interligne, 2))
    End Sub

    ''' <summary>
    ''' The value is converted by SPC_Pouce before storage. AddInterPouce below stores its value
    ''' unchanged, so callers must pick the overload that matches their unit.
    ''' </summary>
    Public Sub AddInterligne(vValeur As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Interligne, ModSousProgrammes.SPC_Pouce(vValeur)))
    End Sub

    Public Sub AddInterligne(vValeur As Double)
        Me.Add(New ClsImprimeCode(EImprime.Interligne, ModSousProgrammes.SPC_Pouce(vValeur)))
    End Sub

    Public Sub AddInterPouce(vValeur As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Interligne, vValeur))
    End Sub

    ''' <summary>
    ''' A Nothing line is silently ignored instead of queuing an instruction that would fail during
    ''' replay.
    ''' </summary>
    Public Sub AddLigne(vLigne As ClsImprimeLigne)
        If vLigne IsNot Nothing Then Me.Add(New ClsImprimeCode(EImprime.Ligne, vLigne))
    End Sub

    Public Sub AddLigne(vBottom As Boolean, vDelta As Integer, vFonts As EFonts, vTexte As String, vPosition As Integer, vAlignment As StringAlignment,
                        vCadre As ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

        Me.Add(New ClsImprimeCode(EImprime.Ligne, New ClsImprimeLigne(vBottom, vDelta, vFonts, vTexte, vPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor)))
    End Sub

    Public Sub AddLigne(vBottom As Boolean, vDelta As Integer, vFonts As EFonts, vTexte As String, vPosition As Integer, vAlignment As StringAlignment,
                        vCadre As ECadre, vCouleur As ClsCouleur, vFillCouleur As ClsCouleur)

        Me.Add(New ClsImprimeCode(EImprime.Ligne, New ClsImprimeLigne(vBottom, vDelta, vFonts, vTexte, vPosition, vAlignment, vCadre, vCouleur, vFillCouleur)))
    End Sub

    ''' <summary>
    ''' Overloads without a start index use gaps of 6 before and 3 after and start at position 0.
    ''' Overloads that take a start index use gaps of 6 and 6.
    ''' </summary>
    Public Sub AddTitre(vTitre As String, ByRef vPage As Boolean, vIndexFin As Integer)
        Me.AddTitre(0, vTitre, String.Empty, vPage, 6, 3, vIndexFin)
    End Sub

    Public Sub AddTitre(vTitre As String, vSousTitre As String, ByRef vPage As Boolean, vIndexFin As Integer)
        Me.AddTitre(0, vTitre, vSousTitre, vPage, 6, 3, vIndexFin)
    End Sub

    Public Sub AddTitre(vIndexDébut As Integer, vTitre As String, ByRef vPage As Boolean, vIndexFin As Integer)
        Me.AddTitre(vIndexDébut, vTitre, String.Empty, vPage, 6, 6, vIndexFin)
    End Sub

    Public Sub AddTitre(vIndexDébut As Integer, vTitre As String, vSousTitre As String, ByRef vPage As Boolean, vIndexFin As Integer)
        Me.AddTitre(vIndexDébut, vTitre, vSousTitre, vPage, 6, 6, vIndexFin)
    End Sub

    ''' <summary>
    ''' Emits Position(start), an optional gap, the title, an optional subtitle, an optional gap,
    ''' then Position(end). vPage is passed ByRef to SPC_Pages with the title, so any change
    ''' SPC_Pages makes to it reaches the caller. An empty title or subtitle adds no line, and a
    ''' zero gap adds no Interligne.
    ''' </summary>
    Public Sub AddTitre(vIndexDébut As Integer, vTitre As String, vSousTitre As String, ByRef vPage As Boolean, vSautAvant As Integer, vSautAprès As Integer, vIndexFin As Integer)
        Me.AddPosition(vIndexDébut)
        If vSautAvant <> 0 Then Me.Add(New ClsImprimeCode(EImprime.Interligne, ModSousProgrammes.SPC_Pouce(vSautAvant)))
        If Not String.IsNullOrEmpty(vTitre) Then Me.Add(New ClsImprimeCode(EImprime.Ligne, New ClsImprimeLigne(True, 0, EFonts.Font14B, ModSousProgrammes.SPC_Pages(vTitre, vPage), -3, StringAlignment.Center, ECadre.Sans, KnownColor.Transparent, KnownColor.Transparent)))
        If Not String.IsNullOrEmpty(vSousTitre) Then Me.Add(New ClsImprimeCode(EImprime.Ligne, New ClsImprimeLigne(True, 0, EFonts.Font12B, vSousTitre, -3, StringAlignment.Center, ECadre.Sans, KnownColor.Transparent, KnownColor.Transparent)))
        If vSautAprès <> 0 Then Me.Add(New ClsImprimeCode(EImprime.Interligne, ModSousProgrammes.SPC_Pouce(vSautAprès)))
        Me.AddPosition(vIndexFin)
    End Sub

    ''' <summary>
    ''' Without an explicit flag the frame pen width is 2. SP_Cadre reads parameters as colour,
    ''' width, then the index array.
    ''' </summary>
    Public Sub AddCadres(ParamArray vListe() As Integer)
        Me.AddCadres(False, vListe)
    End Sub

    ''' <summary>
    ''' A True vPenWidth gives a 1-unit pen and False gives 2.
    ''' </summary>
    Public Sub AddCadres(vPenWidth As Boolean, ParamArray vListe() As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Cadre, Color.Black, If(vPenWidth, 1, 2), vListe))
    End Sub

    ''' <summary>
    ''' The parameter order (start index, end index, colour, width, step) must match SP_Horizontale.
    ''' The final 0 means the cursor does not move after the line.
    ''' </summary>
    Public Sub AddHorizontale(vDébut As Integer, vFin As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Horizontale, vDébut, vFin, Color.Black, 1, 0))
    End Sub

    Public Sub AddHorizontale(vDébut As Integer, vFin As Integer, vPenColor As Color, vPenWidth As Single)
        Me.Add(New ClsImprimeCode(EImprime.Horizontale, vDébut, vFin, vPenColor, vPenWidth, 0))
    End Sub

    Public Sub AddHorizontale(vDébut As Integer, vFin As Integer, vPenColor As Color, vPenWidth As Single, vSaut As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Horizontale, vDébut, vFin, vPenColor, vPenWidth, vSaut))
    End Sub

    ''' <summary>
    ''' Unlike AddHorizontale, vDébut and vWidth are raw coordinates offset only by the hard margin,
    ''' not position indexes, and the cursor is not moved.
    ''' </summary>
    Public Sub AddLineHorizontale(vDébut As Integer, vWidth As Integer, vPenColor As Color, vPenWidth As Single)
        Me.Add(New ClsImprimeCode(EImprime.LineHorizontale, vDébut, vWidth, vPenColor, vPenWidth))
    End Sub

    ''' <summary>
    ''' Draws at a position index, from the block start (ADébut) down to the cursor's current Y.
    ''' </summary>
    Public Sub AddVerticale(vValeur As Integer)
        Me.Add(New ClsImprimeCode(EImprime.Verticale, vValeur, Color.Black, 1))
    End Sub

    Public Sub AddVerticale(vValeur As Integer, vPenColor As Color, vPenWidth As Single)
        Me.Add(New ClsImprimeCode(EImprime.Verticale, vValeur, vPenColor, vPenWidth))
    End Sub

    ''' <summary>
    ''' All coordinates are absolute from the hard margins and do not depend on the cursor.
    ''' </summary>
    Public Sub AddLineVerticale(vX As Integer, vDébut As Integer, vHeight As Integer, vPenColor As Color, vPenWidth As Single)
        Me.Add(New ClsImprimeCode(EImprime.LineVerticale, vX, vDébut, vHeight, vPenColor, vPenWidth))
    End Sub

    ''' <summary>
    ''' The colour is stored as a KnownColor and resolved through CCouleurs at replay, not as a
    ''' Color like the other line builders.
    ''' </summary>
    Public Sub AddLineCroix(vDébut As Integer, vFin As Integer, vHeight As Integer, vPenKnownColor As KnownColor, vPenWidth As Single)
        Me.Add(New ClsImprimeCode(EImprime.LineCroix, vDébut, vFin, vHeight, vPenKnownColor, vPenWidth))
    End Sub

    Public Sub AddTexteVerticale(vTexte As String, vFonts As EFonts, vCouleur As ClsCouleur, vRectangle As Rectangle, vStringAlignment As StringAlignment)
        Me.Add(New ClsImprimeCode(EImprime.TexteVerticale, vTexte, vFonts, vCouleur, vRectangle, vStringAlignment))
    End Sub

    ''' <summary>
    ''' vLandscape decides both which logo orientation is requested and whether Y is measured from
    ''' the page margin or from the cursor; see SP_Image.
    ''' </summary>
    Public Sub AddImage(vLandscape As Boolean, vImage As ELogo, vRectangle As Rectangle, Optional vTransparent As ELogoTransparent = ELogoTransparent.Non, Optional vCadre As ECadre = ECadre.Sans)
        Me.Add(New ClsImprimeCode(EImprime.Image, vLandscape, vImage, vRectangle, vTransparent, vCadre))
    End Sub

    Public Sub AddBitMap(vImage As Bitmap, vRectangle As Rectangle, vCadre As Boolean)
        Me.Add(New ClsImprimeCode(EImprime.BitMap, vImage, vRectangle, vCadre))
    End Sub

    ''' <summary>
    ''' The third parameter is always False here; SP_Graphique passes it on to the delegate.
    ''' </summary>
    Public Sub AddGraphique(vDelegate As DelegateGraphique, vSize As Size)
        Me.Add(New ClsImprimeCode(EImprime.Graphique, vDelegate, vSize, False))
    End Sub

    Public Sub AddDessin(vDelegate As DelegateAffichage, vImpDessin As ClsImprimeDessin)
        Me.Add(New ClsImprimeCode(EImprime.Dessin, vDelegate, vImpDessin))
    End Sub

    ''' <summary>
    ''' Inserts another page's instructions ahead of this page's own. The instruction objects are
    ''' shared with vTable, not cloned.
    ''' </summary>
    Public Sub AddDébut(vTable As ClsImprimePage)
        If vTable IsNot Nothing Then Me.InsertRange(0, vTable.ToArray)
    End Sub

    ''' <summary>
    ''' Appends another page's instructions after this page's own, sharing the same instruction
    ''' objects.
    ''' </summary>
    Public Sub AddFin(vTable As ClsImprimePage)
        If vTable IsNot Nothing Then Me.AddRange(vTable.ToArray)
    End Sub

    ''' <summary>
    ''' Initialisation resets the shared positions so that a page can be replayed more than once,
    ''' for example for preview and print. Iterating over a ToArray copy means the enumeration is
    ''' not invalidated if the list changes during replay.
    ''' </summary>
    Public Sub Imprime(vGraphe As Graphics, vDéfinitions As ClsImprimePositions, vFond As Boolean)
        vDéfinitions.Initialisation()
        For Each LImpCode In Me.ToArray
            LImpCode.Imprime(vGraphe, vDéfinitions, vFond)
        Next
    End Sub

    ''' <summary>
    ''' One instruction. The meaning of each AParamètres slot depends on ACodeI, and the Add methods
    ''' above fix that layout. Any change to a builder's argument order must be mirrored in the
    ''' matching SP_ routine.
    ''' </summary>
    Friend Class ClsImprimeCode
        Private ReadOnly ACodeI As EImprime
        Private ReadOnly AParamètres() As Object
        ''' <summary>
        ''' These three fields are overwritten on every Imprime call, so the SP_ routines only work
        ''' during that call.
        ''' </summary>
        Private AGraphe As Graphics
        Private APositions As ClsImprimePositions
        Private AFond As Boolean

        Public Sub New(vCode As EImprime, ParamArray vParamètres() As Object)
            Me.ACodeI = vCode : Me.AParamètres = vParamètres
        End Sub

        Public Sub Imprime(vGraphe As Graphics, vDéfinitions As ClsImprimePositions, vFond As Boolean)
            Me.AGraphe = vGraphe : Me.APositions = vDéfinitions : Me.AFond = vFond
            ' Any code not listed here is silently skipped.
            Select Case Me.ACodeI
                Case EImprime.Position : SP_Position()
                Case EImprime.Bottom : SP_Bottom()
                Case EImprime.Interligne : SP_InterLigne()
                Case EImprime.Ligne : SP_Ligne()
                Case EImprime.Cadre : SP_Cadre()
                Case EImprime.Horizontale : SP_Horizontale()
                Case EImprime.Verticale : SP_Verticale()
                Case EImprime.LineHorizontale : SP_LineHorizontale()
                Case EImprime.LineVerticale : SP_LineVerticale()
                Case EImprime.LineCroix : SP_LineCroix()
                Case EImprime.TexteVerticale : SP_TexteVerticale()
                Case EImprime.Image : SP_Image()
                Case EImprime.BitMap : SP_BitMap()
                Case EImprime.Graphique : SP_Graphique()
                Case EImprime.Dessin : SP_Dessin()
            End Select
        End Sub

        Private Sub SP_Position()
            Me.APositions.ACourant = CInt(Me.AParamètres(0))
        End Sub

        Private Sub SP_Bottom()
            If Me.AParamètres(0) Is Nothing Then
                Me.APositions.ARectangle.Y = Me.APositions.ARectangle.Bottom
            Else
                Dim LValue = CInt(Me.AParamètres(0))
                ' A negative value counts up from the page bottom. For example, with a page height
                ' of 1100 and a value of -100, Y becomes 1000 plus the hard top margin. A value of
                ' 150 gives 150 plus the margin.
                Me.APositions.ARectangle.Y = (If(LValue >= 0, LValue, Me.APositions.ASizePage.Height + LValue)) + Me.APositions.AMarginHard.Y
            End If
        End Sub

        Private Sub SP_InterLigne()
            Me.APositions.ARectangle.Y += CInt(Me.AParamètres(0))
            ' Resets the block start, so later Cadre and Verticale instructions begin at this new
            ' Y.
            Me.APositions.ADébut = Me.APositions.ARectangle.Top
        End Sub

        Private Sub SP_Ligne()
            ' Width is zeroed so that the first cell's "X += Width" leaves X at the left position.
            ' Each later cell then starts where the previous one ended.
            Me.APositions.ARectangle.X = Me.APositions.PositionLeft
            Me.APositions.ARectangle.Width = 0
            Dim LLigne = DirectCast(Me.AParamètres(0), ClsImprimeLigne)
            Dim X As Integer
            Dim LMaxLigneI As Integer
            Dim LRectangleC As Rectangle
            Dim LStringFormat As StringFormat

            ' Delta -10 means multi-line cells: the row height must fit the cell with the most
            ' SCRLF-separated lines. For example, the text "a", SCRLF, "b", SCRLF, "c" splits into
            ' 3 parts and gives LMaxLigneI = 2.
            If LLigne.ADelta = -10 Then
                For Each LCol As ClsImprimeCellule In LLigne
                    LMaxLigneI = Math.Max(LMaxLigneI, LCol.ATexte.Split({SCRLF}, StringSplitOptions.None).Length - 1)
                Next
            End If
            For Each LCol As ClsImprimeCellule In LLigne
                LStringFormat = New StringFormat(StringFormatFlags.LineLimit) With {.LineAlignment = StringAlignment.Center, .Alignment = LCol.AAlignment}
                If LCol.AVertical Then
                    LStringFormat.FormatFlags = LStringFormat.FormatFlags Or StringFormatFlags.DirectionVertical
                End If
                ' -2 sizes the cell to its measured text width; -1 reuses the current rectangle
                ' without moving X; any other value is a position index whose coordinate is the
                ' cell's right edge.
                Select Case LCol.APosition
                    Case -2
                        Me.APositions.ARectangle.X += Me.APositions.ARectangle.Width
                        Me.APositions.ARectangle.Width = Convert.ToInt32(Math.Ceiling(Me.AGraphe.MeasureString(LCol.ATexte, CEFonts.Font(LLigne.AFonts)).Width))
                        ' The row height is recomputed for every cell, so the last cell of the
                        ' line decides Height and, with it, where ABottom moves the cursor.
                        Me.APositions.ARectangle.Height = LCol.SP_Measure_Height(Me.AGraphe, LRectangleC, LStringFormat, LLigne.AFonts, LLigne.ADelta)
                        ' Near-aligned text is inset 2 units from the left, and every cell's text
                        ' is lowered by 1 unit.
                        LRectangleC = Me.APositions.ARectangle : If LCol.AAlignment = StringAlignment.Near Then LRectangleC.X += 2
                        LRectangleC.Y += 1
                        LCol.SP_Graphe(Me.AGraphe, LRectangleC, Me.APositions.ARectangle, LStringFormat, LLigne.AFonts, Me.AFond, LLigne.ADelta)

                    Case -1
                        Me.APositions.ARectangle.Height = LCol.SP_Measure_Height(Me.AGraphe, Me.APositions.ARectangle, LStringFormat, LLigne.AFonts, LLigne.ADelta)
                        LCol.SP_Graphe(Me.AGraphe, Me.APositions.ARectangle, Me.APositions.ARectangle, LStringFormat, LLigne.AFonts, Me.AFond, LLigne.ADelta)

                    Case Else
                        Me.APositions.ARectangle.X += Me.APositions.ARectangle.Width
                        Me.APositions.ARectangle.Width = Me.APositions(LCol.APosition) - Me.APositions.ARectangle.Left : LRectangleC = Me.APositions.ARectangle
                        ' In a single-line If, both statements after Then are conditional: Near
                        ' text is inset 2 units and narrowed by 4, leaving 2 units of padding on
                        ' each side.
                        If LCol.AAlignment = StringAlignment.Near Then LRectangleC.X += 2 : LRectangleC.Width -= 4
                        LRectangleC.Y += 1
                        X = LCol.SP_Measure_Height(Me.AGraphe, LRectangleC, LStringFormat, LLigne.AFonts, LLigne.ADelta)
                        ' Extra height for multi-line rows. For example, with X = 20 and
                        ' LMaxLigneI = 2, the height is 20 + (20*1 + 12) = 52; with LMaxLigneI = 0
                        ' it stays 20.
                        LRectangleC.Height = X + If(LMaxLigneI > 0, (X * (LMaxLigneI - 1) + 12), 0)
                        Me.APositions.ARectangle.Height = LRectangleC.Height
                        ' Delta -7 and -8 enlarge the cell by 3 or 4 units and lower the text by
                        ' 2. Delta -9 and -10 keep 1 unit of padding on each side of the text.
                        Select Case LLigne.ADelta
                            Case -7 : Me.APositions.ARectangle.Height += 3 : LRectangleC.Y += 2
                            Case -8 : Me.APositions.ARectangle.Height += 4 : LRectangleC.Y += 2
                            Case -9, -10 : LRectangleC.Width -= 2 : LRectangleC.X += 1
                        End Select
                        LCol.SP_Graphe(Me.AGraphe, LRectangleC, Me.APositions.ARectangle, LStringFormat, LLigne.AFonts, Me.AFond, LLigne.ADelta)

                End Select
                LStringFormat.Dispose()
            Next
            ' When ABottom is False the cursor stays put, so the next Ligne prints on the same
            ' row.
            If LLigne.ABottom Then Me.APositions.ARectangle.Y = Me.APositions.ARectangle.Bottom
        End Sub

        Private Sub SP_Cadre()
            Dim LPen = New Pen(If(Me.AParamètres(0) Is Nothing, Color.Empty, DirectCast(AParamètres(0), Color)), CSng(Me.AParamètres(1)))
            Dim LTable = DirectCast(Me.AParamètres(2), Integer())
            Dim LHorizontaux() As Integer

            ' No indexes frames from the left edge to PositionFin; one index frames from that
            ' position to PositionFin. More indexes are read as start/end pairs, and an odd count
            ' drops the last one: 5 indexes become 4, giving two frames.
            Select Case LTable.Length
                Case 0 : LHorizontaux = {Me.APositions.PositionLeft, Me.APositions.PositionFin}
                Case 1 : LHorizontaux = {Me.APositions(LTable(0)), Me.APositions.PositionFin}
                Case Else
                    ReDim LHorizontaux(LTable.Length \ 2 * 2 - 1)
                    For I = 0 To LHorizontaux.Length - 1
                        LHorizontaux(I) = Me.APositions(LTable(I))
                    Next
            End Select
            For I = 0 To LHorizontaux.Length - 1 Step 2
                Me.APositions.ARectangle.Width = LHorizontaux(I + 1) - LHorizontaux(I)
                ' On the first pass the height grows by Top - ADébut and Y moves back to ADébut,
                ' so the frame spans from the block start to the old bottom. Later passes add 0
                ' because Top already equals ADébut.
                Me.APositions.ARectangle.X = LHorizontaux(I) : Me.APositions.ARectangle.Height += Me.APositions.ARectangle.Top - Me.APositions.ADébut : Me.APositions.ARectangle.Y = Me.APositions.ADébut
                Me.AGraphe.DrawRectangle(LPen, Me.APositions.ARectangle)
            Next
            ' Moves the cursor to the bottom of the frame so that following content starts below
            ' it.
            Me.APositions.ARectangle.Y += Me.APositions.ARectangle.Height : LPen.Dispose()
        End Sub

        Private Sub SP_Horizontale()
            Dim LPen = New Pen(If(Me.AParamètres(2) Is Nothing, Color.Empty, DirectCast(AParamètres(2), Color)), CSng(Me.AParamètres(3)))
            ' Draws between two position indexes at the cursor's current Y. The step in slot 4
            ' then moves the cursor down; it is 0 unless the caller set it.
            Me.AGraphe.DrawLine(LPen, Me.APositions(CInt(Me.AParamètres(0))), Me.APositions.ARectangle.Top, Me.APositions(CInt(Me.AParamètres(1))), Me.APositions.ARectangle.Top)
            Me.APositions.ARectangle.Y += CInt(Me.AParamètres(4)) : LPen.Dispose()
        End Sub

        Private Sub SP_Verticale()
            Dim LPen = New Pen(If(Me.AParamètres(1) Is Nothing, Color.Empty, DirectCast(AParamètres(1), Color)), CSng(Me.AParamètres(2)))
            Dim LX = Me.APositions(CInt(Me.AParamètres(0)))
            ' Draws from the block start to the cursor and leaves the cursor unchanged.
            Me.AGraphe.DrawLine(LPen, LX, Me.APositions.ADébut, LX, Me.APositions.ARectangle.Top) : LPen.Dispose()
        End Sub

        Private Sub SP_LineHorizontale()
            Dim LPen = New Pen(If(Me.AParamètres(2) Is Nothing, Color.Empty, DirectCast(AParamètres(2), Color)), CSng(Me.AParamètres(3)))
            ' Draws from the hard left margin plus slot 0, extending slot 1 units to the right, at
            ' the cursor's current Y.
            Dim LX = CInt(Me.AParamètres(0)) + Me.APositions.AMarginHard.X
            Me.AGraphe.DrawLine(LPen, LX, Me.APositions.ARectangle.Top, LX + CInt(Me.AParamètres(1)), Me.APositions.ARectangle.Top) : LPen.Dispose()
        End Sub

        Private Sub SP_LineVerticale()
            Dim LPen = New Pen(If(Me.AParamètres(3) Is Nothing, Color.Empty, DirectCast(AParamètres(3), Color)), CSng(Me.AParamètres(4)))
            Dim LX = CInt(Me.AParamètres(0)) + Me.APositions.AMarginHard.X, LY = CInt(Me.AParamètres(1)) + Me.APositions.AMarginHard.Y
            Me.AGraphe.DrawLine(LPen, LX, LY, LX, LY + CInt(Me.AParamètres(2))) : LPen.Dispose()
        End Sub

        Private Sub SP_LineCroix()
            ' The two strokes run from one corner to the opposite one over a band slot 2 units
            ' tall below the cursor, forming an X between the two positions.
            Dim LPen = New Pen(CCouleurs(CType(Me.AParamètres(3), KnownColor)).AColor, CSng(Me.AParamètres(4)))
            Me.AGraphe.DrawLine(LPen, Me.APositions(CInt(Me.AParamètres(0))), Me.APositions.ARectangle.Top,
                                Me.APositions(CInt(Me.AParamètres(1))), Me.APositions.ARectangle.Top + CInt(Me.AParamètres(2)))

            Me.AGraphe.DrawLine(LPen, Me.APositions(CInt(Me.AParamètres(0))), Me.APositions.ARectangle.Top + CInt(Me.AParamètres(2)),
                                Me.APositions(CInt(Me.AParamètres(1))), Me.APositions.ARectangle.Top) : LPen.Dispose()
        End Sub

        Private Sub SP_BitMap()
            Dim LPen As Pen, LRectangle As Rectangle

            LRectangle = If(Me.AParamètres(1) Is Nothing, Rectangle.Empty, DirectCast(AParamètres(1), Rectangle))
            ' X is measured from the hard margin, but Y is relative to the cursor, so the bitmap
            ' follows the content above it. The cursor itself is not advanced.
            LRectangle.X += Me.APositions.AMarginHard.X : LRectangle.Y += Me.APositions.ARectangle.Y
            LPen = New Pen(Color.Black, 2.0F)
            Me.AGraphe.DrawImage(DirectCast(Me.AParamètres(0), Bitmap), LRectangle)
            If CBool(Me.AParamètres(2)) Then Me.AGraphe.DrawRectangle(LPen, LRectangle)
            LPen.Dispose()
        End Sub

        Private Sub SP_Graphique()
            Dim LLabel As New Label
            ' A throwaway Label supplies a second Graphics with antialiasing and high-quality
            ' interpolation set. The delegate receives it alongside the page Graphics. Both
            ' objects are disposed once the delegate returns.
            Dim LGraphe = LLabel.CreateGraphics

            LGraphe.SmoothingMode = SmoothingMode.AntiAlias
            LGraphe.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
            LGraphe.InterpolationMode = InterpolationMode.HighQualityBicubic
            Me.APositions.ARectangle.Width = If(Me.AParamètres(1) Is Nothing, Size.Empty, DirectCast(AParamètres(1), Size)).Width
            Me.APositions.ARectangle.Height = If(Me.AParamètres(1) Is Nothing, Size.Empty, DirectCast(AParamètres(1), Size)).Height
            ' Centres the graphic in the printable width. For example, with PositionLeft 50,
            ' PositionWidth 700 and a width of 400, X = 50 + 300 \ 2 = 200.
            Me.APositions.ARectangle.X = Me.APositions.PositionLeft + (Me.APositions.PositionWidth - Me.APositions.ARectangle.Width) \ 2
            DirectCast(Me.AParamètres(0), DelegateGraphique).Invoke(Me.AGraphe, LGraphe, Me.APositions.ARectangle, CBool(Me.AParamètres(2)))
            ' Advances the cursor by the graphic's height, so whatever follows prints below it.
            Me.APositions.ARectangle.Y += Me.APositions.ARectangle.Height
            LLabel.Dispose() : LGraphe.Dispose()
        End Sub

        Private Sub SP_Dessin()
            Dim LImpDessin = DirectCast(Me.AParamètres(1), ClsImprimeDessin)
            ' The drawing size takes the page height as its width and the page width as its
            ' height. The origin is the left position plus ADécaleLeft at the cursor's Y, and the
            ' cursor is not moved afterwards.
            LImpDessin.ASize = New Size(ModImprime.APageSize.Height, ModImprime.APageSize.Width)
            DirectCast(Me.AParamètres(0), DelegateAffichage).Invoke(Me.AGraphe, New Point(Me.APositions.PositionLeft + LImpDessin.ADécaleLeft, Me.APositions.ARectangle.Top), Me.AFond, LImpDessin)
        End Sub

        Private Sub SP_TexteVerticale()
            Dim LStringFormat As StringFormat
            Dim LBrush As SolidBrush
            Dim LTexte As String
            Dim LFonts As EFonts
            Dim LRectangle As Rectangle

            LTexte = CStr(Me.AParamètres(0)) : LFonts = CType(Me.AParamètres(1), EFonts)
            LBrush = New SolidBrush(DirectCast(Me.AParamètres(2), ClsCouleur).AColor)
            LRectangle = If(Me.AParamètres(3) Is Nothing, Rectangle.Empty, DirectCast(AParamètres(3), Rectangle))
            ' Unlike SP_BitMap, Y is measured from the hard top margin, so the text is placed
            ' absolutely regardless of the cursor.
            LRectangle.X += Me.APositions.AMarginHard.X : LRectangle.Y += Me.APositions.AMarginHard.Y
            ' The width is forced to the font height so that the vertical text occupies a single
            ' column; the caller's width is ignored.
            LRectangle.Width = CEFonts.FontHeight(LFonts)
            LStringFormat = New StringFormat(StringFormat.GenericTypographic)
            LStringFormat.FormatFlags = LStringFormat.FormatFlags Or StringFormatFlags.DirectionVertical
            LStringFormat.LineAlignment = StringAlignment.Center
            LStringFormat.Alignment = CType(Me.AParamètres(4), StringAlignment)
            Me.AGraphe.DrawString(LTexte, CEFonts.Font(LFonts), LBrush, LRectangle, LStringFormat)
            LStringFormat.Dispose() : LBrush.Dispose()
        End Sub

        Private Sub SP_Image()
            Dim LSens As ELogoSens
            Dim LCadre As ECadre
            Dim LRectangle As Rectangle
            Dim LWidth As Single
            Dim LPen As Pen

            LRectangle = If(Me.AParamètres(2) Is Nothing, Rectangle.Empty, DirectCast(AParamètres(2), Rectangle))
            LRectangle.X += Me.APositions.AMarginHard.X
            ' Single-line If/Else: landscape requests the vertical logo and places Y from the hard
            ' margin, while portrait requests the horizontal logo and places Y relative to the
            ' cursor.
            If CBool(Me.AParamètres(0)) Then LSens = ELogoSens.Vertical : LRectangle.Y += Me.APositions.AMarginHard.Y Else LSens = ELogoSens.Horizontal : LRectangle.Y += Me.APositions.ARectangle.Y
            Me.AGraphe.DrawImage(ADelegateLogos.Invoke(LSens, CType(Me.AParamètres(3), ELogoTransparent), CType(Me.AParamètres(1), ELogo)), LRectangle)
            LCadre = CType(Me.AParamètres(4), ECadre)
            ' With Sans the routine returns before any pen is created. The 05 variants use a
            ' half-unit pen and the others a 1-unit pen.
            Select Case LCadre
                Case ECadre.Sans : Exit Sub
                Case ECadre.Vertical05, ECadre.Tout05 : LWidth = 0.5F
                Case Else : LWidth = 1.0F
            End Select
            LPen = New Pen(Color.Black, LWidth)
            Select Case LCadre
                ' The vertical styles draw only the left and right edges; the Tout styles draw the
                ' full rectangle.
                Case ECadre.Vertical05, ECadre.Vertical
                    Me.AGraphe.DrawLine(LPen, LRectangle.Left, LRectangle.Top, LRectangle.Left, LRectangle.Top + LRectangle.Height)
                    Me.AGraphe.DrawLine(LPen, LRectangle.Left + LRectangle.Width, LRectangle.Top, LRectangle.Left + LRectangle.Width, LRectangle.Top + LRectangle.Height)
                Case ECadre.Tout05, ECadre.Tout
                    Me.AGraphe.DrawRectangle(LPen, LRectangle)
            End Select
            LPen.Dispose()
        End Sub

    End Class
End Class
