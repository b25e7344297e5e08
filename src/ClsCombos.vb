''' <summary>
''' Holds a list of ClsCombo entries. Each entry carries a tag, a numeric index and a string table:
''' column 0 is the display text, column 1 is the index as text, and any extra strings start at
''' column 2. Constructors fill the list from plain strings, an enum type or a sorted set of names.
''' Lookups, removals and updates then match entries either by AIndex or by the string in a chosen
''' table column. Sorting goes through the nested Comparaison_Combo, where column 1 always means a
''' numeric sort on AIndex.
''' </summary>
Friend Class ClsCombos
    Inherits List(Of ClsCombo)

#Region "Propriétés"

#Region "Public"

#End Region

#End Region


#Region "Constructeur"

    ' instance
    Public Sub New(ByVal vCapacity As Integer)
        MyBase.New(vCapacity)
    End Sub
    ''' <summary>
    ''' Each string becomes one entry whose index is its position, so New ClsCombos("a", "b") yields
    ''' indexes 0 and 1, with each string repeated as column 2.
    ''' </summary>
    Public Sub New(ByVal ParamArray vListes() As String)
        MyBase.New(vListes.Length)

        For Each Liste As String In vListes
            Add(New ClsCombo(Nothing, Liste, Me.Count, New String() {Liste}))
        Next
    End Sub
    ''' <summary>
    ''' Each enum value gives an entry tagged with the value, labelled by its name and indexed by
    ''' its integer value; no extra columns are added.
    ''' </summary>
    Public Sub New(ByVal vEnum As Type)
        Dim ListEnum As Array = [Enum].GetValues(vEnum)
        Dim valeurenum As Object

        For Each Element As Object In ListEnum
            valeurenum = Element
            Add(New ClsCombo(valeurenum, valeurenum.ToString, CInt(valeurenum)))
        Next
    End Sub
    Public Sub New(ByVal vTexte As String, ByVal vListe As SortedSet(Of String))
        MyBase.New(vListe.Count + 1)

        ' The optional header gets index 0 and an empty column 2, which shifts the names to start
        ' at index 1; without a header they start at 0.
        If Not String.IsNullOrEmpty(vTexte) Then
            Add(New ClsCombo(Nothing, vTexte, 0, New String() {String.Empty}))
        End If

        For Each Nom As String In vListe
            Add(Nothing, Nom, Me.Count, New String() {Nom})
        Next

    End Sub
#End Region

#Region "Méthodes"

