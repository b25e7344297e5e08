''' <summary>
''' Holds one enum value with its integer and the object, string and texts attached to it.
''' </summary>
Friend Class ClsEnum(Of T)

	Public AEnum As T
	Public AInteger As Integer
	Public AObject As Object
	Public AString As String
	Public ATextes As String()

	Public Sub New(vEnum As T, vInteger As Integer)
		AEnum = vEnum : AInteger = vInteger
		AObject = Nothing : AString = String.Empty : ATextes = New String() {}
	End Sub

End Class
