''' <summary>
''' J26, J27, J28: the score sheet viewer FFeuille, its printing, and the rules viewer FRéglement,
''' opened as the buttons of the main window open them (left click U11, right click U9).
''' </summary>
Public Class TestsFeuille

    ''' <summary>Clicks "Feuille vierge" or "Règlement" of the main window and returns the viewer.</summary>
    Private Shared Function Ouvre(Of T As Form)(vDroit As Boolean, vOrigine As EOrigine) As T
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Programme.Lance(vPrincipale, Sub() Programme.Appel(vPrincipale, "U_Commande_MouseUp", vDroit, vOrigine))
        Return Programme.Dialogue(Of T)()
    End Function

    ''' <summary>A driver that fails before any page is sent.</summary>
    Private Class Refus
        Inherits Printing.PrintController
        Public Overrides Sub OnStartPrint(vDocument As Printing.PrintDocument, e As Printing.PrintEventArgs)
            Throw New Printing.InvalidPrinterException(vDocument.PrinterSettings)
        End Sub
    End Class

    <Fact>
    Public Sub J26_une_feuille_vierge_montre_recto_et_verso_et_suit_le_format()
        For Each vU9 As Boolean In {False, True}
            Dim vFeuille As FFeuille = Ouvre(Of FFeuille)(vU9, EOrigine.Feuille)
            Try
                Dim vImage As UImage = Contrôle(Of UImage)(vFeuille, "U_Image")
                Dim vPages As List(Of Bitmap) = Nothing
                Programme.Exécute(vFeuille, Sub() vPages = vImage.Image())
                Assert.Equal(CTitreComité & " : Feuille vierge " & If(vU9, "U9 8P", "U11 8S"), vFeuille.Text)
                Assert.Equal(2, vPages.Count)
                ' Test mode: a ticked box of UImageCheck draws the pages again; a new format renames them.
                Programme.Exécute(vFeuille, Sub()
                                                Contrôle(Of CheckBox)(vFeuille, "C_Grille").Checked = True
                                                Contrôle(Of UCatégories)(vFeuille, "U_Formats").Set_Format = New ClsFormat(If(vU9, 2 + 4 + 16, 16))
                                                Programme.Appel(vFeuille, "U_Formats_ChangeTexte")
                                            End Sub)
                Assert.NotSame(vPages, vImage.Image())
                Assert.Equal(CTitreComité & " : Feuille vierge " & If(vU9, "U9 6P", "U11 6S"), vFeuille.Text)
                ' The free-throw column goes with U9 8 periods Points only.
                Assert.False(Programme.Champ(Of Boolean)(Programme.Champ(Of ClsFeuilleMarque)(vFeuille, "AFeuilleMarque"), "ALancersFrancs"))
            Finally
                Programme.Ferme(vFeuille, DialogResult.Retry)
            End Try
        Next
    End Sub

    ''' <summary>A played match read back from its file draws on its two pages (its T foul makes the verso).</summary>
    <Fact>
    Public Sub J26_la_feuille_d_un_match_joué_se_dessine()
        Programme.Principale()
        Dim vAncienne As ClsFeuille = CFeuille
        Dim sFichier As String = Path.Combine(Programme.Dossier, "Joué.fem")
        File.WriteAllText(sFichier, String.Join(SCRLF, "[Administration]", "Rencontre=8¹U11M1¹A¹123¹14/12/2026¹15¹00¹GYMNASE",
            "Equipes_A=ALPHA¹IDF1¹3", "Equipes_B=BETA¹IDF2¹5", "Etats=10¹0¹0¹0¹1", "Anomalies=¹¹¹1¹0¹0", "[Licenciés]",
            "32=MARTIN¹LUC¹BC1¹4¹¹", "48=MOREAU¹LOUIS¹BC2¹5¹¹", "[Historique]",
            "1=6²0²0²Pendant¹1²0²32²2¹1²1²48²2¹4²0²32²1¹3²1²48²1¹2²1²48²1|2|2|0|Contestation|1",
            "2=6²0²0²Pendant¹5²0²0²3¹4²1²48²1¹4²1²48²1", "10=6²0²0²Après", ""))
        Try
            CFeuille = New ClsFeuille(New ClsFormat(8))
            CFeuille.Décodages(New ClsFichier(Programme.Dossier, "Joué", "fem"))
            Using vMarque As New ClsFeuilleMarque(CFeuille)
                Dim vCahier As ClsImprimeCahier = vMarque.Imprimer
                Assert.Equal(2, vCahier.BitMap(1, vCahier.APages.Count, False, False).Count)
            End Using
        Finally
            CFeuille = vAncienne
            File.Delete(sFichier)
        End Try
    End Sub

    ''' <summary>The verso is printed for a foul to report: not P, U or B (ClsFeuilleMarque.SP_Test_Verso).</summary>
    <Theory>
    <InlineData(EFaute.Personnelle, 1)>
    <InlineData(EFaute.Antisportive, 1)>
    <InlineData(EFaute.Technique_Banc, 1)>
    <InlineData(EFaute.Technique_Joueur, 2)>
    <InlineData(EFaute.Bagarre_Joueur, 2)>
    Public Sub J26_le_verso_suit_les_fautes_à_rapporter(iFaute As Integer, vPages As Integer)
        Programme.Principale()
        Dim vFeuille As New ClsFeuille(New ClsFormat(8))
        Dim vJoueur As New ClsLicencié("32=MARTIN¹LUC¹BC1¹4¹¹")
        vJoueur.APériode(EPériode.Période2).Add(New ClsFaute(EPériode.Période2, CType(iFaute, EFaute), ERéparation.LF_Aucun))
        vFeuille.ALicenciés.Add(vJoueur.ACodeL.Data, vJoueur)
        Using vMarque As New ClsFeuilleMarque(vFeuille)
            Assert.Equal(vPages, vMarque.Imprimer.APages.Count)
            ' A forfeit always has its verso.
            vFeuille.AForfaitMotif = EForfait.Refus
            Assert.Equal(2, vMarque.Imprimer.APages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub J27_la_liste_des_imprimantes_commence_par_la_prévisualisation()
        Programme.Principale()
        Dim vCombos As ClsCombos = Nothing, sNom As String = Nothing
        Using vMarque As New ClsFeuilleMarque(New ClsFeuille(New ClsFormat(8 + 16)))
            Assert.True(vMarque.Imprimer.ListeCombos(vCombos, sNom))
        End Using
        ' An empty printer name is the preview; PDF printers are in wheat; the default one is chosen.
        Assert.Equal({"Prévisualisation", String.Empty}, {vCombos(0).ATable(0), vCombos(0).ATable(2)})
        Assert.Equal(KnownColor.Wheat, vCombos(0).AColor)
        For Each vCombo As ClsCombo In vCombos.Skip(1)
            Assert.Equal(If(vCombo.ATable(2).ToUpper.Contains("PDF"), KnownColor.Wheat, KnownColor.Window), vCombo.AColor)
        Next
        Assert.Equal(New Printing.PrinterSettings().PrinterName, sNom)
        Assert.Contains(vCombos, Function(vCombo) vCombo.ATable(2) = sNom)
    End Sub

    ''' <summary>The sheet goes to the PDF printer (cups-pdf writes it in the user's ~/PDF), after a preview too.</summary>
    <Fact>
    Public Sub J27_la_feuille_s_imprime_en_PDF_même_après_l_aperçu()
        Dim sDossier As String = Path.Combine(File.ReadLines("/etc/passwd").First(Function(s) s.StartsWith(Environment.UserName & ":")).Split(":"c)(5), "PDF")
        Dim vAvant As String() = If(Directory.Exists(sDossier), Directory.GetFiles(sDossier), {})
        Dim vFeuille As FFeuille = Ouvre(Of FFeuille)(False, EOrigine.Feuille)
        Dim vImprimante As UCombo = Contrôle(Of UCombo)(vFeuille, "U_Imprimante")
        Try
            Dim iPages As Integer
            Programme.Exécute(vFeuille, Sub()
                                            vImprimante.Set_Texte = String.Empty
                                            AddHandler Programme.Champ(Of ClsImprimeCahier)(vFeuille, "AImprime").ADocument.PrintPage, Sub() iPages += 1
                                        End Sub)
            Programme.Lance(vFeuille, Sub() Programme.Appel(vFeuille, "B_Imprime_Click", Nothing, EventArgs.Empty))
            ' The preview's print button (Document.Print on Windows; Mono's does nothing) prints both pages again.
            Dim vAperçu As PrintPreviewDialog = Programme.Fenêtre(Of PrintPreviewDialog)()
            Programme.Attendre(Function() iPages = 2)
            Programme.Exécute(vAperçu, Sub() vAperçu.Document.Print())
            Assert.Equal(4, iPages)
            Programme.Ferme(vAperçu, DialogResult.Cancel)
            Programme.Exécute(vFeuille, Sub()
                                            vImprimante.Set_Texte = vImprimante.Get_TexteListe(2).First(Function(sNom) sNom.ToUpper.Contains("PDF"))
                                            Programme.Appel(vFeuille, "B_Imprime_Click", Nothing, EventArgs.Empty)
                                        End Sub)
            ' Printed from page 1: the viewer closes.
            Programme.Fermée(vFeuille)
            Programme.Attendre(Function() Directory.Exists(sDossier) AndAlso Directory.GetFiles(sDossier).Except(vAvant).Any, 60)
        Finally
            Programme.Fermer()
        End Try
    End Sub

    <Fact>
    Public Sub J27_une_impression_en_échec_affiche_son_message()
        Dim vFeuille As FFeuille = Ouvre(Of FFeuille)(False, EOrigine.Feuille)
        Try
            Dim vErreur As UTexte = Contrôle(Of UTexte)(vFeuille, "U_Erreur")
            Dim bVisible As Boolean, sMessage As String = Nothing, vDocument As Printing.PrintDocument = Nothing
            Programme.Exécute(vFeuille, Sub()
                                            ' A printer of the list, never the preview.
                                            With Contrôle(Of UCombo)(vFeuille, "U_Imprimante")
                                                .Set_Texte = .Get_TexteListe(2).First(Function(sNom) sNom <> String.Empty)
                                            End With
                                            Contrôle(Of UTexte)(vFeuille, "U_Nom").Set_Texte = "Essai J27"
                                            vDocument = Programme.Champ(Of ClsImprimeCahier)(vFeuille, "AImprime").ADocument
                                            vDocument.PrintController = New Refus
                                            Programme.Appel(vFeuille, "B_Imprime_Click", Nothing, EventArgs.Empty)
                                            bVisible = vErreur.Visible : sMessage = vErreur.Get_Texte
                                        End Sub)
            ' The name field names the document (the PDF file of a PDF driver).
            Assert.Equal("Essai J27", vDocument.DocumentName)
            Assert.True(bVisible)
            Assert.Equal("L'impression" & SCRLF & "a été supprimé", sMessage)
            Assert.True(vFeuille.Visible)
        Finally
            Programme.Ferme(vFeuille, DialogResult.Retry)
        End Try
    End Sub

    <Fact>
    Public Sub J28_le_règlement_tire_la_table_de_sa_catégorie_et_de_son_style()
        For Each vU9 As Boolean In {False, True}
            Dim vRèglement As FRéglement = Ouvre(Of FRéglement)(vU9, EOrigine.Réglement)
            Try
                Dim vFormat As ClsFormat = Nothing, iPages As Integer
                Programme.Exécute(vRèglement, Sub()
                                                  vFormat = Contrôle(Of UCatégories)(vRèglement, "U_Formats").Get_Format
                                                  iPages = Contrôle(Of UImage)(vRèglement, "U_Image").Image().Count
                                              End Sub)
                Assert.Equal({vU9, vU9, True}, {vFormat.ACatégorie, vFormat.AStyle, vFormat.ANbPériode})
                Assert.Equal(1, iPages)
            Finally
                Programme.Ferme(vRèglement, DialogResult.Retry)
            End Try
        Next
        ' Drawn in a short view the image is as tall as its table: U9 tables are longer than U11
        ' ones and the Points tables add the Résultat row.
        Dim vHauteurs As New List(Of Integer)
        Programme.Exécute(Programme.Principale(), Sub()
                                                      For Each iData As Integer In {16, 4 + 16, 2 + 16, 2 + 4 + 16}
                                                          Using vImage As New UImage With {.Size = New Size(1044, 100)}, vMarque As New ClsFeuilleMarque(New ClsFeuille(New ClsFormat(iData)))
                                                              vMarque.Règlements(New ClsFormat(iData), vImage)
                                                              vHauteurs.Add(vImage.Image()(0).Height)
                                                          End Using
                                                      Next
                                                  End Sub)
        Assert.Equal(vHauteurs.Distinct.OrderBy(Function(i) i), vHauteurs)
    End Sub

End Class
