''' <summary>
''' Sorted list holding one ClsEnum entry per member of T, filled at construction, to which Add
''' attaches an object, a string and texts. Lookups that miss fall back to the entry of the default
''' value given to the constructor.
''' </summary>
Friend Class ClsEnumération(Of T)

	Inherits SortedList(Of T, ClsEnum(Of T))

	Private ReadOnly ADéfaut As T

	Public Sub New(vDéfaut As T)
		ADéfaut = vDéfaut
		Dim vTab As Array = System.Enum.GetValues(GetType(T))
		Capacity = vTab.Length
		For Each vEnum As T In vTab
			' The Add overloads declared here hide the base Add by name, so MyBase.Add is needed
			' to insert.
			MyBase.Add(vEnum, New ClsEnum(Of T)(vEnum, Convert.ToInt32(vEnum)))
		Next
	End Sub

	Public Sub Add(vEnum As T, vObject As Object, vString As String, ParamArray vTexte() As String)
		Dim vEnumTab As ClsEnum(Of T) = Nothing
		' A value that is not a member of T is given a new entry instead of failing.
		If Not MyBase.TryGetValue(vEnum, vEnumTab) Then vEnumTab = New ClsEnum(Of T)(vEnum, Convert.ToInt32(vEnum)) : MyBase.Add(vEnum, vEnumTab)
		vEnumTab.AObject = vObject
		vEnumTab.AString = vString
		' The ParamArray array is stored as passed; calling with no texts stores an empty array.
		vEnumTab.ATextes = vTexte
	End Sub
	Public Sub Add(vEnum As T, vString As String, ParamArray vTexte() As String)
		Dim vEnumTab As ClsEnum(Of T) = Nothing
		If Not MyBase.TryGetValue(vEnum, vEnumTab) Then vEnumTab = New ClsEnum(Of T)(vEnum, Convert.ToInt32(vEnum)) : MyBase.Add(vEnum, vEnumTab)
		vEnumTab.AObject = Nothing : vEnumTab.AString = vString : vEnumTab.ATextes = vTexte
	End Sub

	Public Function EObject(vEnum As T) As Object
		Dim vEnumTab As ClsEnum(Of T) = Nothing
		If Not MyBase.TryGetValue(vEnum, vEnumTab) Then vEnumTab = MyBase.Item(ADéfaut)
		Return vEnumTab.AObject
	End Function
	Public Function EString(vEnum As T) As String
		Dim vEnumTab As ClsEnum(Of T) = Nothing
		If Not MyBase.TryGetValue(vEnum, vEnumTab) Then vEnumTab = MyBase.Item(ADéfaut)
		Return vEnumTab.AString
	End Function
	Public Function ETexte(vEnum As T, vIndex As Integer) As String
		Dim vEnumTab As ClsEnum(Of T) = Nothing
		If Not MyBase.TryGetValue(vEnum, vEnumTab) Then vEnumTab = MyBase.Item(ADéfaut)
		Dim vArray As String() = vEnumTab.ATextes
		' An index past the end returns an empty string.
		Return If(vArray.Length > vIndex, vArray(vIndex), String.Empty)
	End Function

End Class
