''' <summary>
''' J1, J2, J3, J29, J30: start, modes, window comfort, quit and diagnostics, through the running
''' program (never quit: the pieces of the quit are called one by one and undone).
''' </summary>
Public Class TestsProgramme

    <Fact>
    Public Sub J1_la_fenêtre_principale_est_complète_après_le_démarrage()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        ' The title is the committee name followed directly by the version constant, with no
        ' separator added.
        Assert.Equal(CTitreComité & CCVersion, vPrincipale.Text)
        Assert.Equal(CTitreComité, Contrôle(Of Label)(vPrincipale, "L_Pied1").Text)
        ' The address constant separates its lines with ¹; the footer label shows them as real
        ' line breaks.
        Assert.Equal(CAdresseComité.Replace("¹", SCRLF), Contrôle(Of Label)(vPrincipale, "L_Pied2").Text)
        For Each sNom As String In {"U_Formats", "U_Paramètres", "U_Equipe_A", "U_Equipe_B", "U_Officiels", "U_Commande", "U_Anomalies", "U_Quitter"}
            Assert.True(Contrôle(Of Control)(vPrincipale, sNom).Visible, sNom)
        Next
        Assert.False(Contrôle(Of Label)(vPrincipale, "V_Attente1").Visible)
        ' After the start the bounds keeper points at this very window instance.
        Assert.Same(vPrincipale, CFormBounds.AFormOrigine)
    End Sub

    ''' <summary>J1 + J29: what SPP_Terminate writes is what Main reads back; a named sheet is saved too.</summary>
    <Fact>
    Public Sub J29_SPP_Terminate_écrit_l_ini_relu_au_démarrage_et_la_feuille_nommée()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Dim sIni As String = Path.Combine(Programme.Dossier, "ElvaNor.par")
        ' Nothing records that no settings file existed, so the Finally block deletes it instead
        ' of writing one back.
        Dim sAvant As String = If(File.Exists(sIni), File.ReadAllText(sIni), Nothing)
        ' The global sheet and logos are kept so they can be put back after SPP_Terminate.
        Dim vFeuille As ClsFeuille = CFeuille, vLogos As ClsLogos = CLogos
        Dim vNommée As New ClsFeuille(New ClsFormat(8))
        ' These names are the folder and file part of the sMatch path below,
        ' Essai_J29\Sauvegarde_00_Mn_Essai_J29.fem.
        vNommée.AFichier.APostPath = "Essai_J29" : vNommée.AFichier.AFile = "Essai_J29"
        vNommée.AParamètres.ANuméro = 123
        Dim sMatch As String = Path.Combine(Répertoire_Document, "Essai_J29", "Sauvegarde_00_Mn_Essai_J29.fem")
        Try
            ' SPP_Fermeture would dispose the logos the other tests still draw with.
            CLogos = Nothing : CFeuille = vNommée
            Programme.Exécute(vPrincipale, Sub() SPP_Terminate(Nothing))
            ' Put back at once, so the assertions below run with the usual globals; the Finally
            ' block repeats it for the case where the call throws.
            CFeuille = vFeuille : CLogos = vLogos

            Dim vIni As New ClsFichier(Répertoire_Path, "ElvaNor", "par")
            Assert.Equal(CLVersion, vIni.Lecture_Ligne("PARAMETRES", "VERSION", String.Empty))
            ' A missing key gives its default and leaves the next keys readable.
            Assert.Equal("x", vIni.Lecture_Ligne("PARAMETRES", "ABSENT", "x"))
            ' Sauvegarde returns the whole line including its key, so the key is prefixed to the
            ' value read back before comparing; CARTOUCHE below works the same way.
            Assert.Equal(CFormBounds.Sauvegarde, "BOUNDS=" & vIni.Lecture_Ligne("PARAMETRES", "BOUNDS", String.Empty))
            ' FOND is written as 1 for the dark grey background and 0 for any other.
            Assert.Equal(If(CFond = EFond.GrisFoncé, "1", "0"), vIni.Lecture_Ligne("PARAMETRES", "FOND", String.Empty))
            Assert.Equal(ModTables.CCartouche.Sauvegardes, "CARTOUCHE=" & vIni.Lecture_Ligne("PARAMETRES", "CARTOUCHE", String.Empty))

            ' The encoded match file, and in Test its plain copy, read back as the sheet.
            Assert.StartsWith("FEM", File.ReadAllText(sMatch))
            Dim vFichier As New ClsFichier(Path.GetDirectoryName(sMatch), "Sauvegarde_00_Mn_Essai_J29", "fem")
            ' The encoded file is read as UTF-8 before SPC_Décodage turns it back into plain text.
            vFichier.Lecture(System.Text.Encoding.UTF8)
            ' SPC_Codage pads the text with CR or CRLF to whole groups.
            Assert.StartsWith(File.ReadAllText(Path.Combine(Programme.Dossier, "Essai_J29 Avant.fem")), SPC_Décodage(vFichier.ATexte))
        Finally
            CFeuille = vFeuille : CLogos = vLogos
            ' The earlier text is written back as UTF-8; the whole Essai_J29 folder is then
            ' removed recursively, along with the plain copy.
            If sAvant Is Nothing Then File.Delete(sIni) Else File.WriteAllText(sIni, sAvant, System.Text.Encoding.UTF8)
            If Directory.Exists(Path.GetDirectoryName(sMatch)) Then Directory.Delete(Path.GetDirectoryName(sMatch), True)
            File.Delete(Path.Combine(Programme.Dossier, "Essai_J29 Avant.fem"))
        End Try
    End Sub

    ''' <summary>J29: Test quits without saving (2), a normal start saves (1); the window is put back.</summary>
    <Fact>
    Public Sub J29_le_code_de_fermeture_dépend_du_mode()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Dim vCodes As New List(Of Integer)
        Programme.Exécute(vPrincipale, Sub()
                                           Try
                                               ' The first call runs in Test mode and must give 2;
                                               ' the second, with CTest False, must give 1, the
                                               ' order {2, 1} asserted below.
                                               vCodes.Add(CInt(Programme.Appel(vPrincipale, "SP_Fermeture")))
                                               CTest = False
                                               vCodes.Add(CInt(Programme.Appel(vPrincipale, "SP_Fermeture")))
                                           Finally
                                               ' Test mode, the window's visibility and the size
                                               ' flag are restored in Finally, so the U_Paramètres
                                               ' check below and the later tests find the window
                                               ' shown.
                                               CTest = True
                                               Programme.Appel(vPrincipale, "SP_Visible", True)
                                               Programme.Champ(Of ClsFormTaille)(vPrincipale, "ADimension").SetFlag()
                                           End Try
                                       End Sub)
        Assert.Equal({2, 1}, vCodes)
        Assert.True(Contrôle(Of Control)(vPrincipale, "U_Paramètres").Visible)
    End Sub

    ''' <summary>J2: a new match is set at the minute rounded down to five; Manuel: frozen clock, and a new match on 09/09/2023 at 15:30.</summary>
    <Fact>
    Public Sub J2_Manuel_fige_l_horloge_et_la_date_d_une_nouvelle_rencontre()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Dim vParamètres As UParamètres = Contrôle(Of UParamètres)(vPrincipale, "U_Paramètres")
        Dim vHorloge As Label = Contrôle(Of Label)(vPrincipale, "V_Horloge")
        Dim vAvant As ClsParamètres = CFeuille.AParamètres
        Dim vLu As ClsParamètres = Nothing
        Try
            ' The minute is taken before and after the call, so crossing a minute boundary during
            ' it still matches one of the two.
            Dim vMinutes As Integer() = {Date.Now.Minute, 0}
            Programme.Exécute(vPrincipale, Sub()
                                               vParamètres.Texte_Initialisation = New ClsParamètres
                                               vLu = vParamètres.Get_texte
                                           End Sub)
            vMinutes(1) = Date.Now.Minute
            ' Rounded down to five and written on two digits: minute 37 gives "35", minute 4 gives
            ' "00".
            Assert.Contains(vLu.AMinute, vMinutes.Select(Function(iMinute) (iMinute - iMinute Mod 5).ToString("00")))
            Programme.Exécute(vPrincipale, Sub()
                                               ' Set before the parameters are initialised again,
                                               ' so the new ClsParamètres gets the fixed date and
                                               ' time.
                                               CManuel = True
                                               vParamètres.Texte_Initialisation = New ClsParamètres
                                               vLu = vParamètres.Get_texte
                                           End Sub)
            Assert.Equal(New Date(2023, 9, 9), vLu.ADate.Date)
            Assert.Equal({"15", "30"}, {vLu.AHeure, vLu.AMinute})
            Programme.Attendre(Function() vHorloge.Text.EndsWith("09/09/2023 14:52:12"), 3)
        Finally
            Programme.Exécute(vPrincipale, Sub()
                                               CManuel = False
                                               ' The control and the sheet both get the earlier
                                               ' parameters back.
                                               vParamètres.Texte_Initialisation = vAvant
                                           End Sub)
            CFeuille.AParamètres = vAvant
        End Try
    End Sub

    ''' <summary>J2 Test: Style and periods are free in Test only.</summary>
    <Fact>
    Public Sub J2_Test_laisse_choisir_le_style_et_les_périodes()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Dim vFormats As UCatégories = Contrôle(Of UCatégories)(vPrincipale, "U_Formats")
        Dim vEtats As New List(Of Boolean)
        Programme.Exécute(vPrincipale, Sub()
                                           Try
                                               ' Each pass reapplies the format so the combos take
                                               ' the new mode; True then False gives style,
                                               ' periods, style, periods = True, True, False,
                                               ' False.
                                               For Each bTest As Boolean In {True, False}
                                                   CTest = bTest
                                                   vFormats.Set_Format = CFeuille.AFormat
                                                   vEtats.Add(Contrôle(Of UCombo)(vFormats, "U_Style").Enabled)
                                                   vEtats.Add(Contrôle(Of UCombo)(vFormats, "U_Périodes").Enabled)
                                               Next
                                           Finally
                                               CTest = True
                                               ' Setting the format again after CTest is restored
                                               ' puts the combos back in their Test state for the
                                               ' tests that follow.
                                               vFormats.Set_Format = CFeuille.AFormat
                                           End Try
                                       End Sub)
        Assert.Equal({True, True, False, False}, vEtats)
    End Sub

    ''' <summary>J3: the switches follow a click (fond gris and info-bulles); the clock ticks.</summary>
    <Fact>
    Public Sub J3_les_interrupteurs_fond_gris_et_info_bulles_suivent_le_clic()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Dim vFond As UChoix = Contrôle(Of UChoix)(vPrincipale, "V_FondGris")
        Dim vBulles As UChoix = Contrôle(Of UChoix)(vPrincipale, "V_Bulles")
        Dim vHorloge As Label = Contrôle(Of Label)(vPrincipale, "V_Horloge")
        Dim sHeure As String = vHorloge.Text
        Dim vFondDépart As EFond = CFond, bBullesDépart As Boolean = CToolTip
        ' Round 1 flips both switches away from their start and round 2 flips them back; the
        ' checks at the top of each round compare the controls with the globals in both states,
        ' and the window is left as found.
        For Each vTour As Integer In {1, 2}
            Assert.Equal(CFond = EFond.GrisFoncé, vFond.ValeurEtat)
            Assert.Equal(Color.FromKnownColor(If(CFond = EFond.GrisFoncé, KnownColor.Gray, KnownColor.Control)), vPrincipale.BackColor)
            Assert.Equal(CToolTip, vBulles.ValeurEtat)
            Programme.Exécute(vPrincipale, Sub()
                                               Programme.Appel(vFond, "B_Verrou_Click", vFond, EventArgs.Empty)
                                               Programme.Appel(vBulles, "B_Verrou_Click", vBulles, EventArgs.Empty)
                                           End Sub)
            ' True in round 1 (changed), False in round 2 (back to the start value).
            Assert.Equal(vTour = 1, CFond <> vFondDépart)
            Assert.Equal(vTour = 1, bBullesDépart <> CToolTip)
        Next
        Programme.Attendre(Function() vHorloge.Text <> sHeure, 3)
    End Sub

    ''' <summary>J3: a taller, wider window lays the grids out again; a double-click recentres it.</summary>
    <Fact>
    Public Sub J3_agrandir_relaie_les_grilles_et_le_double_clic_recentre()
        Dim vPrincipale As FPrincipale = Programme.Principale()
        Dim vEquipe As Control = Contrôle(Of Control)(vPrincipale, "U_Equipe_A")
        Dim vOfficiels As Control = Contrôle(Of Control)(vPrincipale, "U_Officiels")
        Dim vTaille As Size = vPrincipale.Size, iHauteur As Integer = vEquipe.Height
        Try
            ' Grown by 100 pixels in width and 152 in height from the saved size.
            Programme.Exécute(vPrincipale, Sub() vPrincipale.Size = New Size(vTaille.Width + 100, vTaille.Height + 152))
            ' The grid height is polled until the new layout has been applied, with a limit of 5.
            Programme.Attendre(Function() vEquipe.Height > iHauteur, 5)
            ' The officials block sits 15 pixels below the bottom of team A's grid after the new
            ' layout.
            Assert.Equal(vEquipe.Bottom + 15, vOfficiels.Top)
            Programme.Exécute(vPrincipale, Sub()
                                               ' Moved near the top-left corner first, so the
                                               ' double-click handler has to move it.
                                               vPrincipale.Location = New Point(3, 4)
                                               Programme.Appel(vPrincipale, "Me_Centrée", vPrincipale, EventArgs.Empty)
                                           End Sub)
            Dim vZone As Rectangle = Screen.GetWorkingArea(vPrincipale)
            ' Centred horizontally in the working area, never at a negative left: an area 1920
            ' wide and a window 1000 wide give 460; a window wider than the area gives 0.
            Assert.Equal(Math.Max(0, (vZone.Width - vPrincipale.Width) \ 2), vPrincipale.Left)
        Finally
            Programme.Exécute(vPrincipale, Sub() vPrincipale.Size = vTaille)
            ' The saved size is put back and the grid height awaited at its original value, so
            ' later tests see the starting layout.
            Programme.Attendre(Function() vEquipe.Height = iHauteur, 5)
        End Try
    End Sub

    ''' <summary>J30: header mismatches are appended to Debugger.txt; an empty value deletes it.</summary>
    <Fact>
    Public Sub J30_un_fichier_aux_mauvais_entêtes_s_inscrit_dans_Debugger()
        Programme.Principale()
        Dim sDebugger As String = Path.Combine(Programme.Dossier, "Debugger.txt")
        ' The header writes Prenom without its accent, the mismatch the reader must report against
        ' Prénom.
        File.WriteAllText(Path.Combine(Programme.Dossier, "Mauvais.csv"), "Numéro;Nom;Prenom;Catégorie;Sexe;Surc.;Maillot" & SCRLF & "1;A;B;U11;M;;5" & SCRLF)
        Try
            Dim vListe As List(Of ClsTable) = Nothing
            Assert.False(New ClsFichier(Répertoire_Path, "Mauvais", "csv").Lecture_Table(vListe, CFichierEnum.Table_Joueur))
            Dim sTexte As String = File.ReadAllText(sDebugger)
            ' The expected header name and the one found are written on consecutive lines.
            Assert.Contains("Prénom" & SCRLF & "Prenom", sTexte)
            Assert.Contains("Erreur fichier taille : 7 -> Mauvais", sTexte)
            SPC_Debugger = String.Empty
            Assert.False(File.Exists(sDebugger))
        Finally
            ' Both the CSV and Debugger.txt are deleted even if an assertion fails.
            File.Delete(Path.Combine(Programme.Dossier, "Mauvais.csv"))
            File.Delete(sDebugger)
        End Try
    End Sub

End Class
