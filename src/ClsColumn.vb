''' <summary>
''' Holds the data model of a custom grid: column definitions, rows of cells, sortable lists of
''' rows, and positioned text blocks with their own brushes. ClsRow's Add overloads turn typed
''' values into ClsCellule objects. Each cell gets both a display text and a separate ATriCell sort
''' key, so sorting compares raw values rather than formatted strings. ClsListeRow.Sort takes a
''' ClsTriColumns (column indices plus a direction) and hands it to a private comparer that walks
''' those indices until two rows differ. ClsCache owns GDI+ objects and has to be disposed by
''' whoever holds it.
''' </summary>
Class ClsColumn
	Public ATitre As String
	Public ATriColumn As Boolean
	Public AWidth As Int32
	Public AResize As Boolean

	''' <summary>
	''' vTitre is taken ByRef but only read. vResize and vTriColumn default to True, so a column is
	''' resizable and sortable unless the caller says otherwise.
	''' </summary>
	Public Sub New(ByRef vTitre As String, vWidth As Int32, Optional vResize As Boolean = True, Optional vTriColumn As Boolean = True)
		ATitre = vTitre
		AWidth = vWidth
		AResize = vResize
		ATriColumn = vTriColumn
	End Sub
End Class

''' <summary>
''' Column indices in priority order for a multi-column sort, plus the direction in ASort. ASort
''' defaults to Ascending and is read by Comparaison_Row when it is built.
''' </summary>
Class ClsTriColumns
	Inherits List(Of Integer)

	Public ASort As SortOrder = SortOrder.Ascending

	Public Sub New(ParamArray vListeTri() As Integer)
		MyBase.New(vListeTri)
		' Puts the first index in front of the copied list, so New(3, 1) yields [3, 3, 1] and
		' column 3 is compared twice before column 1. With no arguments the list is [0], which
		' sorts on column 0 alone.
		Insert(0, If(vListeTri.Length = 0, 0, vListeTri(0)))
	End Sub

	Public Sub New(vTriSort As SortOrder, ParamArray vListeTri() As Integer)
		MyBase.New(vListeTri)
		ASort = vTriSort
		' Same list layout as the other constructor; only the direction is set explicitly.
		Insert(0, If(vListeTri.Length = 0, 0, vListeTri(0)))
	End Sub
End Class

''' <summary>
''' A text block with its placement (top, height, start and end widths), a StringFormat and two
''' brushes, all created here and released in Dispose.
''' </summary>
Class ClsCache
	Implements IComparable, IDisposable

	Public ATexte As String
	Public AFormat As StringFormat
	Public ATop As Int32
	Public AHeigth As Int32
	Public AWidthDébut As Int32
	Public AWidthFin As Int32
	Public ABackColor As Brush
	Public AForeColor As Brush

	Public Sub New(vRowTop As Int32, vWidthDébut As Int32, vWidthFin As Int32, ByRef vTexte As String, Optional vHeigth As Int32 = 1, Optional vKnownColor As KnownColor = KnownColor.Control, Optional vLineAlignment As StringAlignment = StringAlignment.Center, Optional vAlignment As StringAlignment = StringAlignment.Center)
		ATexte = vTexte
		' LineLimit lays out only whole lines, so text taller than the block is cut at a line
		' boundary. Both alignments default to Center.
		AFormat = New StringFormat(StringFormatFlags.LineLimit) With {.LineAlignment = vLineAlignment, .Alignment = vAlignment}
		ATop = vRowTop
		AHeigth = vHeigth
		AWidthDébut = vWidthDébut
		AWidthFin = vWidthFin
		' The text brush is derived by CCouleurs.TexteColor from the same background color, so the
		' foreground always follows the chosen background.
		Dim CouleurBack As Color = Color.FromKnownColor(vKnownColor)
		ABackColor = New SolidBrush(CouleurBack)
		AForeColor = New SolidBrush(CCouleurs.TexteColor(CouleurBack))
	End Sub

	''' <summary>
	''' Orders blocks by ATop, then AWidthDébut, then AWidthFin. For example, two blocks at top 10
	''' with starts 40 and 20 put the start-20 block first. Any non-ClsCache argument makes
	''' DirectCast throw InvalidCastException.
	''' </summary>
	Private Function IComparable_CompareTo(vCache As Object) As Integer Implements IComparable.CompareTo
		Dim Cache As ClsCache = DirectCast(vCache, ClsCache)
		Dim Compare As Integer
		Compare = ATop.CompareTo(Cache.ATop)
		If Compare = 0 Then
			Compare = AWidthDébut.CompareTo(Cache.AWidthDébut)
		End If
		If Compare = 0 Then
			Compare = AWidthFin.CompareTo(Cache.AWidthFin)
		End If
		Return Compare
	End Function

	''' <summary>
	''' Standard dispose pattern. There is no finalizer here, so SuppressFinalize only matters for
	''' derived classes that add one.
	''' </summary>
	Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Overloads Sub Dispose(vDisposing As Boolean)
		' Each field is set to Nothing after it is disposed, so a second Dispose call skips it
		' instead of disposing it twice.
		If vDisposing Then
			If ABackColor IsNot Nothing Then
				ABackColor.Dispose()
				ABackColor = Nothing
			End If
			If AForeColor IsNot Nothing Then
				AForeColor.Dispose()
				AForeColor = Nothing
			End If
			If AFormat IsNot Nothing Then
				AFormat.Dispose()
				AFormat = Nothing
			End If
		End If
	End Sub
