''' <summary>J1, J2: the program starts as its exe does and lays out its main window.</summary>
Public Class TestsDémarrage

    <Fact>
    Public Sub Le_programme_démarre_en_mode_Test_avec_une_feuille_vide()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Assert.True(CTest)
        Assert.StartsWith(CTitreComité, vPrincipale.Text)
        Assert.True(Directory.Exists(Répertoire_Document))
        Assert.Equal(EPériode.Avant, CFeuille.APériodes)
        Assert.False(CFeuille.AFormat.ACatégorie)
    End Sub

End Class
