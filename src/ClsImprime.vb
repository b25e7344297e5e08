''' <summary>
''' Gestion des textes à imprimer pour une ligne
''' </summary>
Friend Class ClsImprimeLigne
	Inherits List(Of ClsImprimeCellule)

	''' <summary>
	''' Column counter for the next cell: the plain Add overloads add one to it, the vAjout
	''' overloads add vAjout, and AddPos overwrites it with Integer.MinValue. It starts at 0, so the
	''' first plain Add on an empty line gives position 1.
	''' </summary>
	Private ALPosition As Integer = 0								'Position courante (toujours incrémenté à un lors d'un Add)


	''' <summary>
	''' Public line settings stored with the cells; this class only sets them in its constructors
	''' and never reads them itself.
	''' </summary>
	Public ABottom As Boolean = True								'Et dessous la ligne 
	Public ADelta As Integer = 0
	Public AFonts As ModEnumération.EFonts = ModEnumération.EFonts.Font10


	Public Sub New(vCapacity As Integer)
		MyBase.New(vCapacity)
	End Sub

	''' <summary>
	''' Sets only the line settings, so the counter stays at 0 and the first plain Add gives column
	''' 1.
	''' </summary>
	Public Sub New(vCapacity As Integer, vBottom As Boolean, vDelta As Integer, vFonts As ModEnumération.EFonts)

		MyBase.New(vCapacity)
		Me.ABottom = vBottom
		Me.ADelta = vDelta
		Me.AFonts = vFonts
	End Sub

	''' <summary>
	''' Starts the line with one cell at vPosition and moves the counter there, so the next plain
	''' Add follows it: vPosition 2 makes the next plain Add use column 3.
	''' </summary>
	Public Sub New(vBottom As Boolean, vDelta As Integer, vFonts As ModEnumération.EFonts, vTexte As String, vPosition As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

		MyBase.New({New ClsImprimeCellule(vTexte, vPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor, False)})

		Me.ALPosition = vPosition
		Me.ABottom = vBottom
		Me.ADelta = vDelta
		Me.AFonts = vFonts

	End Sub

	''' <summary>
	''' Same as the KnownColor constructor, but takes ready ClsCouleur values; Nothing for either
	''' becomes black or white in the cell constructor.
	''' </summary>
	Public Sub New(vBottom As Boolean, vDelta As Integer, vFonts As ModEnumération.EFonts, vTexte As String, vPosition As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vCouleur As ClsCouleur, vFillCouleur As ClsCouleur)

		MyBase.New({New ClsImprimeCellule(vTexte, vPosition, vAlignment, vCadre, vCouleur, vFillCouleur, False)})

		Me.ALPosition = vPosition
		Me.ABottom = vBottom
		Me.ADelta = vDelta
		Me.AFonts = vFonts

	End Sub

	'chaine
	Public Overloads Sub Add(value As String)

		'Incrémente la position
		Me.ALPosition += 1

		' Plain text defaults: centred, framed with ECadre.Tout, and Transparent for both colours,
		' which the cell turns into a black frame and a white fill.
		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As String, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As String, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor, False))

	End Sub

	''' <summary>
	''' Skips columns: with the counter at 2, vAjout 3 puts this cell at column 5 and the next plain
	''' Add at 6.
	''' </summary>
	Public Overloads Sub Add(value As String, vAjout As Integer)

		'incrémente la position de x
		Me.ALPosition += vAjout

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As String, vAjout As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		' A negative vAjout is not added but stored as the position itself. With vAjout -3 the
		' cell sits at -3 and a following plain Add gives -2.
		If vAjout < 0 Then
			Me.ALPosition = vAjout
		Else
			'Incrémente la position de vAjout
			Me.ALPosition += vAjout
		End If

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As String, vAjout As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

		'Incrémente la position de vAjout
		Me.ALPosition += vAjout

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor, False))

	End Sub

	''' <summary>
	''' Only the fill colour is given. The frame colour is passed as Nothing, which selects the
	''' ClsCouleur constructor of the cell, and that constructor turns Nothing into black.
	''' </summary>
	Public Overloads Sub Add(value As String, vFillCouleur As ClsCouleur)

		'Incrémente la position de 1
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, Nothing, vFillCouleur, False))

	End Sub

	''' <summary>
	''' AddPos leaves the column open by storing Integer.MinValue, both in the cell and in the
	''' counter. AddRange later gives such cells the next column of the receiving line.
	''' </summary>
	Public Overloads Sub AddPos(value As String)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub AddPos(value As String, vAlignment As StringAlignment)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, vAlignment, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub AddPos(value As String, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor, False))

	End Sub

	'entier
	Public Overloads Sub Add(value As Integer)

		'Incrémente la position
		Me.ALPosition += 1

		' A zero integer prints as an empty cell, so 0 and a missing value look alike; every
		' integer overload does this.
		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor, False))

	End Sub

	Public Overloads Sub Add(value As Integer, vAjout As Integer)

		'incrémente la position de vAjout
		Me.ALPosition += vAjout

		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As Integer, vFillCouleur As ClsCouleur)

		'Incrémente la position de 1
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, Nothing, vFillCouleur, False))

	End Sub

	Public Overloads Sub AddPos(value As Integer)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub AddPos(value As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(If(value = 0, String.Empty, value.ToString), Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	'decimal
	Public Overloads Sub Add(vDécimal As Decimal)

		'Incrémente la position
		Me.ALPosition += 1

		' Decimals go through SPC_FormatDécimal and are right-aligned (StringAlignment.Far) unless
		' the caller gives an alignment.
		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal), Me.ALPosition, StringAlignment.Far, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(vDécimal As Decimal, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal), Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	''' <summary>
	''' vVirgule is passed unchanged to SPC_FormatDécimal. The column still moves by exactly one.
	''' </summary>
	Public Overloads Sub Add(vDécimal As Decimal, vVirgule As Integer)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal, vVirgule), Me.ALPosition, StringAlignment.Far, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(vDécimal As Decimal, vVirgule As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal, vVirgule), Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(vDécimal As Decimal, vVirgule As Integer, vAjout As Integer)

		'Incrémente la position de vAjout
		Me.ALPosition += vAjout

		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal, vVirgule), Me.ALPosition, StringAlignment.Far, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	''' <summary>
	''' Same negative rule as the text overload: a vAjout below zero becomes the absolute position
	''' instead of an offset.
	''' </summary>
	Public Overloads Sub Add(vDécimal As Decimal, vVirgule As Integer, vAjout As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		If vAjout < 0 Then
			Me.ALPosition = vAjout
		Else
			'Incrémente la position de vAjout
			Me.ALPosition += vAjout
		End If

		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal, vVirgule), Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub AddPos(vDécimal As Decimal, vAlignment As StringAlignment)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(SPC_FormatDécimal(vDécimal), Me.ALPosition, vAlignment, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	'dates
	Public Overloads Sub Add(value As Date)

		'Incrémente la position
		Me.ALPosition += 1

		' Date.MinValue prints as an empty cell; any other date is formatted with the CDateCourt
		' pattern. Every date overload does this.
		MyBase.Add(New ClsImprimeCellule(If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateCourt)), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As Date, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateCourt)), Me.ALPosition, vAlignment, vCadre, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub Add(value As Date, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor)

		'Incrémente la position
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateCourt)), Me.ALPosition, vAlignment, vCadre, vBackKnownColor, vFillKnownColor, False))

	End Sub

	Public Overloads Sub Add(value As Date, vAjout As Integer)

		'Incrémente la position de vAjout
		Me.ALPosition += vAjout

		MyBase.Add(New ClsImprimeCellule(If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateCourt)), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	Public Overloads Sub AddPos(value As Date)

		Me.ALPosition = Integer.MinValue

		MyBase.Add(New ClsImprimeCellule(If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateCourt)), Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, False))

	End Sub

	''' <summary>
	''' Same as plain text Add, except that the last argument True marks the cell for vertical text.
	''' </summary>
	Public Sub AddVertical(value As String)

		'Incrémente la position de 1
		Me.ALPosition += 1

		MyBase.Add(New ClsImprimeCellule(value, Me.ALPosition, StringAlignment.Center, ModEnumération.ECadre.Tout, KnownColor.Transparent, KnownColor.Transparent, True))

	End Sub

	''' <summary>
	''' Appends the cells of another line in their order. Cells left open by AddPos get consecutive
	''' columns from this line's counter; cells with a fixed position keep it and do not move the
	''' counter.
	''' </summary>
	Public Overloads Sub AddRange(vImprimeCellules As ClsImprimeLigne)

		Dim VCellule As ClsImprimeCellule
		Dim ITabCellule() As ClsImprimeCellule

		' The cells are copied into an array before the loop, and the same cell objects are then
		' added to this line.
		ITabCellule = vImprimeCellules.ToArray

		For Each VCellule In ITabCellule
			' The column is written into the cell object itself, so the source line sees the new
			' position as well, and that cell is no longer open if it is merged again.
			If VCellule.APosition = Integer.MinValue Then
				Me.ALPosition += 1
				VCellule.APosition = Me.ALPosition
			End If
			MyBase.Add(VCellule)
		Next VCellule

	End Sub


End Class

''' <summary>
''' Suivi des imprimes
''' </summary>
Friend Class ClsImprimeCellule
	''' <summary>
	''' Fields of one printed cell. The frame style and both colours are fixed at construction;
	''' text, position, alignment and the vertical flag stay public and can change later.
	''' </summary>
	Public ATexte As String							'texte
	Public APosition As Integer							'Position colonne
	Public AAlignment As StringAlignment				'Alignement
	Public AVertical As Boolean							'changement du sens de la police
	Private ReadOnly ACadre As ModEnumération.ECadre				'cadre
	Private ReadOnly ACouleur As ClsCouleur						'utile pour le cadre
	Private ReadOnly AFillCouleur As ClsCouleur						'Couleur de fond

	''' <summary>
	''' KnownColor.Transparent means "use the default" here: black for the frame and text colour,
	''' white for the fill. Any other KnownColor is looked up in CCouleurs.
	''' </summary>
	Public Sub New(vTexte As String, vPosition As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vBackKnownColor As KnownColor, vFillKnownColor As KnownColor, vVertical As Boolean)
		MyBase.New()

		Me.ATexte = vTexte
		Me.APosition = vPosition
		Me.AAlignment = vAlignment
		Me.ACadre = vCadre
		Me.ACouleur = If(vBackKnownColor = KnownColor.Transparent, CCouleurs(KnownColor.Black), CCouleurs(vBackKnownColor))
		Me.AFillCouleur = If(vFillKnownColor = KnownColor.Transparent, CCouleurs(KnownColor.White), CCouleurs(vFillKnownColor))
		Me.AVertical = vVertical

	End Sub

	''' <summary>
	''' Nothing plays the role Transparent has in the other constructor, so a cell always ends up
	''' with a non-null frame colour and fill colour.
	''' </summary>
	Public Sub New(vTexte As String, vPosition As Integer, vAlignment As StringAlignment, vCadre As ModEnumération.ECadre, vCouleur As ClsCouleur, vFillCouleur As ClsCouleur, vVertical As Boolean)
		MyBase.New()

		Me.ATexte = vTexte
		Me.APosition = vPosition
		Me.AAlignment = vAlignment
		Me.ACadre = vCadre
		Me.ACouleur = If(vCouleur Is Nothing, CCouleurs(KnownColor.Black), vCouleur)
		Me.AFillCouleur = If(vFillCouleur Is Nothing, CCouleurs(KnownColor.White), vFillCouleur)
		Me.AVertical = vVertical

	End Sub

	''' <summary>
	''' Draws the cell only when its text differs from SNULL and the text rectangle has a positive
	''' width. vDelta picks the drawing mode: -6 justified, -9 one line shrunk to fit, -10 several
	''' lines shrunk to fit, any other value plain text. vRectangleCadre is ByRef because mode -6
	''' changes its height for the caller.
	''' </summary>
	Public Sub SP_Graphe(vGraphe As Graphics, vRectangleTexte As Rectangle, ByRef vRectangleCadre As Rectangle, vSFormat As StringFormat, vFonts As ModEnumération.EFonts, vFond As Boolean, vDelta As Integer)

		If Me.ATexte <> SNULL AndAlso vRectangleTexte.Width > 0 Then
			Dim VPen As Pen
			Dim VFont As Font = CEFonts.Font(vFonts)
			Dim VFont_TMP As Font = Nothing
			' With vFond set, the background is the CCouleurs.AControl colour instead of the
			' cell's own fill colour.
			Dim VSolidBrush As New SolidBrush(If(vFond, CCouleurs.AControl.AColor, Me.AFillCouleur.AColor))
			Dim VSolidBrushCouleur As New SolidBrush(Me.ACouleur.AColor)
			Dim VTexte As String

			Select Case vDelta
				Case -6
					' In justified mode this method paints no background itself; SP_Justifié fills
					' the text rectangle when vFond is set. The frame height becomes the height of
					' the laid-out text, so the frame drawn below fits the wrapped lines.
					vRectangleCadre.Height = Me.SP_Justifié(vGraphe, Me.ATexte, vFonts, vSFormat, vRectangleTexte, vFond)
				Case -9
					' The background is only painted when it is forced (vFond) or when the fill
					' differs from white, so plain white cells are not filled over.
					If vFond OrElse Me.AFillCouleur.AColor <> CCouleurs(KnownColor.White).AColor Then
						If vRectangleCadre.Width > 0 Then
							vGraphe.FillRectangle(VSolidBrush, vRectangleCadre)
						End If
					End If

					' Shrinks the font until the text fits on one line of the rectangle width. The
					' result is disposed after drawing unless it is the same object that
					' CEFonts.Font returns.
					VFont = Me.SP_Measure_Font(vGraphe, Me.ATexte, vFonts, vSFormat, vRectangleTexte)
					vGraphe.DrawString(Me.ATexte, VFont, VSolidBrushCouleur, vRectangleTexte, vSFormat)
					If VFont IsNot CEFonts.Font(vFonts) Then VFont.Dispose()
				Case -10
					If vFond OrElse Me.AFillCouleur.AColor <> CCouleurs(KnownColor.White).AColor Then
						If vRectangleCadre.Width > 0 Then
							vGraphe.FillRectangle(VSolidBrush, vRectangleCadre)
						End If
					End If

					' Splits the text on SCRLF and measures each non-empty line. The smallest
					' fitting size is kept, so the widest line decides the font for the whole
					' block, which is then drawn in one call.
					For Each VTexte In New ClsTable(Me.ATexte, SCRLF, 0, String.Empty, String.Empty).ToArray
						If Not String.IsNullOrEmpty(VTexte) Then
							VFont_TMP = Me.SP_Measure_Font(vGraphe, VTexte, vFonts, vSFormat, vRectangleTexte)
							' VFont starts as the shared CEFonts font and is only replaced by a
							' strictly smaller measured font.
							If VFont_TMP.Size < VFont.Size Then
								VFont = VFont_TMP
							End If
						End If
					Next VTexte
					vGraphe.DrawString(Me.ATexte, VFont, VSolidBrushCouleur, vRectangleTexte, vSFormat)
					' Only the last measured font is disposed, and only when it was not the one
					' used for drawing. Smaller fonts chosen earlier and later replaced are not
					' disposed here.
					If VFont_TMP IsNot Nothing AndAlso VFont_TMP.Size <> VFont.Size Then
						VFont_TMP.Dispose()
					End If
				Case Else
					If vFond OrElse Me.AFillCouleur.AColor <> CCouleurs(KnownColor.White).AColor Then
						If vRectangleCadre.Width > 0 Then
							vGraphe.FillRectangle(VSolidBrush, vRectangleCadre)
						End If
					End If
					vGraphe.DrawString(Me.ATexte, VFont, VSolidBrushCouleur, vRectangleTexte, vSFormat)
			End Select
			' The frame is drawn in every mode once the frame rectangle has a width. The *05
			' variants use a 0.5 pen, the others a 1 pen.
			If vRectangleCadre.Width > 0 Then
				Select Case Me.ACadre
					Case ModEnumération.ECadre.Vertical05, ModEnumération.ECadre.Tout05
						VPen = New Pen(Color.Black, 0.5)
					Case Else
						VPen = New Pen(Color.Black, 1)
				End Select
				' Vertical styles draw only the left and right edges, the Tout styles the whole
				' rectangle; any other ECadre value draws no frame.
				Select Case Me.ACadre
					Case ModEnumération.ECadre.Vertical, ModEnumération.ECadre.Vertical05
						'draw a line from (x1, y1) to (x2, y2)
						'Left
						vGraphe.DrawLine(VPen, vRectangleCadre.Left, vRectangleCadre.Top, vRectangleCadre.Left, vRectangleCadre.Top + vRectangleCadre.Height)
						'Right
						vGraphe.DrawLine(VPen, vRectangleCadre.Left + vRectangleCadre.Width, vRectangleCadre.Top, vRectangleCadre.Left + vRectangleCadre.Width, vRectangleCadre.Top + vRectangleCadre.Height)
					Case ModEnumération.ECadre.Tout, ModEnumération.ECadre.Tout05
						vGraphe.DrawRectangle(VPen, vRectangleCadre)
				End Select
				VPen.Dispose()
			End If
			VSolidBrush.Dispose()
			VSolidBrushCouleur.Dispose()
		End If

	End Sub

	''' <summary>
	''' Returns the minimum cell height for a vDelta mode, starting from the font height. With a
	''' font height of 14: -3 gives 42, -11 gives 14 + 7 = 21, -6/-7/-8 measure the wrapped text at
	''' the rectangle width, -9 and -10 keep 14, and a positive delta of 5 gives 19.
	''' </summary>
	Public Function SP_Measure_Height(vGraphe As Graphics, vRectangle As Rectangle, vSFormat As StringFormat, vFonts As ModEnumération.EFonts, vDelta As Integer) As Integer
		'Retourne la taille minimum d'une cellule
		Dim VHeight As Integer = CEFonts.FontHeight(vFonts)

		Select Case vDelta
			Case -2
				VHeight *= 2
			Case -3
				VHeight *= 3
			Case -4
				VHeight *= 4
			Case -5
				VHeight *= 5
			Case -6
				VHeight = Convert.ToInt32(Math.Ceiling(vGraphe.MeasureString(Me.ATexte, CEFonts.Font(vFonts), vRectangle.Width, vSFormat).Height))
			Case -8, -7
				VHeight = Convert.ToInt32(Math.Ceiling(vGraphe.MeasureString(Me.ATexte, CEFonts.Font(vFonts), vRectangle.Width, vSFormat).Height))
			Case -9
				VHeight += 0
			Case -10
				VHeight += 0
			Case -11
				' Shifting right by one halves the height with truncation, so mode -11 is one and
				' a half lines: 15 gives 15 + 7 = 22.
				VHeight += VHeight >> 1
			Case Else
				'calcule depuis la position de l'objet
				VHeight += vDelta
		End Select

		Return VHeight

	End Function

	''' <summary>
	''' Steps the font size down by 0.1 from the base size until the unwrapped text width (layout
	''' width 0) is no wider than the rectangle, stopping once the size drops below 7.
	''' </summary>
	Private Function SP_Measure_Font(vGraphe As Graphics, vTexte As String, vFonts As ModEnumération.EFonts, vSFormat As StringFormat, vRectangleF As RectangleF) As Font
		'Retourne la taille au font de la cellule
		Dim VFontFamily As FontFamily
		Dim VStyle As FontStyle
		Dim VI As Single
		Dim VFont As Font = CEFonts.Font(vFonts)

		VFontFamily = VFont.FontFamily
		VStyle = VFont.Style

		' With empty text no font is created, and the shared CEFonts instance is returned as is.
		If Not String.IsNullOrEmpty(vTexte) Then
			VI = VFont.Size
			Do While VI >= 7
				VFont = New Font(VFontFamily, VI, VStyle)
				If vGraphe.MeasureString(vTexte, VFont, 0, vSFormat).Width <= vRectangleF.Width Then
					Exit Do
				End If
				VI -= CSng(0.1)
				' Each font that is too wide is disposed, except when the next size would be under
				' 7. That last font leaves the loop undisposed and is returned even though it does
				' not fit.
				If VI >= 7 Then VFont.Dispose()
			Loop
		End If

		' When the text fits at the starting size, a new Font of that same size is returned, not
		' the shared one.
		Return VFont

	End Function

	''' <summary>
	''' Lays out and draws the text as justified lines and returns the height used. It has three
	''' passes: measure every word's box in batches, wrap and stretch the boxes line by line, then
	''' draw each word at its box.
	''' </summary>
	Private Function SP_Justifié(vGraphe As Graphics, vTexteSource As String, vFonts As ModEnumération.EFonts, vSFormat As StringFormat, vRectangleTexte As Rectangle, vFond As Boolean) As Integer
		Dim VFont As Font = CEFonts.Font(vFonts)
		Dim VLineHeight As Integer = CEFonts.FontHeight(vFonts)
		Dim VIndex As Integer
		Dim VCharacterRangesIndex As Integer
		Dim VCharacterCount As Integer
		Dim VCharacterIndex As Integer
		Dim VCharacterRanges As List(Of Integer)
		Dim VCharacterRangeList As List(Of CharacterRange)
		Dim VCharacterregionList As List(Of RectangleF)
		Dim VLeft As Single
		Dim VTop As Single
		Dim VToAdd As Single
		Dim VTotal As Integer
		Dim VRectangle As Rectangle
		Dim VRectangleToWork As Rectangle
		Dim VRectangleF As RectangleF
		Dim VRectangleAdd As RectangleF
		Dim VTexte As String
		Dim VStringFormat As StringFormat

		' Words are the pieces ClsTable produces from the source text with a space separator. The
		' count sets the number of measured boxes, and each box is later paired with the word at
		' the same index.
		Dim VTableau As New ClsTable(vTexteSource, " ", 0, String.Empty, String.Empty)

		VTotal = VTableau.Count										' Le Nombre de mot

		VCharacterRangeList = New List(Of CharacterRange)
		VCharacterregionList = New List(Of RectangleF)
		VTexte = String.Empty
		' A typographic format keeps GDI+ from adding padding around each measured word, so the
		' box edges follow the glyphs.
		VStringFormat = New StringFormat(StringFormat.GenericTypographic)

		VCharacterCount = 0
		VLeft = 0
		Dim VRegions() As Region = Nothing

		' Rebuilds a measuring string of words each followed by one space, and records each word's
		' start and length as a CharacterRange.
		For VIndex = 0 To VTotal - 1 'traitement des mots concernés
			VTexte += VTableau.Item(VIndex) & " "
			VCharacterIndex = VTableau.Item(VIndex).Length
			VCharacterRangeList.Add(New CharacterRange(VCharacterCount, VCharacterIndex))

			' Moves the start past the word and its trailing space. After "ab" and "cde" the next
			' range starts at 7.
			VCharacterCount += VCharacterIndex + 1

			' GDI+ measures at most 32 character ranges per call, so the words are measured in
			' batches of 32 plus a final partial batch.
			If VCharacterRangeList.Count = 32 OrElse VIndex = VTotal - 1 Then
				' The ranges are measured on a zero rectangle, so the words stay on one unwrapped
				' line. The loop below keeps every region of the final batch but leaves out the
				' last region of a full batch.
				VStringFormat.SetMeasurableCharacterRanges(VCharacterRangeList.ToArray)
				VRectangle = New Rectangle(0, 0, 0, 0)

				'Resize the array to contain all ranges
				'but reuse regions where possible
				ReDim Preserve VRegions(VCharacterRangeList.Count - 1)
				' Mesure.
				VRegions = vGraphe.MeasureCharacterRanges(VTexte, VFont, VRectangle, VStringFormat)

				'Convert each Region to a RectangleF structure, and store in regionList.
				For VCharacterRangesIndex = 0 To VRegions.Length - If(VIndex = VTotal - 1, 1, 2)
					' X values are measured from the start of the current batch's string; VLeft
					' shifts them onto one continuous line across batches.
					VRectangleF = VRegions(VCharacterRangesIndex).GetBounds(vGraphe)
					VRectangleF.X = VRectangleF.X + VLeft
					VCharacterregionList.Add(VRectangleF)
				Next VCharacterRangesIndex
				' For a full batch, the left edge of its 32nd word is added to VLeft, and that
				' word becomes the first of the next batch. VIndex is stepped back so the word is
				' measured again at a known offset.
				If VIndex <> VTotal - 1 Then
					VRectangleF = VRegions(VCharacterRangesIndex).GetBounds(vGraphe)
					VLeft += VRectangleF.Left

					VIndex -= 1
					VCharacterCount = 0
					VTexte = String.Empty
					VCharacterRangeList.Clear()
				End If
				' The measured regions are GDI+ objects and are disposed once their bounds are
				' copied.
				For Each VRegion As Region In VRegions
					VRegion.Dispose()
				Next VRegion
			End If
		Next VIndex

		' Second pass: boxes are moved from one long line onto lines that fit the text rectangle
		' width, with Y counted from 0.
		VRectangleToWork = vRectangleTexte

		'position des éléments sur la page
		VCharacterRanges = New List(Of Integer)
		VLeft = 0
		VTop = 0
		For VIndex = 0 To VCharacterregionList.Count - 1
			VRectangleAdd = VCharacterregionList.Item(VIndex)
			' VLeft here is the unwrapped X where the current output line starts, so subtracting
			' it gives the word's X within that line.
			VRectangleAdd.X = VRectangleAdd.X - VLeft
			VRectangleAdd.Y = VTop

			' A word whose right edge passes the width starts a new line at X 0. Its old X becomes
			' the new line origin, and Y drops by one line height minus one pixel.
			If VRectangleAdd.Left + VRectangleAdd.Width > VRectangleToWork.Width Then
				VLeft = VRectangleAdd.Left + VLeft
				VTop += VLineHeight - 1

				'si ajout justification handle
				VRectangleAdd.X = 0
				VRectangleAdd.Y = VTop

				If VCharacterRanges.Count > 1 Then
					' Justifies the line just closed: the free space right of its last word is
					' split between the gaps. Width 200, three words, last right edge 170: 15 per
					' gap, so the words shift by 0, 15 and 30. A line with a single word is not
					' stretched.
					VToAdd = (VRectangleToWork.Width - VCharacterregionList.Item(VCharacterRanges.Item(VCharacterRanges.Count - 1)).Right) / (VCharacterRanges.Count - 1)
					For VCharacterRangesIndex = 0 To VCharacterRanges.Count - 1
						VRectangleF = VCharacterregionList.Item(VCharacterRanges.Item(VCharacterRangesIndex))
						VRectangleF.X = VRectangleF.X + (VToAdd * VCharacterRangesIndex)
						VCharacterregionList.Item(VCharacterRanges.Item(VCharacterRangesIndex)) = VRectangleF
					Next VCharacterRangesIndex
				End If
				' Holds the box indices of the line being built; after a wrap it restarts with the
				' word that caused the wrap.
				VCharacterRanges.Clear()
			End If
			VCharacterregionList.Item(VIndex) = VRectangleAdd
			VCharacterRanges.Add(VIndex)
		Next VIndex

		'si centrage
		If VCharacterRanges.Count <> 0 Then
			' The last line is never stretched. It is only centred, by half its free space, when
			' the caller's format is centred; otherwise it stays left-aligned.
			If vSFormat.Alignment = StringAlignment.Center Then
				VToAdd = (VRectangleToWork.Width - VCharacterregionList.Item(VCharacterRanges.Item(VCharacterRanges.Count - 1)).Right) / 2

				For VCharacterRangesIndex = 0 To VCharacterRanges.Count - 1
					VRectangleF = VCharacterregionList.Item(VCharacterRanges.Item(VCharacterRangesIndex))
					VRectangleF.X = VRectangleF.X + VToAdd
					VCharacterregionList.Item(VCharacterRanges.Item(VCharacterRangesIndex)) = VRectangleF
				Next VCharacterRangesIndex
			End If
		End If

		' The height is the top of the last line plus one line height; this value is also
		' returned.
		vRectangleTexte.Height = CInt(VTop + VLineHeight)

		'défini le fond
		If vFond Then vGraphe.FillRectangle(SystemBrushes.Control, vRectangleTexte)

		'affecte la taille
		For VIndex = 0 To VCharacterregionList.Count - 1
			' Third pass: each box is moved into the text rectangle, and its trimmed word is drawn
			' in black at the box's top-left corner.
			VRectangleF = VCharacterregionList.Item(VIndex)

			VRectangleF.X = VRectangleF.X + VRectangleToWork.Left
			VRectangleF.Y = VRectangleF.Y + VRectangleToWork.Top
			VRectangleF.Height = VRectangleF.Height + 15

			'affiche le texte
			vGraphe.DrawString(VTableau.Item(VIndex).Trim, VFont, Brushes.Black, VRectangleF.Left, VRectangleF.Top, VStringFormat)
		Next VIndex
		VStringFormat.Dispose()

		' The number of wrapped lines decides the result: three lines with a line height of 14
		' give 13 + 13 + 14 = 40.
		Return CInt(VTop + VLineHeight)

	End Function

