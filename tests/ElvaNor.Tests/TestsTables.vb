''' <summary>
''' Rules of ClsTable that the ini and .fem readers rest on.
''' </summary>
Public Class TestsTables

    <Fact>
    Public Sub Un_texte_et_un_séparateur_donnent_les_champs()
        Dim vTable As New ClsTable("U911¹4¹x", "¹")
        Assert.Equal(New String() {"U911", "4", "x"}, vTable.ToArray)
    End Sub

    <Fact>
    Public Sub Une_taille_complète_ou_tronque_les_champs()
        ' Size 4 pads the two fields of "a;b" out to four; size 1 drops the second.
        Assert.Equal(4, New ClsTable("a;b", ";", 4).Count)
        Assert.Equal(1, New ClsTable("a;b", ";", 1).Count)
        ' Empty text still yields as many fields as the size asks for.
        Assert.Equal(3, New ClsTable(String.Empty, ";", 3).Count)
    End Sub

    <Fact>
    Public Sub ItemTrim_écrit_dans_les_bornes_et_ignore_le_reste()
        Dim vTable As New ClsTable("a; b ", ";")
        vTable(1) = "c"
        ' Index 5 is past both fields, so this write is dropped.
        vTable(5) = "z"
        Assert.Equal(New String() {"a", "c"}, vTable.ToArray)
        ' Reading that same index returns an empty string, not an error.
        Assert.Equal(String.Empty, vTable(5))
    End Sub

End Class
