' List of the pages of one sheet: NewPage creates and appends an empty page with the given
' capacity, and AddPage appends an existing page and returns it.
Imports ElvaNor.ModTables
Imports ElvaNor.ModTableauxUnivers

Friend Class ClsImprimeFeuille
  Inherits List(Of ClsImprimePage)

  Public Sub New(vCapacity As Integer)
    MyBase.New(vCapacity)
  End Sub
  Public Function NewPage(vCapacity As Integer) As ClsImprimePage
    Dim LReturned As New ClsImprimePage(vCapacity)
    Add(LReturned)
    Return LReturned
  End Function
  Public Function AddPage(vImprimePage As ClsImprimePage) As ClsImprimePage
    Add(vImprimePage)
    Return vImprimePage
  End Function
End Class
