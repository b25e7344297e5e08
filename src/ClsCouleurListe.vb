''' <summary>
''' Catalogs the fixed named colors and caches colors built from RGB values, handing out shared
''' ClsCouleur instances so equal requests return the same object. Known-color lookups fall back to
''' AEmpty, while RGB lookups scan the catalog first and then the cache. Button and Label paint
''' controls and pick white or black text through SP_TexteFore, a weighted brightness threshold.
''' </summary>
Friend Class ClsCouleurListe

	Public AEmpty As New ClsCouleur(System.Drawing.Color.Empty)
	Public AControl As New ClsCouleur(System.Drawing.SystemColors.Control)
	Public AFromArgb As New SortedList(Of Integer, ClsCouleur)
	''' <summary>
	''' Capacity is the full KnownColor count, though Transparent and system colors are skipped.
	''' </summary>
	Public AKnownColor As New SortedList(Of System.Drawing.KnownColor, ClsCouleur)(System.Enum.GetValues(GetType(System.Drawing.KnownColor)).Length)

	Public Sub New()
		Dim vColor As System.Drawing.Color
		For Each vKnownColor As System.Drawing.KnownColor In System.Enum.GetValues(GetType(System.Drawing.KnownColor))
			If vKnownColor <> System.Drawing.KnownColor.Transparent Then
				vColor = System.Drawing.Color.FromKnownColor(vKnownColor)
				If Not vColor.IsSystemColor Then AKnownColor.Add(vKnownColor, New ClsCouleur(vColor))
			End If
		Next
	End Sub

	Default Public ReadOnly Property Couleur(vKnownColor As System.Drawing.KnownColor) As ClsCouleur
		Get
			Dim vColor As ClsCouleur = Nothing
			' Missing, system and Transparent values yield the shared AEmpty instance, never
			' Nothing.
			If Not AKnownColor.TryGetValue(vKnownColor, vColor) Then vColor = AEmpty
			Return vColor
		End Get
	End Property
	Default Public ReadOnly Property Couleur(vRed As Integer, vGreen As Integer, vBlue As Integer) As ClsCouleur
		Get
			' Each component is masked to 0-255 and packed as red, green, blue; for example (255,
			' 128, 0) gives 255*65536 + 128*256 = 16744448.
			Dim ARgb = ((((vRed And 255) * 256) + (vGreen And 255)) * 256) + (vBlue And 255)
			Dim vColor As ClsCouleur = Nothing
			' The list is walked in KnownColor order with alpha masked off, so when two names
			' share one RGB value the lower enum member is returned.
			For Each vKnownColorColor In AKnownColor
				If (vKnownColorColor.Value.AColor.ToArgb And 16777215) = ARgb Then
					vColor = vKnownColorColor.Value
					Exit For
				End If
			Next
			' With no named match, the value is looked up in AFromArgb and created on first use
			' through the integer constructor, so later calls with the same RGB get the same
			' opaque instance.
			If vColor Is Nothing Then If Not AFromArgb.TryGetValue(ARgb, vColor) Then vColor = New ClsCouleur(ARgb) : AFromArgb.Add(ARgb, vColor)
			Return vColor
		End Get
	End Property

	Public Sub Button(vButton As Button, vTexte As String, vKnownColor As System.Drawing.KnownColor)
		' Zero is not a KnownColor member and serves as the no-color value, replaced by
		' CKnBackButton.
		Dim vKnColor As System.Drawing.KnownColor = If(vKnownColor = CType(0, System.Drawing.KnownColor), CKnBackButton, vKnownColor)
		Dim vColor As System.Drawing.Color = System.Drawing.Color.FromKnownColor(vKnColor)
		Dim vColText As System.Drawing.Color = Me.TexteColor(vKnColor)
		vButton.Text = vTexte
		vButton.BackColor = vColor : vButton.ForeColor = vColText
		' The visual-style background is used only when the back color is Control; any other color
		' is painted as set.
		vButton.UseVisualStyleBackColor = System.Drawing.KnownColor.Control = vKnColor
	End Sub
	Public Sub Button(vButton As Button, vTexte As String)
		vButton.Text = vTexte
		vButton.BackColor = System.Drawing.Color.FromKnownColor(CKnBackButton) : vButton.ForeColor = System.Drawing.Color.FromKnownColor(CKnForeButton)
		vButton.UseVisualStyleBackColor = System.Drawing.KnownColor.Control = CKnBackButton
	End Sub
	Public Sub Button(vButton As Button, vKnownColor As System.Drawing.KnownColor)
		' Only this overload returns quietly when no button is given.
		If vButton Is Nothing Then Exit Sub
		Dim vKnColor As System.Drawing.KnownColor = If(vKnownColor = CType(0, System.Drawing.KnownColor), CKnBackButton, vKnownColor)
		Dim vColor As System.Drawing.Color = System.Drawing.Color.FromKnownColor(vKnColor)
		Dim vColText As System.Drawing.Color = Me.TexteColor(vKnColor)
		vButton.BackColor = vColor : vButton.ForeColor = vColText
		vButton.UseVisualStyleBackColor = System.Drawing.KnownColor.Control = vKnColor
	End Sub
	Public Sub Button(vButton As Button)
		vButton.BackColor = System.Drawing.Color.FromKnownColor(CKnBackButton) : vButton.ForeColor = System.Drawing.Color.FromKnownColor(CKnForeButton)
		vButton.UseVisualStyleBackColor = System.Drawing.KnownColor.Control = CKnBackButton
	End Sub
	Public Sub Label(vLabel As Label, vKnownColor As System.Drawing.KnownColor)
		vLabel.BackColor = System.Drawing.Color.FromKnownColor(vKnownColor) : vLabel.ForeColor = Me.TexteColor(vKnownColor)
	End Sub

	Public ReadOnly Property TexteColor(vColor As System.Drawing.Color) As System.Drawing.Color
		Get
			Return If(SP_TexteFore(vColor), System.Drawing.Color.White, System.Drawing.Color.Black)
		End Get
	End Property
	Public ReadOnly Property TexteColor(vKnownColor As System.Drawing.KnownColor) As System.Drawing.Color
		Get
			Return If(SP_TexteFore(vKnownColor), System.Drawing.Color.White, System.Drawing.Color.Black)
		End Get
	End Property
	Public ReadOnly Property TexteKnColor(vKnownColor As System.Drawing.KnownColor) As System.Drawing.KnownColor
		Get
			Return If(SP_TexteFore(vKnownColor), System.Drawing.KnownColor.White, System.Drawing.KnownColor.Black)
		End Get
	End Property
	Private ReadOnly Property SP_TexteFore(vColor As System.Drawing.Color) As Boolean
		Get
			' Weights 0.2125, 0.7154 and 0.0721 are scaled by 10000, so the threshold 1280000
			' means a weighted brightness of 128 or less gives white text; pure blue (0,0,255)
			' scores 183855 and gets white, yellow (255,255,0) scores 2366145 and gets black.
			Return (2125 * vColor.R + 7154 * vColor.G + 721 * vColor.B) <= 1280000
		End Get
	End Property
	Private ReadOnly Property SP_TexteFore(vKnownColor As System.Drawing.KnownColor) As Boolean
		Get
			Dim vColor As System.Drawing.Color = System.Drawing.Color.FromKnownColor(vKnownColor)
			Return (2125 * vColor.R + 7154 * vColor.G + 721 * vColor.B) <= 1280000
		End Get
	End Property

End Class
