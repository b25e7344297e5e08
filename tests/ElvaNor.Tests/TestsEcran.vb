''' <summary>
''' The rules the program's grids rest on (UEcran over the ClsColumn model): the size that the
''' visible rows give, the order and count that Ecran_Affichage gives, and the tags a click hands on.
''' </summary>
Public Class TestsEcran

    ''' <summary>A two-column grid on a window of the running program, filled with three rows.</summary>
    Private Shared Function Grille(vForm As Form, vListe As ClsListeRow) As UEcran
        Dim vEcran As New UEcran
        vForm.Controls.Add(vEcran)
        ' Widths 100 and 40 and row height 19 give the sizes checked later: width 100 + 40 + 3 =
        ' 143, height 21 + 4 × 19 + 2 = 99.
        vEcran.Paramètres_Init(Nothing, {New ClsColumn("Nom", 100), New ClsColumn("N°", 40)}, {}, EGrille.Sélect, 19)
        ' Column 1, the N° column, is the sort key; the 4 is the row count the height is built on,
        ' four rows though the list holds three.
        vEcran.Column_Init(New ClsTriColumns(1), , 4, ScrollBars.None)
        Return vEcran
    End Function

    ''' <summary>
    ''' Each row is tagged with its letter; its cells hold the letter (tagged "cellule " plus the
    ''' letter) and the number the sort uses, and only "A" passes True to AddNewRow.
    ''' </summary>
    Private Shared Function Liste() As ClsListeRow
        Dim vListe As New ClsListeRow(3)
        For Each vLigne As Tuple(Of String, Integer) In {Tuple.Create("C", 7), Tuple.Create("A", 12), Tuple.Create("B", 3)}
            Dim vRow As ClsRow = vListe.AddNewRow(2, vLigne.Item1, vLigne.Item1 = "A")
            vRow.Add(vLigne.Item1, KnownColor.Transparent, "cellule " & vLigne.Item1)
            vRow.Add(vLigne.Item2)
        Next
        Return vListe
    End Function

    <Fact>
    Public Sub Les_lignes_visibles_font_la_hauteur_et_le_tri_l_ordre()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Programme.Exécute(vPrincipale, Sub()
                                           Dim vEcran As UEcran = Grille(vPrincipale, Liste())
                                           Try
                                               ' Header (20 + 1), four rows of 19 and the border.
                                               Assert.Equal(21 + 4 * 19 + 2, vEcran.Height)
                                               Assert.Equal(100 + 40 + 3, vEcran.Width)
                                               Assert.Equal(3, vEcran.Ecran_Affichage(Liste(), 0, 0, EAffichage.SélectionDébut))
                                               Dim vGrille As DataGridView = Programme.Champ(Of DataGridView)(vEcran, "_V_Grille")
                                               ' Ascending numbers 3, 7, 12 turn the built order C,
                                               ' A, B into B, C, A.
                                               Assert.Equal({"B", "C", "A"}, vGrille.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Tag)).ToArray)
                                               ' The row built with True is still returned, though
                                               ' the sort moved it last.
                                               Assert.Equal("A", vEcran.Row_Sélection(Of String)(True))
                                           Finally
                                               ' Removed and disposed even when an assert fails, so
                                               ' the shared main window is left as found.
                                               vPrincipale.Controls.Remove(vEcran)
                                               vEcran.Dispose()
                                           End Try
                                       End Sub)
    End Sub

    <Fact>
    Public Sub Un_clic_rend_les_tags_de_la_ligne_et_de_la_cellule()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        ' Declared outside the lambda so the Finally block can dispose it.
        Dim vEcran As UEcran = Nothing
        Dim vClics As New List(Of String)
        Programme.Exécute(vPrincipale, Sub()
                                           vEcran = Grille(vPrincipale, Liste())
                                           vEcran.Ecran_Affichage(Liste())
                                           vEcran.BringToFront()
                                           AddHandler vEcran.CellClick, Sub(vDroit, vTagRow, vTagCell) vClics.Add("CellClick " & vDroit & " " & CStr(vTagRow) & " " & CStr(vTagCell))
                                           AddHandler vEcran.CellMouseUp, Sub(vDroit, vTagRow) vClics.Add("CellMouseUp " & vDroit & " " & CStr(vTagRow))
                                           AddHandler vEcran.MouseUpEntête, Sub(vDroit, vColonne) vClics.Add("MouseUpEntête " & vDroit & " " & vColonne)
                                       End Sub)
        Try
            Dim vGrille As DataGridView = Programme.Champ(Of DataGridView)(vEcran, "_V_Grille")
            ' Tuples are row, column, button, row -1 being the header: row 0 column 0 left hits B,
            ' row 1 column 1 right hits C, and the header of column 1 gives column 1.
            For Each vClic As Tuple(Of Integer, Integer, MouseButtons) In {Tuple.Create(0, 0, MouseButtons.Left), Tuple.Create(1, 1, MouseButtons.Right), Tuple.Create(-1, 1, MouseButtons.Right)}
                Programme.Exécute(vPrincipale, Sub()
                                                   ' The column comes first, the row second; 3 pixels
                                                   ' in from the corner stays inside the cell.
                                                   Dim vCase As Rectangle = vGrille.GetCellDisplayRectangle(vClic.Item2, vClic.Item1, False)
                                                   Dim vSouris As New MouseEventArgs(vClic.Item3, 1, vCase.X + 3, vCase.Y + 3, 0)
                                                   Programme.Appel(vGrille, "OnMouseDown", vSouris)
                                                   Programme.Appel(vGrille, "OnMouseUp", vSouris)
                                               End Sub)
                ' Queued messages are processed after each click before the next is sent.
                Programme.Exécute(vPrincipale, Sub() Application.DoEvents())
            Next
            ' Rows in the order of column 1: B (3), C (7), A (12).
            Assert.Equal({"CellClick False B cellule B", "CellMouseUp True C", "MouseUpEntête True 1"}, vClics.ToArray)
        Finally
            Programme.Exécute(vPrincipale, Sub()
                                               vPrincipale.Controls.Remove(vEcran)
                                               vEcran.Dispose()
                                           End Sub)
        End Try
    End Sub

End Class