End Class

''' <summary>
''' A list of grid rows that can be sorted over a range on several columns.
''' </summary>
Class ClsListeRow
	Inherits List(Of ClsRow)

	Public Sub New(vCapacity As Int32)
		MyBase.New(vCapacity)
	End Sub

	Public Sub New(vListe As ClsRow())
		MyBase.New(vListe)
	End Sub

	Public Sub New(vListe As List(Of ClsRow))
		MyBase.New(vListe)
	End Sub

	''' <summary>
	''' Nothing is silently ignored, so callers can pass the result of a lookup that may fail
	''' without checking it first.
	''' </summary>
	Overloads Sub Add(vRow As ClsRow)
		If vRow IsNot Nothing Then
			MyBase.Add(vRow)
		End If
	End Sub

	''' <summary>
	''' These overloads create the row, append it and return it so the caller can fill its cells
	''' afterwards. Unlike Add, they never skip anything.
	''' </summary>
	Function AddNewRow(vCapacity As Int32, vTagRow As Object, vSélecté As Boolean) As ClsRow
		Dim NewRow As New ClsRow(vCapacity, vTagRow, vSélecté)
		MyBase.Add(NewRow)
		Return NewRow
	End Function

	Function AddNewRow(vCapacity As Int32, vTagRow As Object) As ClsRow
		Dim NewRow As New ClsRow(vCapacity, vTagRow)
		MyBase.Add(NewRow)
		Return NewRow
	End Function

	Function AddNewRow(vCapacity As Int32) As ClsRow
		Dim NewRow As New ClsRow(vCapacity)
		MyBase.Add(NewRow)
		Return NewRow
	End Function

	''' <summary>
	''' A Nothing list is ignored rather than raising ArgumentNullException from List.AddRange.
	''' </summary>
	Overloads Sub AddRange(vListeRow As ClsListeRow)
		If vListeRow IsNot Nothing Then
			MyBase.AddRange(vListeRow)
		End If
	End Sub

	''' <summary>
	''' Sorts only vCount rows starting at vIndex, for example to keep header rows in place. The
	''' comparer is rebuilt on each call, so changes made to vColumns.ASort in between take effect.
	''' </summary>
	Overloads Sub Sort(vIndex As Int32, vCount As Int32, vColumns As ClsTriColumns)
		MyBase.Sort(vIndex, vCount, New Comparaison_Row(vColumns))
	End Sub

	''' <summary>
	''' Compares two rows key by key along the ClsTriColumns indices.
	''' </summary>
	Private Class Comparaison_Row
		Implements Generic.IComparer(Of ClsRow)

		ReadOnly ATriColumns As ClsTriColumns
		ReadOnly ASens As Int32
		ReadOnly AComparer As Collections.Comparer

		Sub New(vColumns As ClsTriColumns)
			ATriColumns = vColumns
			AComparer = Collections.Comparer.DefaultInvariant
			' The direction becomes a multiplier applied to every key comparison.
			Select Case ATriColumns.ASort
				Case SortOrder.Ascending
					ASens = 1
				Case SortOrder.Descending
					ASens = -1
				' SortOrder.None gives 0, which makes every pair compare equal. List.Sort is not
				' stable, so rows may still change order.
				Case Else
					ASens = 0
			End Select
		End Sub

		Private Function Compare(vX As ClsRow, vY As ClsRow) As Integer Implements IComparer(Of ClsRow).Compare
			Dim Sens As Int32 = ASens
			Dim Resultat As Int32
			Dim ColumnTri As Int32
			' ToArray copies the index list on every comparison, so the comparer never enumerates
			' the caller's list directly.
			For Each ColumnTri In ATriColumns.ToArray
				' A row shorter than the column index contributes Nothing, which the invariant
				' Comparer places before any value. Keys of different types in one column, for
				' example Int32 and String, make the comparison throw.
				Resultat = AComparer.Compare(If(ColumnTri < vX.Count, vX(ColumnTri).ATriCell, Nothing), If(ColumnTri < vY.Count, vY(ColumnTri).ATriCell, Nothing)) * Sens
				' The first key that differs decides the order. If every key is equal, the result
				' is 0.
				If Resultat <> 0 Then
					Exit For
				End If
			Next
			Return Resultat
		End Function
	End Class
End Class

''' <summary>
''' One grid row. ASélecté is a selection flag, and ATagRow carries an arbitrary caller object back
''' to the caller.
''' </summary>
Class ClsRow
	Inherits List(Of ClsCellule)

	Public ASélecté As Boolean
	Public ATagRow As Object

	Public Sub New(vCapacity As Int32)
		MyBase.New(vCapacity)
		ATagRow = Nothing
		ASélecté = False
	End Sub

	Public Sub New(vCapacity As Int32, vTagRow As Object)
		MyBase.New(vCapacity)
		ATagRow = vTagRow
		ASélecté = False
	End Sub

	Public Sub New(vCapacity As Int32, vTagRow As Object, vSélecté As Boolean)
		MyBase.New(vCapacity)
		ATagRow = vTagRow
		ASélecté = vSélecté
	End Sub

	''' <summary>
	''' Appends vNombre blank, read-only, transparent cells with sort key 0 to fill skipped columns.
	''' A count of zero or less adds none.
	''' </summary>
	Public Sub AddSaut(vNombre As Int32)
		Dim Compteur As Int32
		For Compteur = 0 To vNombre - 1 Step 1
			MyBase.Add(New ClsCellule(vTriCell:=0, vTexte:=String.Empty, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
		Next
	End Sub

	''' <summary>
	''' String overloads use the text itself as the sort key, so these columns sort alphabetically
	''' under the invariant comparer.
	''' </summary>
	Overloads Sub Add(ByRef vTexte As String, vBackColor As KnownColor, vTagCell As Object)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=vTagCell))
	End Sub

	Overloads Sub Add(ByRef vTexte As String, vBackColor As KnownColor, vForeColor As KnownColor, vTagCell As Object)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=vForeColor, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=vTagCell))
	End Sub

	Overloads Sub Add(ByRef vTexte As String, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment, vTagCell As Object)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=vTagCell))
	End Sub

	''' <summary>
	''' These overloads let the caller supply a sort key separate from the text, for example a
	''' number behind a formatted label.
	''' </summary>
	Overloads Sub Add(vTri As Object, ByRef vTexte As String, vReadOnly As Boolean)
		MyBase.Add(New ClsCellule(vTriCell:=vTri, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=vReadOnly, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vTri As Object, ByRef vTexte As String)
		MyBase.Add(New ClsCellule(vTriCell:=vTri, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vTri As Object, ByRef vTexte As String, vBackColor As KnownColor)
		MyBase.Add(New ClsCellule(vTriCell:=vTri, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vTri As Object, ByRef vTexte As String, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment)
		MyBase.Add(New ClsCellule(vTriCell:=vTri, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' A ClsCouleur background goes through the other ClsCellule constructor. If it is Nothing, the
	''' cell falls back to a Transparent KnownColor.
	''' </summary>
	Overloads Sub Add(vTri As Object, ByRef vTexte As String, vBackColor As ClsCouleur)
		MyBase.Add(New ClsCellule(vTriCell:=vTri, vTexte:=vTexte, vBackCouleur:=vBackColor, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(ByRef vTexte As String)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(ByRef vTexte As String, vBackColor As KnownColor)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(ByRef vTexte As String, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(ByRef vTexte As String, vBackColor As ClsCouleur)
		MyBase.Add(New ClsCellule(vTriCell:=vTexte, vTexte:=vTexte, vBackCouleur:=vBackColor, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' Zero shows as empty text, because the "#" format prints nothing for 0, and it gets
	''' Int32.MaxValue as its key. Values 5, 0, 3 therefore sort ascending as 3, 5, blank, with
	''' blanks last.
	''' </summary>
	Overloads Sub Add(vInteger As Int32)
		Dim vTriCell As Object = If(vInteger = 0, Int32.MaxValue, vInteger)
		Dim vTexte As String = vInteger.ToString("#")
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vInteger As Int32, vBackColor As KnownColor, vTagCell As Object)
		Dim vTriCell As Object = If(vInteger = 0, Int32.MaxValue, vInteger)
		Dim vTexte As String = vInteger.ToString("#")
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=vTagCell))
	End Sub

	Overloads Sub Add(vInteger As Int32, vBackColor As KnownColor)
		Dim vTriCell As Object = If(vInteger = 0, Int32.MaxValue, vInteger)
		Dim vTexte As String = vInteger.ToString("#")
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vInteger As Int32, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment)
		Dim vTriCell As Object = If(vInteger = 0, Int32.MaxValue, vInteger)
		Dim vTexte As String = vInteger.ToString("#")
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vInteger As Int32, vBackColor As ClsCouleur)
		Dim vTriCell As Object = If(vInteger = 0, Int32.MaxValue, vInteger)
		Dim vTexte As String = vInteger.ToString("#")
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackCouleur:=vBackColor, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' Same zero rule with Decimal.MaxValue as the key; the text comes from SPC_FormatDécimal.
	''' </summary>
	Overloads Sub Add(vDécimal As Decimal)
		Dim vTriCell As Object = If(vDécimal = 0D, Decimal.MaxValue, vDécimal)
		Dim vTexte As String = SPC_FormatDécimal(vDécimal)
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' The caller chooses the key used for zero, for example 0D to keep zeros among the other
	''' values instead of pushing them to the end.
	''' </summary>
	Overloads Sub Add(vDécimal As Decimal, vZéro As Decimal)
		Dim vTriCell As Object = If(vDécimal = 0D, vZéro, vDécimal)
		Dim vTexte As String = SPC_FormatDécimal(vDécimal)
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vDécimal As Decimal, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment)
		Dim vTriCell As Object = If(vDécimal = 0D, Decimal.MaxValue, vDécimal)
		Dim vTexte As String = SPC_FormatDécimal(vDécimal)
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' vVirgule is passed through to SPC_FormatDécimal to control the text; the key follows the
	''' same zero rule.
	''' </summary>
	Overloads Sub Add(vDécimal As Decimal, vVirgule As Int32)
		Dim vTriCell As Object = If(vDécimal = 0D, Decimal.MaxValue, vDécimal)
		Dim vTexte As String = SPC_FormatDécimal(vDécimal, vVirgule)
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	Overloads Sub Add(vDécimal As Decimal, vSaison As Boolean)
		' The space in "# ##0.00" is a literal, so 5 gives " 5.00" and Trim removes the leading
		' space. For 1234.5 the result is "1 234" followed by the separator and "50". The
		' separator is then replaced with a comma, and CFranc or CEuro is appended depending on
		' vSaison.
		Dim vTexte As String = If(vDécimal = 0D, String.Empty, vDécimal.ToString("# ##0.00").Replace(CDecimalSeparator, ",").Trim & " " & If(vSaison, CFranc, CEuro))
		MyBase.Add(New ClsCellule(vTriCell:=If(vDécimal = 0D, Decimal.MaxValue, vDécimal), vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.BottomRight, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' Long values follow the integer rules, with Long.MaxValue as the key for zero.
	''' </summary>
	Overloads Sub Add(vLong As Long)
		Dim vTriCell As Object = If(vLong = 0L, Long.MaxValue, vLong)
		Dim vTexte As String = vLong.ToString("#")
		MyBase.Add(New ClsCellule(vTriCell:=vTriCell, vTexte:=vTexte, vBackColor:=KnownColor.Transparent, vForeColor:=KnownColor.Transparent, vAlignment:=DataGridViewContentAlignment.MiddleCenter, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' These overloads fill in defaults and delegate to the four-argument version: format type 1, a
	''' transparent background and centred text.
	''' </summary>
	Overloads Sub Add(vDate As Date)
		Add(vDate, 1, KnownColor.Transparent, DataGridViewContentAlignment.MiddleCenter)
	End Sub

	Overloads Sub Add(vDate As Date, vType As Int32)
		Add(vDate, vType, KnownColor.Transparent, DataGridViewContentAlignment.MiddleCenter)
	End Sub

	Overloads Sub Add(vDate As Date, vType As Int32, vBackColor As KnownColor)
		Add(vDate, vType, vBackColor, DataGridViewContentAlignment.MiddleCenter)
	End Sub

	''' <summary>
	''' Date.MinValue stands for "no date" and shows as empty text. Type 1 uses CDateCourt, type 2
	''' uses day/month/year with hours and minutes, and any other value uses CDateLong.
	''' </summary>
	Overloads Sub Add(vDate As Date, vType As Int32, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment)
		Dim vTexte As String
		If vDate.Equals(Date.MinValue) Then
			vTexte = String.Empty
		Else
			Select Case vType
				Case 1 : vTexte = vDate.ToString(CDateCourt)
				' In a custom format, "/" and ":" are replaced by the current culture's date and
				' time separators.
				Case 2 : vTexte = vDate.ToString("dd/MM/yy HH:mm")
				Case Else : vTexte = vDate.ToString(CDateLong)
			End Select
		End If
		' The key is a yyyyMMdd string, so the string comparison is chronological to the day and
		' ignores the time. Date.MinValue gives "00010101" and sorts first when ascending.
		MyBase.Add(New ClsCellule(vTriCell:=vDate.ToString("yyyyMMdd"), vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=Nothing))
	End Sub

	''' <summary>
	''' Same as the four-argument overload, but it also stores a cell tag.
	''' </summary>
	Overloads Sub Add(vDate As Date, vType As Int32, vBackColor As KnownColor, vAlignment As DataGridViewContentAlignment, vTagCell As Object)
		Dim vTexte As String
		If vDate.Equals(Date.MinValue) Then
			vTexte = String.Empty
		Else
			Select Case vType
				Case 1 : vTexte = vDate.ToString(CDateCourt)
				Case 2 : vTexte = vDate.ToString("dd/MM/yy HH:mm")
				Case Else : vTexte = vDate.ToString(CDateLong)
			End Select
		End If
		MyBase.Add(New ClsCellule(vTriCell:=vDate.ToString("yyyyMMdd"), vTexte:=vTexte, vBackColor:=vBackColor, vForeColor:=KnownColor.Transparent, vAlignment:=vAlignment, vReadOnly:=True, vTagCell:=vTagCell))
	End Sub
End Class

''' <summary>
''' One cell. ATriCell is the sort key, and ATexte is the trimmed display text. The background is
''' either a ClsCouleur or a KnownColor, and ABackCouleur takes precedence when it is set.
''' </summary>
Class ClsCellule
	Public ATriCell As Object
	Public ATexte As String
	Public ABackCouleur As ClsCouleur
	Public ABackColor As KnownColor
	Public AForeColor As KnownColor
	Public AAlignment As DataGridViewContentAlignment
	Public AReadOnly As Boolean
	Public ATagCell As Object

	''' <summary>
	''' The text is trimmed, so a Nothing text throws NullReferenceException. The foreground is
	''' always Transparent in this constructor.
	''' </summary>
	Public Sub New(vTriCell As Object, ByRef vTexte As String, vBackCouleur As ClsCouleur, vAlignment As DataGridViewContentAlignment, vReadOnly As Boolean, vTagCell As Object)
		ATriCell = vTriCell
		ATexte = vTexte.Trim
		ABackCouleur = vBackCouleur
		' When a ClsCouleur is given, ABackColor is left at the enum's default value rather than
		' set to Transparent.
		If ABackCouleur Is Nothing Then
			ABackColor = KnownColor.Transparent
		End If
		AForeColor = KnownColor.Transparent
		AAlignment = vAlignment
		AReadOnly = vReadOnly
		ATagCell = vTagCell
	End Sub

	''' <summary>
	''' ABackCouleur is cleared, so the KnownColor background is the one that applies.
	''' </summary>
	Public Sub New(vTriCell As Object, ByRef vTexte As String, vBackColor As KnownColor, vForeColor As KnownColor, vAlignment As DataGridViewContentAlignment, vReadOnly As Boolean, vTagCell As Object)
		ATriCell = vTriCell
		ATexte = vTexte.Trim
		ABackCouleur = Nothing
		ABackColor = vBackColor
		AForeColor = vForeColor
		AAlignment = vAlignment
		AReadOnly = vReadOnly
		ATagCell = vTagCell
	End Sub
End Class