#Region "Public"

    ' ajout
    Public Overloads Sub Add(ByVal vCombo As ClsCombo)

        ' en cas de combo nothing, on ne fait rien
        If vCombo IsNot Nothing Then
            MyBase.Add(vCombo)
        End If

    End Sub
    ''' <summary>
    ''' Unlike the single-entry overload, these two overloads add unconditionally, even when another
    ''' entry already has the same index.
    ''' </summary>
    Public Overloads Sub Add(ByVal vObject As Object, ByVal vTexte As String, ByVal vNuméro As Integer, ByVal ParamArray vListes() As String)
        MyBase.Add(New ClsCombo(vObject, vTexte, vNuméro, vListes))
    End Sub
    Public Overloads Sub Add(ByVal vObject As Object, ByVal vTexte As String, ByVal vNuméro As Integer, ByVal vColor As KnownColor, ByVal vAlign As HorizontalAlignment, ByVal ParamArray vListes() As String)
        MyBase.Add(New ClsCombo(vObject, vTexte, vNuméro, vColor, vAlign, vListes))
    End Sub

    ' suprression
    Public Sub Remove_Liste(ByVal ParamArray vNuméro() As Integer)
        Dim Combo0 As ClsCombo = Nothing

        ' For each number, the scan runs over a snapshot from ToArray, so removing an entry does
        ' not disturb the enumeration; only the first entry with a matching AIndex is picked.
        For Each Num As Integer In vNuméro
            For Each Combo As ClsCombo In ToArray()
                If Combo.AIndex = Num Then
                    Combo0 = Combo
                    Exit For
                End If
            Next

            If Combo0 IsNot Nothing Then Remove(Combo0)
        Next
    End Sub
    Public Sub Remove_Plage(ByVal ParamArray vNuméro() As Integer)
        Dim Combo0 As ClsCombo = Nothing
        Dim Borne As Integer
        Dim JInf As Integer
        Dim JSup As Integer

        ' Math.DivRem returns the number of complete pairs, so Borne is the last position that can
        ' start a pair. With five numbers, 2 pairs give Borne 3, the loop visits positions 0 and
        ' 2, and the fifth number is ignored.
        Borne = Math.DivRem(vNuméro.Length, 2, JInf) * 2 - 1

        For JInf = 0 To Borne Step 2
            JSup = vNuméro(JInf + 1)
            ' Each pair is an inclusive range from its first to its second number; a pair whose
            ' start exceeds its end removes nothing.
            For I As Integer = vNuméro(JInf) To JSup
                For Each Combo As ClsCombo In ToArray()
                    If Combo.AIndex = I Then
                        Combo0 = Combo
                        Exit For
                    End If
                Next

                If Combo0 IsNot Nothing Then Remove(Combo0)
            Next
        Next

    End Sub

    ' recherche existence
    Public Overloads Function Contains(ByVal vTexte As String, ByVal vIndex As Integer) As Boolean
        ' The result stays False on an empty list or when no entry matches.
        Contains = False

        For Each Combo As ClsCombo In ToArray()
            ' Entries whose table has no column vIndex are skipped rather than raising an
            ' out-of-range error.
            If vIndex < Combo.ATable.Count AndAlso Combo.ATable(vIndex) = vTexte Then
                Return True
            End If
        Next

    End Function
    Public Overloads Function Contains(ByVal vIndex As Integer) As Boolean
        Contains = False

        For Each Combo As ClsCombo In ToArray()
            If Combo.AIndex = vIndex Then
                Return True
            End If
        Next

    End Function

    ' recherche en fonction d'une liste
    Public Function TryGetValue(ByVal vTexte As String, ByVal vIndex As Integer, ByRef vCombo As ClsCombo) As Boolean
        ' vCombo is cleared first, so a caller sees Nothing whenever the result is False; when
        ' several entries match, the first in list order wins.
        vCombo = Nothing
        TryGetValue = False

        For Each Combo As ClsCombo In ToArray()
            If vIndex < Combo.ATable.Count AndAlso Combo.ATable(vIndex) = vTexte Then
                vCombo = Combo
                Return True
            End If
        Next

    End Function

    ' maj
    Public Sub Modifier(ByVal vNuméro As Integer, ByVal vTexte As String)
        ' Only column 0 of the first entry with that index is replaced. Column 1 and the extra
        ' columns keep their values, and underscores in vTexte are stored as given, unlike in the
        ' constructors.
        For Each Combo As ClsCombo In ToArray()
            If Combo.AIndex = vNuméro Then
                Combo.ATable(0) = vTexte
                Exit For
            End If
        Next

    End Sub

    ' tri
    Public Sub Texte_Sort()
        ' Column 0 is the display text, compared as strings.
        Sort(New Comparaison_Combo(True, 0, SortOrder.Ascending))
    End Sub
    ''' <summary>
    ''' Passing 1 sorts by AIndex rather than by text, because the comparer checks for column 1
    ''' before looking at the text flag.
    ''' </summary>
    Public Sub Texte_Sort(ByVal vIndex As Integer)
        Sort(New Comparaison_Combo(True, vIndex, SortOrder.Ascending))
    End Sub
    Public Sub Index_Sort()
        ' Column 1 makes the comparer compare AIndex numerically, whatever the type flag.
        Sort(New Comparaison_Combo(False, 1, SortOrder.Ascending))
    End Sub
    Public Sub Index_Sort(ByVal vSens As SortOrder)
        Sort(New Comparaison_Combo(False, 1, vSens))
    End Sub
#End Region

#End Region

