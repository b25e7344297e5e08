''' <summary>
''' Each item is one pen stroke. The text form holds one stroke per line, with "²" between lines.
''' </summary>
Friend Class ClsSignature
    Inherits List(Of List(Of Point)) ' il agit d'une Liste de Liste de Points
    Public ALimite As Integer = 0

    Public Sub New()
        ' Initialise une signature vide
    End Sub

    Public Sub New(vTexte As String)
        ' Construit une signature à partir d'un texte
        Dim AListeR As List(Of Point)
        Dim ATexte As ClsTable, AChr As List(Of Char)
        Dim AIndex As Integer
        Dim ACar0 As Integer, ACar1 As Integer, ACar2 As Integer, ACar3 As Integer, ACar4 As Integer
        Dim AValue As Integer
        Dim ALigne As String
        Dim ABuffer() As Char

        ' Décompose la ligne en lignes puis en Points, qui sont ajoutées à la signature
        ATexte = New ClsTable(vTexte, "²", 0, "", "")
        Capacity = ATexte.Count
        AChr = ModTables.CConversion64
        For Each ALigne In ATexte.ToArray
            ' Every 5 characters hold 2 points, so this sizes the list for the whole line.
            AListeR = New List(Of Point)(ALigne.Length \ 5 * 2)

            ABuffer = ALigne.ToCharArray
            AIndex = 0
            ' Reads 5 characters per step, so the line length is expected to be a multiple of 5.
            While AIndex <= ABuffer.Length - 1
                ACar0 = AChr.IndexOf(ABuffer(AIndex))
                ACar1 = AChr.IndexOf(ABuffer(AIndex + 1))
                ACar2 = AChr.IndexOf(ABuffer(AIndex + 2))
                ACar3 = AChr.IndexOf(ABuffer(AIndex + 3))
                ACar4 = AChr.IndexOf(ABuffer(AIndex + 4))
                ' A group with any character outside the table is skipped, and both of its points
                ' are lost.
                If ACar0 <> -1 AndAlso ACar1 <> -1 AndAlso ACar2 <> -1 AndAlso ACar3 <> -1 AndAlso ACar4 <> -1 Then
                    ' Assemble les 5 caractères et sépare les 2 points contenus dans la valeur
                    AValue = (ACar0 << 24) + (ACar1 << 18) + (ACar2 << 12) + (ACar3 << 6) + ACar4
                    ' Bits 0-7 and 8-14 give X and Y of the first point. Bits 15-22 and 23-29 give
                    ' X and Y of the second.
                    AListeR.Add(New Point((AValue And &HFF), ((AValue >> 8) And &H7F)))
                    AListeR.Add(New Point(((AValue >> 15) And &HFF), ((AValue >> 23) And &H7F)))
                End If
                AIndex += 5
            End While

            Add(AListeR)
        Next
        ATexte = Nothing
    End Sub

    Public Function Texte() As String
        ' Retourne le texte représentant la liste de listes de points.
        Dim AListeR As List(Of Point)
        Dim ATexte As ClsTable, AChr As List(Of Char)
        Dim ACouple As ClsTable
        Dim AIndex As Integer
        Dim P0 As Point, P1 As Point
        Dim AValue As Integer
        Dim R As String

        ' Initialise
        R = String.Empty
        If Count <> 0 Then
            ' Compresse les points par groupes de 2, sélectionne dans un tableau de 64 caractères
            AChr = ModTables.CConversion64
            ATexte = New ClsTable(Count)
            For Each AListeR In ToArray
                R = String.Empty
                ' A stroke of fewer than 3 points is written as an empty line, so the line count
                ' still matches.
                If AListeR.Count >= 3 Then
                    ' Lorsque le nombre de points est impair, duplique le dernier point
                    AListeR = New List(Of Point)(AListeR)
                    While (AListeR.Count And 1) <> 0
                        AListeR.Add(AListeR.Item(AListeR.Count - 1))
                    End While

                    ' Initialise une ligne
                    ACouple = New ClsTable(AListeR.Count \ 2)
                    For AIndex = 0 To AListeR.Count - 1 Step 2
                        P0 = AListeR.Item(AIndex)
                        P1 = AListeR.Item(AIndex + 1)

                        ' Encode 5 caractères depuis 2 points
                        AValue = (P1.Y << 23) + (P1.X << 15) + (P0.Y << 8) + P0.X
                        ACouple.Add(AChr.Item((AValue >> 24) And &H3F) & AChr.Item((AValue >> 18) And &H3F) &
                                    AChr.Item((AValue >> 12) And &H3F) & AChr.Item((AValue >> 6) And &H3F) & AChr.Item(AValue And &H3F))
                    Next
                    R = ACouple.Join(String.Empty)
                    ACouple = Nothing
                End If

                ' Ajoute une ligne de couples
                ATexte.Add(R)
            Next

            ' Joint les lignes
            R = ATexte.Join("²")
            ATexte = Nothing
        End If

        Return R
    End Function
End Class