End Class

''' <summary>
''' Gestion de la position du prochain ajout dans une page
''' </summary>
Friend Class ClsImprimePositions
	Inherits SortedList(Of Integer, ClsImprimePosition)

	''' <summary>
	''' Page layout state shared by the printing code: page size, the key of the current column
	''' table, the area being filled, and the hardware margins.
	''' </summary>
	Public ASizePage As Size				'taille du Graphics
	Public ACourant As Integer				'Indice de la table courante
	Public ARectangle As Rectangle			'Emplacement à traiter
	Public ADébut As Integer				'début de la ligne sur laquelle on a amorcé la page
	Public AMarginHard As Point				'décalage maximal dû à l'imprimante

	''' <summary>
	''' Caller definitions get keys 0 to n-1. Two built-in tables are added under the negative keys
	''' -2 and -1, and the -1 table is built from the width of APageSize.
	''' </summary>
	Public Sub New(vDéfinitions As ClsImprimePosition(), vSizePage As Size)

		MyBase.New(vDéfinitions.Length + 1)

		For VIndex As Integer = 0 To vDéfinitions.Length - 1
			Me.Add(VIndex, vDéfinitions(VIndex))
		Next VIndex

		Me.Add(-2, New ClsImprimePosition(New Double() {175, 30}))
		Me.Add(-1, New ClsImprimePosition(New Double() {20, CInt(APageSize.Width * 0.254) - 30}))

		Me.ASizePage = vSizePage
		Me.ACourant = 0
		Me.ARectangle = New Rectangle(0, 0, 0, 0)
		Me.ADébut = 0
		Me.AMarginHard = Point.Empty

	End Sub

	''' <summary>
	''' ACourant must be reset before the rectangle is built, because PositionLeft and PositionWidth
	''' read the table of the current key. The rectangle starts at the top hardware margin with a
	''' height of 0.
	''' </summary>
	Public Sub Initialisation()

		Me.ACourant = 0
		Me.ARectangle = New Rectangle(Me.PositionLeft, Me.AMarginHard.Y, Me.PositionWidth, 0)
		Me.ADébut = 0

	End Sub

	''' <summary>
	''' Values come in ascending key order, so index 0 of the result is key -2, index 1 is key -1,
	''' and the caller tables follow.
	''' </summary>
	Public ReadOnly Property Tailles As Integer()

		Get

			Dim VRetour As Integer()

			ReDim VRetour(Me.Count - 1)
			For VIndex As Integer = 0 To Me.Count - 1
				VRetour(VIndex) = CInt(Me.Values(VIndex).ATailles)
			Next VIndex

			Return VRetour

		End Get

	End Property

	''' <summary>
	''' The X margin is pushed into every table currently in the list; tables added later with Ajout
	''' do not receive it. The Y margin is kept for the rectangle top in Initialisation.
	''' </summary>
	Public WriteOnly Property MarginsHards As Point
		Set(value As Point)
			'affecte le décalage pour toutes les positions
			For Each VPosition As ClsImprimePosition In Me.Values
				VPosition.AMargin = value.X
			Next VPosition
			Me.AMarginHard = value
		End Set
	End Property

	''' <summary>
	''' Stores the table under the smallest free key starting from 0 and returns that key. Negative
	''' keys are never chosen: with keys -2, -1, 0 and 1 in use, it returns 2.
	''' </summary>
	Public Function Ajout(vPosition As ClsImprimePosition) As Integer

		Dim VExit As Boolean
		Dim VIndice As Integer

		Do While Not VExit
			If Not Me.ContainsKey(VIndice) Then
				Me.Add(VIndice, vPosition)
				VExit = True
			Else
				VIndice += 1
			End If
		Loop

		Return VIndice

	End Function

	''' <summary>
	''' Reads column vIndex of the current table. If ACourant has no table, Return Nothing gives 0
	''' for an Integer, and the other position properties behave the same way.
	''' </summary>
	Default Public ReadOnly Property Position(vIndex As Integer) As Integer
		Get

			Dim VPosition As ClsImprimePosition = Nothing

			If Not Me.TryGetValue(Me.ACourant, VPosition) Then Return Nothing

			Return VPosition.Item(vIndex)

		End Get
	End Property

	''' <summary>
	''' The last entry of the current table's AListe, i.e. the right edge of its last column.
	''' </summary>
	Public ReadOnly Property PositionFin As Integer
		Get

			Dim VPosition As ClsImprimePosition = Nothing

			If Not Me.TryGetValue(Me.ACourant, VPosition) Then Return Nothing

			Return VPosition.Item(VPosition.AListe.Count - 1)

		End Get
	End Property

	Public ReadOnly Property PositionLeft As Integer
		Get
			Dim VPosition As ClsImprimePosition = Nothing

			If Not Me.TryGetValue(Me.ACourant, VPosition) Then Return Nothing

			Return VPosition.Item(0)

		End Get
	End Property

	Public ReadOnly Property PositionWidth As Integer
		Get
			Dim VPosition As ClsImprimePosition = Nothing

			If Not Me.TryGetValue(Me.ACourant, VPosition) Then Return Nothing

			' Width between the first and last column positions: columns at 20 and 180 give 160.
			Return VPosition.Item(VPosition.AListe.Count - 1) - VPosition.Item(0)

		End Get
	End Property

End Class