#Region "Classe de tri imbriqué"

    ''' <summary>
    ''' Compares two entries by one table column. When the type flag is True the column is compared
    ''' as strings; when it is False the column is converted with SPC_ConvInteger and compared as
    ''' integers. Column 1 bypasses both and compares AIndex directly.
    ''' </summary>
    Public Class Comparaison_Combo
        Implements IComparer(Of ClsCombo)
        Private ReadOnly AType As Boolean
        Private ReadOnly AIndex As Integer
        Private ReadOnly ASens As SortOrder

        Public Sub New(ByVal vType As Boolean, ByVal vIndex As Integer, ByVal vSens As SortOrder)
            AType = vType
            AIndex = vIndex
            ASens = vSens
        End Sub
        Private Function Compare(ByVal vX As ClsCombo, ByVal vY As ClsCombo) As Integer Implements IComparer(Of ClsCombo).Compare
            Dim X As String
            Dim Y As String
            Dim ValeurRetour As Integer

            If AIndex = 1 Then
                ' colonne index
                ValeurRetour = vX.AIndex.CompareTo(vY.AIndex)
            Else
                ' A column missing from an entry's table counts as an empty string, so short
                ' entries sort before entries with non-empty text in ascending order.
                X = If(AIndex < vX.ATable.Count, vX.ATable(AIndex), String.Empty)
                Y = If(AIndex < vY.ATable.Count, vY.ATable(AIndex), String.Empty)

                If AType Then
                    ' colonne texte
                    ValeurRetour = X.CompareTo(Y)
                Else
                    ' colonne integer
                    ValeurRetour = SPC_ConvInteger(X).CompareTo(SPC_ConvInteger(Y))
                End If
            End If

            ' Any order other than Ascending, including SortOrder.None, negates the result.
            If ASens = SortOrder.Ascending Then
                Return ValeurRetour
            Else
                Return 0 - ValeurRetour
            End If

        End Function

    End Class

#End Region

End Class

''' <summary>
''' An entry whose AColor and AFore give its background and text colours and AAlign its alignment;
''' ATri is read only by CompareTo.
''' </summary>
Friend Class ClsCombo
    Implements IComparable

    Public ATag As Object
    Public ATri As Object
    Public AIndex As Integer
    Public AColor As KnownColor
    Public AFore As KnownColor
    Public AAlign As HorizontalAlignment
    Public ATable As List(Of String)

#Region "Constructeur"

    ' instance
    Public Sub New(ByVal vTag As Object, ByVal vAffichage As String, ByVal vIndex As Integer, ByVal vColor As KnownColor, vAlign As HorizontalAlignment, ByVal ParamArray vListes() As String)

        ' construction des données
        ATag = vTag
        ATri = Nothing
        AIndex = vIndex
        ' Transparent means no colour, so the entry falls back to window background and text
        ' colours. Any other colour becomes the background, and the text colour comes from
        ' CCouleurs.TexteKnColor.
        If vColor = KnownColor.Transparent Then
            AColor = KnownColor.Window
            AFore = KnownColor.WindowText
        Else
            AColor = vColor
            AFore = CCouleurs.TexteKnColor(vColor)
        End If
        AAlign = vAlign

        ATable = New List(Of String)(2 + vListes.Length)
        With ATable
            ' Underscores become spaces and the text is trimmed, so "A_B " shows as "A B". Column
            ' 1 holds the index as text, so it can be searched like any other column.
            .Add(vAffichage.Replace("_", " ").Trim)
            .Add(vIndex.ToString)
            .AddRange(vListes)
        End With

    End Sub
    Public Sub New(ByVal vTag As Object, ByVal vAffichage As String, ByVal vIndex As Integer, ByVal ParamArray vListes() As String)

        ' construction des données
        ATag = vTag
        ATri = Nothing
        AIndex = vIndex
        ' Without a colour argument, the entry uses the window background, black text and left
        ' alignment.
        AColor = KnownColor.Window
        AFore = KnownColor.Black
        AAlign = HorizontalAlignment.Left

        ATable = New List(Of String)(2 + vListes.Length)
        With ATable
            .Add(vAffichage.Replace("_", " ").Trim)
            .Add(vIndex.ToString)
            .AddRange(vListes)
        End With

    End Sub
    Public Sub New(ByVal vTag As Object, ByVal vTri As Object, ByVal vAffichage As String, ByVal vIndex As Integer, ByVal ParamArray vListes() As String)

        ' construction des données
        ATag = vTag
        ' ATri is the only difference from the previous constructor: it supplies the key used by
        ' CompareTo.
        ATri = vTri
        AIndex = vIndex
        AColor = KnownColor.Window
        AFore = KnownColor.Black
        AAlign = HorizontalAlignment.Left

        ATable = New List(Of String)(2 + vListes.Length)
        With ATable
            .Add(vAffichage.Replace("_", " ").Trim)
            .Add(vIndex.ToString)
            .AddRange(vListes)
        End With

    End Sub
#End Region

#Region "Méthodes"

#Region "Interface IComparable"
    Private Function CompareTo(ByVal vCombo As Object) As Integer Implements IComparable.CompareTo

        Dim Combo As ClsCombo = CType(vCombo, ClsCombo)
        ' Only String and Integer keys are ordered. An entry with no key, or with a key of another
        ' type, compares equal to everything, and the other entry's key is converted with CStr or
        ' CInt.
        If ATri Is Nothing Then
            CompareTo = 0
        Else
            If ATri.GetType Is GetType(String) Then
                CompareTo = CStr(ATri).CompareTo(CStr(Combo.ATri))
            ElseIf ATri.GetType Is GetType(Integer) Then
                CompareTo = CInt(ATri).CompareTo(CInt(Combo.ATri))
            Else
                CompareTo = 0
            End If
        End If

    End Function
#End Region

#End Region

End Class
