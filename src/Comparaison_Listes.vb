''' <summary>
''' Orders ClsTable rows by one field, as text, integer or decimal depending on the ECompare value,
''' for sorting methods that take an IComparer. The one-argument constructor picks field 1 for Texte
''' and Nombre and field 0 for every other type.
''' </summary>
Friend Class Comparaison_Listes
    Implements IComparer(Of ClsTable)
    Private ReadOnly AIndex As Integer
    Private ReadOnly AType As ECompare
    Public Sub New(vType As ECompare)
        Select Case vType
            Case ECompare.Texte, ECompare.Nombre : AIndex = 1
            Case Else : AIndex = 0
        End Select
        AType = vType
    End Sub
    Public Sub New(vIndex As Integer, vType As ECompare)
        AIndex = vIndex
        AType = vType
    End Sub
    Public Function Compare(vX As ClsTable, vY As ClsTable) As Integer Implements IComparer(Of ClsTable).Compare
        Select Case AType
            Case ECompare.Texte, ECompare.Nombre
                Dim Chaine, Chaine1 As String
                Chaine = If(AIndex >= 0 AndAlso AIndex < vX.Count, vX.Item(AIndex), String.Empty)
                Chaine1 = If(AIndex >= 0 AndAlso AIndex < vY.Count, vY.Item(AIndex), String.Empty)
                ' Nombre is compared as text too, so "10" sorts before "9"; a missing field counts
                ' as an empty string, which sorts first.
                Return Chaine.CompareTo(Chaine1)
            Case ECompare.Numéro
                Dim Int, Int1 As Integer
                ' A missing or unparseable field counts as 0, so it ties with a real 0.
                If (AIndex < 0 OrElse AIndex >= vX.Count) OrElse Not Integer.TryParse(vX.Item(AIndex).Trim, Int) Then Int = 0
                If (AIndex < 0 OrElse AIndex >= vY.Count) OrElse Not Integer.TryParse(vY.Item(AIndex).Trim, Int1) Then Int1 = 0
                Return Int.CompareTo(Int1)
            Case ECompare.Décimal
                Dim Dec, Dec1 As Decimal
                Dim Chaine, Chaine1 As String
                If AIndex >= 0 AndAlso AIndex < vX.Count Then
                    Chaine = vX.Item(AIndex)
                    ' Spaces are removed and "," becomes CDecimalSeparator, matching how ClsTable
                    ' writes decimals; a missing or unparseable field counts as 0.
                    If String.IsNullOrEmpty(Chaine) OrElse Not Decimal.TryParse(Chaine.Replace(" ", String.Empty).Replace(",", CDecimalSeparator), Dec) Then Dec = 0D
                Else
                    Dec = 0D
                End If
                If AIndex >= 0 AndAlso AIndex < vY.Count Then
                    Chaine1 = vY.Item(AIndex)
                    If String.IsNullOrEmpty(Chaine1) OrElse Not Decimal.TryParse(Chaine1.Replace(" "c, String.Empty).Replace(","c, CDecimalSeparator), Dec1) Then Dec1 = 0D
                Else
                    Dec1 = 0D
                End If
                Return Dec.CompareTo(Dec1)
            ' Any other type reports every pair as equal.
            Case Else : Return 0
        End Select
    End Function
End Class
