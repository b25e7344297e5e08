''' <summary>
''' J4-J14: the match prepared from the main window before kick-off (format, references, clubs,
''' players, officials, anomalies, forfeit, pre-match check, reopening a saved match), and the
''' rules under them. Each test starts from a new empty sheet on the main window.
''' </summary>
Public Class TestsAvantMatch

    ''' <summary>The main window with a new empty sheet, as at start-up, and no licence file cached.</summary>
    Private Shared Function Principale() As FPrincipale
        ' Programme.Principale starts the program only on the first call and afterwards returns
        ' the same main window, so each test must put the shared sheet and grids back in order
        ' itself before using them.
        Dim vPrincipale As FPrincipale = Programme.Principale()
        ' The reset runs through Invoke on the window's own thread, because the private methods it
        ' calls work on that window's controls.
        Exécute(vPrincipale, Sub()
                                 ' Both licence-file slots are emptied (J8 later fills the
                                 ' EEquipe.B one), so a list file set by an earlier test is not
                                 ' picked up again.
                                 CFichierLicencié = New ClsFichier() {Nothing, Nothing}
                                 ' The six private methods are called by name through Appel, in
                                 ' the listed order and with no arguments; a renamed method makes
                                 ' GetMethod return Nothing, and the Invoke on it then throws.
                                 For Each sNom As String In {"SP_Feuille_Initialisation", "SP_Affichage_Anomalies", "SP_Affichage_Joueurs",
                                                             "SP_Affichage_Entraineurs", "SP_Affichage_Officiels", "SP_Positionnement"}
                                     Appel(vPrincipale, sNom)
                                 Next
                             End Sub)
        ' The window comes back with the sheet reset but no dialog open, as every test expects at
        ' its start.
        Return vPrincipale
    End Function

    ''' <summary>A CSV file in the working folder (ending with a line break), read as the program reads it.</summary>
    Private Shared Function Fichier(vNom As String, ParamArray vLignes As String()) As ClsFichier
        ' Lines are joined with SCRLF and one more SCRLF is appended. A last argument of
        ' String.Empty, as J6 passes, therefore leaves an empty last line before the final break.
        ' The file goes to Programme.Dossier, and the ClsFichier gets the name and extension
        ' separately.
        File.WriteAllText(Path.Combine(Programme.Dossier, vNom & ".csv"), String.Join(SCRLF, vLignes) & SCRLF)
        ' The ClsFichier is built from Répertoire_Path plus the bare name and "csv", the same
        ' three parts the program works with.
        Return New ClsFichier(Répertoire_Path, vNom, "csv")
    End Function

    Private Shared Function Grille(vEcran As UEcran) As DataGridView
        ' Controls.Find searches all children and Contrôle takes element 0, so a wrong name throws
        ' IndexOutOfRangeException rather than returning Nothing.
        Return Contrôle(Of DataGridView)(vEcran, "V_Grille")
    End Function

    ''' <summary>A mouse click on a cell (vLigne -1: the header) of a UEcran, as the grid reports it.</summary>
    Private Shared Sub Clic(vEcran As UEcran, vLigne As Integer, vColonne As Integer, Optional vDroit As Boolean = False)
        Exécute(vEcran, Sub()
                            ' With vLigne = -1 this rectangle is the column header cell, which is
                            ' what V_Grille_MouseUp needs to hit-test as a ColumnHeader.
                            Dim vCase As Rectangle = Grille(vEcran).GetCellDisplayRectangle(vColonne, vLigne, False)
                            ' The point sits 3 px inside the cell's top-left corner, so HitTest in
                            ' UEcran lands inside that cell rather than on its border; one click,
                            ' no wheel delta.
                            Dim vSouris As New MouseEventArgs(If(vDroit, MouseButtons.Right, MouseButtons.Left), 1, vCase.X + 3, vCase.Y + 3, 0)
                            ' OnMouseDown and OnMouseUp are protected members of DataGridView,
                            ' reached only because Appel binds NonPublic methods; they are sent as
                            ' a pair, as a real click arrives.
                            Appel(Grille(vEcran), "OnMouseDown", vSouris)
                            ' OnMouseUp raises MouseUp, which V_Grille_MouseUp handles: a header
                            ' hit queues SP_Tri and MouseUpEntête, and a cell hit queues
                            ' CellMouseUp or CellClick with CellClickLocation, depending on
                            ' whether the cell has a Tag.
                            Appel(Grille(vEcran), "OnMouseUp", vSouris)
                        End Sub)
        ' The grid raises its events through BeginInvoke: this call waits until they have run.
        Exécute(vEcran, Sub() Application.DoEvents())
    End Sub

    ''' <summary>A left click on button vIndex of a UButtons, as the mouse gives it.</summary>
    Private Shared Sub Bouton(vBoutons As UButtons, vIndex As Integer)
        ' The private AButton field is read as a plain IList, so the test does not depend on its
        ' collection type; vIndex is a position, and the EAnomalie values J11 and J12 pass widen
        ' to their integer value.
        Dim vBouton As Button = CType(CType(Champ(Of Object)(vBoutons, "AButton"), IList)(vIndex), Button)
        ' ButtonChanged is invoked directly with the button as sender and a left-button
        ' MouseEventArgs at (1, 1); no mouse message passes through the button itself.
        Appel(vBoutons, "ButtonChanged", vBouton, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
    End Sub

    ''' <summary>A click on the radio button of vValeur (URadios listens to its MouseUp).</summary>
    Private Shared Sub Radio(vRadios As URadios, vValeur As [Enum])
        ' ARadio is read the same way as AButton; every radio in the group is visited, not just
        ' the first match.
        For Each vRadio As RadioButton In CType(Champ(Of Object)(vRadios, "ARadio"), IList)
            ' The Tag's text is compared with the enum's name, so a Tag holding either that name
            ' or the enum value itself matches; a radio with no Tag throws NullReferenceException
            ' here.
            If vRadio.Tag.ToString = vValeur.ToString Then
                ' PerformClick raises Click but not MouseUp, so after checking the radio the
                ' MouseUp handler RadioButtonChanged is invoked by hand with that radio as sender.
                vRadio.PerformClick()
                Appel(vRadios, "RadioButtonChanged", vRadio, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            End If
        Next
    End Sub

    Private Shared Function Licencié(vCode As ELicencié, vNom As String, vNuméro As Integer, Optional vSexe As ESexe = ESexe.Masculin) As ClsLicencié
        ' The licence is "BC" followed by the code's integer value, and ANomPrénom is the name
        ' plus " P."; J9 rebuilds the same licence text to type an existing player back.
        Dim vLicencié As New ClsLicencié(vCode) With {.ANom = vNom, .APrénom = "P", .ANomPrénom = vNom & " P.", .ALicence = "BC" & CInt(vCode), .ANuméro = vNuméro, .ASexe = vSexe, .AGroupement = "IDF0078001"}
        ' The licensee is stored on the sheet under its code and replaces any earlier one there.
        ' Only the sheet is written, so tests that need the grid to show it call
        ' SP_Affichage_Joueurs themselves (J4, J9).
        CFeuille.ALicenciés(vCode) = vLicencié
        Return vLicencié
    End Function

    Private Shared Function Vérification(vPrincipale As FPrincipale) As String
        Dim sTexte As String = Nothing
        ' SP_Vérification runs on the window thread, and its result, passed through CStr, reaches
        ' the test through the captured sTexte; an empty string means nothing is missing, as
        ' Le_contrôle_d_avant_match checks.
        Exécute(vPrincipale, Sub() sTexte = CStr(Appel(vPrincipale, "SP_Vérification")))
        Return sTexte
    End Function

    ''' <summary>Fills the match references and both clubs on the main window as typed.</summary>
    Private Shared Sub Références(vPrincipale As FPrincipale, vNuméro As Integer, vCouleurB As Integer)
        ' UParamètres is found by name among all the window's children, so it can sit inside any
        ' panel.
        Dim vParamètres As UParamètres = Contrôle(Of UParamètres)(vPrincipale, "U_Paramètres")
        Exécute(vPrincipale, Sub()
                                 ' The ClsTable holds division, poule, match number, the date five
                                 ' days ahead in CDateLong, hour "14", minute "00" and the place;
                                 ' J5 reads these back from CFeuille.AParamètres.
                                 vParamètres.Set_texte = New ClsParamètres(New ClsTable("DM U11M", "B", CStr(vNuméro), Date.Today.AddDays(5).ToString(CDateLong), "14", "00", "GYMNASE"))
                                 ' U_ChangeTexte is called by hand, because setting Set_texte from
                                 ' code does not stand for the typing that would otherwise reach
                                 ' the sheet.
                                 Appel(vParamètres, "U_ChangeTexte")
                                 For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
                                     Dim vClub As UClub = Contrôle(Of UClub)(Contrôle(Of UEquipe)(vPrincipale, "U_Equipe_" & vEquipe.ToString), "U_Club")
                                     ' Club numbers are 12 + the team value, so team B gets "13"
                                     ' as J7 asserts. Team A always has colour 0 and team B gets
                                     ' vCouleurB, so passing 0 gives both teams the same colour.
                                     vClub.Set_Club = New ClsClub("CLUB " & vEquipe.ToString, CStr(12 + vEquipe), If(vEquipe = EEquipe.A, 0, vCouleurB))
                                     ' U_Equipe_ChangeTexte plays the typed change of each club,
                                     ' as U_ChangeTexte does for the references.
                                     Appel(vClub, "U_Equipe_ChangeTexte")
                                 Next
                             End Sub)
    End Sub

    <Fact>
    Public Sub J4_le_format_règle_le_sexe_le_style_les_couleurs_et_le_minimum()
        ' The format is changed with the combo arrows, and the player grid colours are read once
        ' before the change and once after it.
        Dim vPrincipale As FPrincipale = Principale()
        Dim vFormats As UCatégories = Contrôle(Of UCatégories)(vPrincipale, "U_Formats")
        Dim vNoms As DataGridView = Grille(Contrôle(Of UEcran)(Contrôle(Of Control)(vPrincipale, "U_Equipe_A"), "U_Joueurs"))
        ' A boy wearing 4 in slot A1 and a girl wearing 5 in slot A2 fill the first two rows of
        ' team A's player grid, so the colour of column 1 shows how each format treats each sex.
        Licencié(ELicencié.JoueurA1, "GARCON", 4)
        Licencié(ELicencié.JoueurA2, "FILLE", 5, ESexe.Féminin)
        ' An unset cell colour is Color.Empty, whose Name is "0", so an uncoloured row reads "0"
        ' in these strings.
        Dim sCouleurs As New List(Of String)
        ' vFlèche calls a UCombo's V_Fleche_B_Click (down) or V_Fleche_H_Click (up) handler with
        ' no sender; it touches controls, so it is only used inside Exécute.
        Dim vFlèche = Sub(vCombo As String, vBas As Boolean) Appel(Contrôle(Of UCombo)(vFormats, vCombo), If(vBas, "V_Fleche_B_Click", "V_Fleche_H_Click"), Nothing, EventArgs.Empty)
        Try
            ' CTest is set False for these checks and is put back to True in Finally even if an
            ' assert fails, so the later tests on the shared program find it as they expect.
            CTest = False
            Exécute(vPrincipale, Sub()
                                     ' The combos start from the sheet's current format before any
                                     ' arrow moves them.
                                     vFormats.Set_Format = CFeuille.AFormat
                                     Appel(vPrincipale, "SP_Affichage_Joueurs")
                                     ' The first reading is taken in the starting format, after
                                     ' the grid is redrawn for the two licensees.
                                     sCouleurs.Add(vNoms.Rows(0).Cells(1).Style.BackColor.Name & "," & vNoms.Rows(1).Cells(1).Style.BackColor.Name)
                                     ' One step down on the category gives the U9 state asserted
                                     ' next.
                                     vFlèche("U_Catégorie", True)
                                 End Sub)
            ' U9: Mixte only, locked, and the style follows the category.
            Assert.True(CFeuille.AFormat.ACatégorie)
            Assert.True(CFeuille.AFormat.AStyle)
            Assert.Equal(1, Contrôle(Of UCombo)(vFormats, "U_Sexe").Count)
            Assert.False(Contrôle(Of UCombo)(vFormats, "U_Sexe").Enabled)
            ' vFlèchesStyle is true when either arrow of U_Style is enabled; being a lambda, it is
            ' evaluated afresh at each call, after each format change.
            Dim vFlèchesStyle = Function() {"V_Fleche_H", "V_Fleche_B"}.Any(Function(sNom) Contrôle(Of Control)(Contrôle(Of UCombo)(vFormats, "U_Style"), sNom).Enabled)
            Assert.False(vFlèchesStyle())
            ' With only two players in team A, the check names the minimum of the current format:
            ' 8 here, 7 after the next change (866).
            Assert.Contains("- au moins 8 joueurs de l'équipe A", Vérification(vPrincipale))
            ' One step back up on the category and one down on the sex, then the second colour
            ' reading.
            Exécute(vPrincipale, Sub()
                                     vFlèche("U_Catégorie", False)
                                     vFlèche("U_Sexe", True)
                                     sCouleurs.Add(vNoms.Rows(0).Cells(1).Style.BackColor.Name & "," & vNoms.Rows(1).Cells(1).Style.BackColor.Name)
                                 End Sub)
            ' U11 Féminin: Scores, 7 players at least, the boy stands out; the style stays locked.
            Assert.Equal(9, CFeuille.AFormat.Data)
            Assert.False(vFlèchesStyle())
            Assert.Contains("- au moins 7 joueurs de l'équipe A", Vérification(vPrincipale))
            ' The starting format marks the girl in Pink and leaves the boy at "0"; U11 Féminin
            ' marks the boy in DeepSkyBlue and leaves the girl at "0".
            Assert.Equal({"0,Pink", "DeepSkyBlue,0"}, sCouleurs)
        Finally
            CTest = True
        End Try
    End Sub

    <Fact>
    Public Sub J5_les_références_et_les_clubs_nomment_la_rencontre()
        Dim vPrincipale As FPrincipale = Principale()
        ' vActifs reads the Réserves button of U_Anomalies and the first button of U_Ouvrir,
        ' re-evaluated at each call.
        Dim vAnomalies As UButtons = Contrôle(Of UButtons)(vPrincipale, "U_Anomalies")
        Dim vOuvrir As UButtons = Contrôle(Of UButtons)(vPrincipale, "U_Ouvrir")
        Dim vActifs = Function() {vAnomalies.Get_Bouton(EAnomalie.Réserves).Enabled, CType(CType(Champ(Of Object)(vOuvrir, "AButton"), IList)(0), Button).Enabled}
        ' On the empty sheet Réserves is off and opening a match is on; once the references are
        ' set the two swap (884).
        Assert.Equal({False, True}, vActifs())
        Références(vPrincipale, 101, 1)
        ' The expected name joins the match number, the literal "U11M_8S", the date as yyyy-MM-dd
        ' and the two club numbers 12 and 13 from Références, separated by "_".
        Dim sNom As String = "101_U11M_8S_" & Date.Today.AddDays(5).ToString("yyyy-MM-dd") & "_12_13"
        ' Both APostPath and AFile take the same name.
        Assert.Equal({sNom, sNom}, {CFeuille.AFichier.APostPath, CFeuille.AFichier.AFile})
        Assert.Equal({"DM U11M", "B", "GYMNASE"}, {CFeuille.AParamètres.ADivision, CFeuille.AParamètres.APoule, CFeuille.AParamètres.ALieu})
        Assert.Equal({True, False}, vActifs())
        ' A day picked in the drop-down (Mono raises only ValueChanged) renames the match.
        Exécute(vPrincipale, Sub() Contrôle(Of DateTimePicker)(vPrincipale, "V_Date").Value = Date.Today.AddDays(9))
        ' Only the date part, framed by underscores, is checked, so the rest of the name may stay
        ' as it was.
        Assert.Contains("_" & Date.Today.AddDays(9).ToString("yyyy-MM-dd") & "_", CFeuille.AFichier.AFile)
        ' A right click on the caption of a changed field puts the original back, on the sheet too.
        Dim vDivision As UTexte = Contrôle(Of UTexte)(vPrincipale, "U_Division")
        ' The inner TextBox text is changed directly and U_ChangeTexte is invoked as the typing
        ' would, so the sheet takes "DM AUTRE" before the right click restores it.
        Exécute(vPrincipale, Sub()
                                 Champ(Of TextBox)(vDivision, "_V_Texte").Text = "DM AUTRE"
                                 Appel(Contrôle(Of UParamètres)(vPrincipale, "U_Paramètres"), "U_ChangeTexte")
                             End Sub)
        Assert.Equal("DM AUTRE", CFeuille.AParamètres.ADivision)
        Exécute(vPrincipale, Sub()
                                 ' Focus goes to U_Lieu first, away from the division field,
                                 ' before the right-button MouseUp reaches U_Division's caption
                                 ' handler.
                                 Contrôle(Of UTexte)(vPrincipale, "U_Lieu").Focus()
                                 Appel(vDivision, "V_Titre_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                             End Sub)
        ' The text box and the sheet must both hold the field's AOrigine value again.
        Assert.Equal({Champ(Of String)(vDivision, "AOrigine"), Champ(Of String)(vDivision, "AOrigine")}, {Champ(Of TextBox)(vDivision, "_V_Texte").Text, CFeuille.AParamètres.ADivision})
    End Sub

    <Fact>
    Public Sub J6_le_calendrier_remplit_les_références_et_les_clubs()
        Dim vPrincipale As FPrincipale = Principale()
        ' The header has twelve semicolon-separated titles; the second part of the test renames
        ' one of them to make the header wrong.
        Dim sEntête As String = "Division;N° de match;Equipe 1;Equipe 2;Date de rencontre;Heure;Salle;e-Marque V2;Score 1;Forfait 1;Score 2;Forfait 2"
        ' Matches 101, 201 and 301 are dated three days ahead in CDateLong; 103 has a fixed date
        ' and both scores filled.
        Dim sDate As String = Date.Today.AddDays(3).ToString(CDateLong)
        Dim vDialogue As FSaisieParamètres
        Dim vListe As DataGridView
        Try
            ' Besides the two U11 boys' matches there are a girls' match (201), a U9 match (301)
            ' and an empty last line; the list must keep only 103 and 101.
            CFichierRencontre = Fichier("Calendrier", sEntête, "DM U11M;101;CLUB ALPHA;CLUB BETA;" & sDate & ";14:30;SALLE NORD;;;;;",
                                        "DM U11M;103;CLUB ALPHA;CLUB IOTA;01/12/2025;14:00;SALLE;;20;;18;", "DF U11F;201;CLUB A;CLUB E;" & sDate & ";16:00;SALLE;;;;;",
                                        "DM U9;301;CLUB A;CLUB B;" & sDate & ";10:00;SALLE;;;;;", String.Empty)
            ' U_Paramètres_MouseUpEnTête(False) stands for the click on the references header;
            ' Lance returns at once, and Dialogue then waits until the dialog's Load has run.
            Lance(vPrincipale, Sub() Appel(vPrincipale, "U_Paramètres_MouseUpEnTête", False))
            vDialogue = Dialogue(Of FSaisieParamètres)()
            vListe = Grille(Contrôle(Of UEcran)(vDialogue, "U_Liste"))
            ' The U11 boys' matches only, by date; the match still to play in wheat.
            Assert.Equal({"103", "101"}, vListe.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToArray)
            ' Row 0 is match 103, already played and uncoloured; row 1 is match 101.
            Assert.Equal({"0", "Wheat"}, {vListe.Rows(0).Cells(1).Style.BackColor.Name, vListe.Rows(1).Cells(1).Style.BackColor.Name})
            ' Row 1, column 4 is match 101; the click goes through UEcran.V_Grille_MouseUp like a
            ' real one.
            Clic(Contrôle(Of UEcran)(vDialogue, "U_Liste"), 1, 4)
            ' Valider closes the dialog; Fermée waits for it and flushes the main window's queue
            ' before the sheet is read.
            Exécute(vDialogue, Sub() Contrôle(Of Button)(vDialogue, "B_Valider").PerformClick())
            Fermée(vDialogue)
            ' The time "14:30" reaches the sheet split into hour "14" and minute "30"; the two
            ' clubs go to teams A and B in the file's order.
            Assert.Equal({"DM U11M", "14", "30", "SALLE NORD", "CLUB ALPHA", "CLUB BETA"},
                         {CFeuille.AParamètres.ADivision, CFeuille.AParamètres.AHeure, CFeuille.AParamètres.AMinute, CFeuille.AParamètres.ALieu,
                          CFeuille.AEquipes(EEquipe.A).AClub.AEntité, CFeuille.AEquipes(EEquipe.B).AClub.AEntité})

            ' A calendar with a wrong header lists nothing and writes the difference to Debugger.txt.
            CFichierRencontre = Fichier("Calendrier", sEntête.Replace("N° de match", "Match"), "DM U11M;102;C;D;" & sDate & ";14:30;S;;;;;")
            Lance(vPrincipale, Sub() Appel(vPrincipale, "U_Paramètres_MouseUpEnTête", False))
            vDialogue = Dialogue(Of FSaisieParamètres)()
            ' With the header not matching, the list stays empty.
            Assert.Equal(0, Grille(Contrôle(Of UEcran)(vDialogue, "U_Liste")).Rows.Count)
            ' Debugger.txt, in the working folder, holds the expected title and the one found on
            ' consecutive lines.
            Assert.Contains("N° de match" & SCRLF & "Match", File.ReadAllText(Path.Combine(Programme.Dossier, "Debugger.txt")))
            Ferme(vDialogue, DialogResult.Cancel)
            ' Cancelling leaves the match chosen earlier, so the number is still 101.
            Assert.Equal(101, CFeuille.AParamètres.ANuméro)
        Finally
            ' Fermer closes any dialog an assert left open, the newest first, so the next test
            ' finds only the main window; File.Delete does nothing for a file that is absent.
            Fermer()
            CFichierRencontre = Nothing
            File.Delete(Path.Combine(Programme.Dossier, "Calendrier.csv"))
            File.Delete(Path.Combine(Programme.Dossier, "Debugger.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub J7_les_clubs_sont_gardés_et_une_même_couleur_est_refusée()
        Dim vPrincipale As FPrincipale = Principale()
        ' Colour 0 for team B equals team A's, so both clubs share a colour.
        Références(vPrincipale, 102, 0)
        With CFeuille.AEquipes(EEquipe.B).AClub
            ' Club B keeps its entity, its number "13" and colour 0 even though the colour is
            ' refused.
            Assert.Equal({"CLUB B", "13", "0"}, {.AEntité, .AInformatique, CStr(.ACouleur)})
        End With
        Assert.Contains("- la couleur des équipes différente", Vérification(vPrincipale))
        ' Colour 5 differs from team A's 0, so the colour line leaves the check.
        Références(vPrincipale, 102, 5)
        Assert.DoesNotContain("couleur", Vérification(vPrincipale))
    End Sub

    <Fact>
    Public Sub J8_les_joueurs_viennent_de_la_liste_des_licenciés()
        Dim vPrincipale As FPrincipale = Principale()
        Dim vEquipe As UEquipe = Contrôle(Of UEquipe)(vPrincipale, "U_Equipe_B")
        Dim vFichier As Button = Contrôle(Of Button)(vEquipe, "B_Fichier")
        ' Three U11 licensees: two boys both wearing 4 and a girl wearing 7.
        Dim sLignes As New List(Of String) From {"Numéro;Nom;Prénom;Catégorie;Sexe;Surc.;Maillot", "BC1;ALPHA;A;U11;M;;4", "BC2;BRAVO;B;U11;M;;4", "BC3;DELTA;D;U11;F;;7"}
        For vIndex As Integer = 4 To 12
            ' vIndex 4 to 12 adds nine U10 boys named NOMD to NOML, wearing 8 to 16; with the two
            ' U11 boys that makes the 11 rows the source list must show.
            sLignes.Add("BC" & vIndex & ";NOM" & Chr(64 + vIndex) & ";P;U10;M;;" & (vIndex + 4))
        Next
        ' vClic runs B_Fichier_MouseUp synchronously on the window thread; it is first started
        ' through Lance because it opens a dialog, and later called directly when no dialog may
        ' open.
        Dim vClic = Sub() Exécute(vPrincipale, Sub() Appel(vEquipe, "B_Fichier_MouseUp", vFichier, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
        Try
            CFichierLicencié(EEquipe.B) = Fichier("Joueurs", sLignes.ToArray)
            Lance(vPrincipale, vClic)
            Dim vListe As FListeJoueurs = Dialogue(Of FListeJoueurs)()
            Dim vSource As UEcran = Contrôle(Of UEcran)(vListe, "U_Liste_Source"), vSélection As UEcran = Contrôle(Of UEcran)(vListe, "U_Liste_Sélecter")
            ' A boys' U11 match lists the boys; a click adds a player, ten at most.
            Assert.Equal(11, Grille(vSource).Rows.Count)
            ' Each click takes row 0 of the source, so eleven clicks try to move all eleven
            ' players.
            For vIndex As Integer = 1 To 11
                Clic(vSource, 0, 1)
            Next
            ' Ten players end in the selection and one stays in the source.
            Assert.Equal({10, 1}, {Grille(vSélection).Rows.Count, Grille(vSource).Rows.Count})
            ' A left click gives a player back, a right click edits him.
            Clic(vSélection, 9, 1)
            ' The left click on row 9 sent one player back, leaving nine.
            Assert.Equal(9, Grille(vSélection).Rows.Count)
            ' The right click on row 0 opens FSaisieLicencié; it is cancelled, which keeps the
            ' nine players.
            Clic(vSélection, 0, 1, True)
            Ferme(Dialogue(Of FSaisieLicencié)(), DialogResult.Cancel)
            Exécute(vListe, Sub() Contrôle(Of Button)(vListe, "B_Valider").PerformClick())
            ' Validating copies the nine players to the sheet; the count is polled because the
            ' copy follows the dialog's closing.
            Attendre(Function() CFeuille.ALicenciés.Count = 9)
            Dim vJoueurs As DataGridView = Grille(Contrôle(Of UEcran)(vEquipe, "U_Joueurs"))
            ' The first three rows show the two boys sharing jersey 4, then NOMD's 8.
            Assert.Equal({"4", "4", "8"}, {0, 1, 2}.Select(Function(i) CStr(vJoueurs.Rows(i).Cells(2).Value)).ToArray)
            ' Both rows with the repeated jersey 4 are OrangeRed, while the row with jersey 8
            ' stays "0".
            Assert.Equal({"OrangeRed", "OrangeRed", "0"}, {0, 1, 2}.Select(Function(i) vJoueurs.Rows(i).Cells(2).Style.BackColor.Name).ToArray)
            Assert.Equal("Fichier joueurs", vFichier.Text)

            ' A list with a wrong header opens nothing and says so on the button.
            CFichierLicencié(EEquipe.B) = Fichier("Joueurs", "Licence;Nom;Prénom;Catégorie;Sexe;Surc.;Maillot", "BC1;ALPHA;A;U11;M;;4")
            ' The first title is "Licence" instead of "Numéro", so no list may open and vClic can
            ' run synchronously.
            vClic()
            ' The button text and its Aqua background report the rejected file.
            Assert.Equal({"Fichier invalide", "Aqua"}, {vFichier.Text, vFichier.BackColor.Name})
        Finally
            ' The working files are removed, including the Debugger.txt the invalid header may
            ' have written.
            Fermer()
            File.Delete(Path.Combine(Programme.Dossier, "Joueurs.csv"))
            File.Delete(Path.Combine(Programme.Dossier, "Debugger.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub J9_un_joueur_saisi_à_la_main_est_contrôlé()
        Dim vPrincipale As FPrincipale = Principale()
        Dim vJoueurs As UEcran = Contrôle(Of UEcran)(Contrôle(Of UEquipe)(vPrincipale, "U_Equipe_A"), "U_Joueurs")
        ' MARTIN wearing 4 fills slot A1; the grid is redrawn so row 1 is the first empty slot.
        Licencié(ELicencié.JoueurA1, "MARTIN", 4)
        Exécute(vPrincipale, Sub() Appel(vPrincipale, "SP_Affichage_Joueurs"))
        Dim vSaisie As FSaisieLicencié = Nothing
        ' vTexte sets a UTexte through Set_Texte and is only used inside Exécute on the dialog.
        Dim vTexte = Sub(vNom As String, sTexte As String) Contrôle(Of UTexte)(vSaisie, vNom).Set_Texte = sTexte
        ' vValider runs SP_Positionnement first and then reads B_Valider.Enabled, both on the
        ' dialog thread.
        Dim vValider = Function() As Boolean
                           Dim bEtat As Boolean
                           Exécute(vSaisie, Sub()
                                                Appel(vSaisie, "SP_Positionnement")
                                                bEtat = Contrôle(Of Button)(vSaisie, "B_Valider").Enabled
                                            End Sub)
                           Return bEtat
                       End Function
        Try
            ' An empty slot: a jersey already worn is refused, a free one accepted, then the next slot opens.
            Clic(vJoueurs, 1, 1)
            vSaisie = Dialogue(Of FSaisieLicencié)()
            Exécute(vSaisie, Sub()
                                 ' Jersey 4 is already worn by MARTIN.
                                 vTexte("U_Nom", "NOUVEAU") : vTexte("U_Prénom", "JEAN") : vTexte("U_Licence", "BC9") : vTexte("U_Maillot", "4")
                             End Sub)
            Assert.False(vValider())
            ' Get_ColorText is False on the jersey field while its value is refused.
            Assert.False(Contrôle(Of UTexte)(vSaisie, "U_Maillot").Get_ColorText)
            ' Jersey 44 is free.
            Exécute(vSaisie, Sub() vTexte("U_Maillot", "44"))
            Assert.True(vValider())
            Exécute(vSaisie, Sub() Contrôle(Of Button)(vSaisie, "B_Valider").PerformClick())
            Dim vPremière As FSaisieLicencié = vSaisie
            ' The next dialog is told apart from the first by reference, because the first one may
            ' still be listed while it closes.
            Attendre(Function() Application.OpenForms.OfType(Of FSaisieLicencié).Any(Function(f) f IsNot vPremière AndAlso f.Visible))
            ' Last is the newest open FSaisieLicencié, the one for the next slot; it is cancelled.
            Ferme(Application.OpenForms.OfType(Of FSaisieLicencié).Last, DialogResult.Cancel)
            ' The new player lands in slot A2, the row that was clicked.
            Assert.Equal({"NOUVEAU", "44"}, {CFeuille.ALicenciés(ELicencié.JoueurA2).ANom, CStr(CFeuille.ALicenciés(ELicencié.JoueurA2).ANuméro)})

            ' The same person twice is refused; Supprimer, confirmed, removes the player.
            Clic(vJoueurs, 0, 1)
            vSaisie = Dialogue(Of FSaisieLicencié)()
            Exécute(vSaisie, Sub()
                                 ' The same name, first name and licence as the player just added,
                                 ' so the entry names a person already on the sheet.
                                 vTexte("U_Nom", "NOUVEAU") : vTexte("U_Prénom", "JEAN") : vTexte("U_Licence", "BC9")
                             End Sub)
            Assert.False(vValider())
            ' The name field is the one flagged for the repeated person.
            Assert.False(Contrôle(Of UTexte)(vSaisie, "U_Nom").Get_ColorText)
            Exécute(vSaisie, Sub()
                                 ' MARTIN's own values are typed back, the licence rebuilt as
                                 ' Licencié builds it, so the dialog stands for the existing
                                 ' player.
                                 vTexte("U_Nom", "MARTIN") : vTexte("U_Prénom", "P") : vTexte("U_Licence", "BC" & CInt(ELicencié.JoueurA1))
                                 Appel(vSaisie, "SP_Positionnement")
                                 ' Button 0 of B_Supprimer is pressed twice in the same call, the
                                 ' second press being the confirmation.
                                 Bouton(Contrôle(Of UButtons)(vSaisie, "B_Supprimer"), 0)
                                 Bouton(Contrôle(Of UButtons)(vSaisie, "B_Supprimer"), 0)
                             End Sub)
            ' Slot A1 is polled until the sheet no longer has it.
            Attendre(Function() Not CFeuille.ALicenciés.ContainsKey(ELicencié.JoueurA1))
        Finally
            Fermer()
        End Try
    End Sub

    <Fact>
    Public Sub J10_entraineur_et_officiels_choisis_dans_la_liste()
        Dim vPrincipale As FPrincipale = Principale()
        Dim vOfficiels As UEcran = Contrôle(Of UEcran)(vPrincipale, "U_Officiels")
        ' vChoix sets B_Majeurs, checks the list's row count, clicks the first row and validates.
        Dim vChoix = Sub(vListe As FListeOfficiels, bMajeurs As Boolean, iLignes As Integer)
                         Exécute(vListe, Sub() Contrôle(Of CheckBox)(vListe, "B_Majeurs").Checked = bMajeurs)
                         Assert.Equal(iLignes, Grille(Contrôle(Of UEcran)(vListe, "U_Liste")).Rows.Count)
                         Clic(Contrôle(Of UEcran)(vListe, "U_Liste"), 0, 1)
                         Exécute(vListe, Sub() Contrôle(Of Button)(vListe, "B_Valider").PerformClick())
                     End Sub
        Try
            ' Three licences ADULTE, MINEUR and BETA, stored in team A's licence-file slot.
            CFichierLicencié(EEquipe.A) = Fichier("Licences", "Numéro;Nom;Prénom;Groupement", "BC7;MINEUR;M;IDF1", "VT1;ADULTE;A;IDF2", "VT2;BETA;B;IDF3")
            ' A click on the coach's cell: adults only at first ("Majeurs").
            Clic(Contrôle(Of UEcran)(Contrôle(Of UEquipe)(vPrincipale, "U_Equipe_A"), "U_Entraineurs"), 0, 1)
            Dim vListe As FListeOfficiels = Dialogue(Of FListeOfficiels)()
            ' The coach's list opens with B_Majeurs already ticked.
            Assert.True(Contrôle(Of CheckBox)(vListe, "B_Majeurs").Checked)
            vChoix(vListe, True, 2)
            Attendre(Function() CFeuille.ALicenciés.ContainsKey(ELicencié.EntraineurA))
            ' The first of the two listed rows, ADULTE, becomes coach A.
            Assert.Equal("ADULTE", CFeuille.ALicenciés(ELicencié.EntraineurA).ANom)
            ' A click on the header fills the officials in turn; a right click on Quitter stops.
            Clic(vOfficiels, -1, 0)
            vListe = Dialogue(Of FListeOfficiels)()
            ' Before vChoix sets B_Majeurs this list shows two rows; once it is set, one.
            Assert.Equal(2, Grille(Contrôle(Of UEcran)(vListe, "U_Liste")).Rows.Count)
            vChoix(vListe, True, 1)
            Dim vPremière As FListeOfficiels = vListe
            ' Validating the first referee opens a new list for the next official, told apart from
            ' the first by reference.
            Attendre(Function() Application.OpenForms.OfType(Of FListeOfficiels).Any(Function(f) f IsNot vPremière AndAlso f.Visible))
            vListe = Application.OpenForms.OfType(Of FListeOfficiels).Last
            ' The right-button MouseUp on Quitter is invoked by hand with no sender.
            Exécute(vListe, Sub() Appel(vListe, "B_Quitter_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
            Fermée(vListe)
            ' Only the first referee was chosen; the second stays empty.
            Assert.Equal("BETA", CFeuille.ALicenciés(ELicencié.Arbitre_1).ANom)
            Assert.False(CFeuille.ALicenciés.ContainsKey(ELicencié.Arbitre_2))
            ' Column 0's header names the officials' file, and row 0 shows BETA's name with first
            ' name.
            Assert.Equal({"Fichier officiels", "BETA B"}, {Grille(vOfficiels).Columns(0).HeaderText, CStr(Grille(vOfficiels).Rows(0).Cells(1).Value)})
        Finally
            Fermer()
            File.Delete(Path.Combine(Programme.Dossier, "Licences.csv"))
        End Try
    End Sub

    <Fact>
    Public Sub J11_une_réserve_est_gardée_et_affichée()
        Dim vPrincipale As FPrincipale = Principale()
        Dim vAnomalies As UButtons = Contrôle(Of UButtons)(vPrincipale, "U_Anomalies")
        Try
            Références(vPrincipale, 105, 1)
            ' Bouton runs through Lance, because ButtonChanged opens the dialog.
            Lance(vPrincipale, Sub() Bouton(vAnomalies, EAnomalie.Réserves))
            Dim vAnomalie As FSaisieAnomalie = Dialogue(Of FSaisieAnomalie)()
            Dim vValider As Button = Contrôle(Of Button)(vAnomalie, "B_Valider")
            ' Valider starts disabled while the reason is empty.
            Assert.False(vValider.Enabled)
            Exécute(vAnomalie, Sub()
                                   Dim vMotif As UMotif = Contrôle(Of UMotif)(vAnomalie, "U_Motif")
                                   Contrôle(Of UTexte)(vMotif, "U_Texte").Set_Texte = "Réserve de A" & SCRLF & "sur le 7"
                                   ' PerformClick does nothing on a disabled button, so
                                   ' U_Texte_ChangeTexte is relayed first as typing would, letting
                                   ' Valider be enabled before the click.
                                   Appel(vMotif, "U_Texte_ChangeTexte")
                                   vValider.PerformClick()
                               End Sub)
            Fermée(vAnomalie)
            ' The two-line reason is stored with its SCRLF intact.
            Assert.Equal("Réserve de A" & SCRLF & "sur le 7", CFeuille.AAnomalie(EAnomalie.Réserves))
            ' The button text gains " en cours" after a line break and turns LightGreen.
            Assert.Equal({"Réserves" & SCRLF & " en cours", "LightGreen"}, {vAnomalies.Get_Bouton(EAnomalie.Réserves).Text, vAnomalies.Get_Bouton(EAnomalie.Réserves).BackColor.Name})
        Finally
            Fermer()
        End Try
    End Sub

    <Fact>
    Public Sub J12_un_forfait_dispense_l_équipe_du_contrôle_et_se_supprime()
        Dim vPrincipale As FPrincipale = Principale()
        Dim vAnomalies As UButtons = Contrôle(Of UButtons)(vPrincipale, "U_Anomalies")
        Try
            Références(vPrincipale, 105, 1)
            Lance(vPrincipale, Sub() Bouton(vAnomalies, EAnomalie.Forfait))
            Dim vForfait As FSaisieForfait = Dialogue(Of FSaisieForfait)()
            Exécute(vForfait, Sub()
                                  ' Two radio groups: the motif Refus and team A.
                                  Radio(Contrôle(Of URadios)(vForfait, "U_Motif"), EForfait.Refus)
                                  Radio(Contrôle(Of URadios)(vForfait, "U_Equipe"), EEquipe.A)
                                  Contrôle(Of Button)(vForfait, "B_Valider").PerformClick()
                              End Sub)
            ' The motif is polled until stored, up to Attendre's 30 s.
            Attendre(Function() CFeuille.AForfaitMotif = EForfait.Refus)
            Assert.Equal(EEquipe.A, CFeuille.AForfaitEquipe)
            Assert.Equal({"Forfait" & SCRLF & " en cours", "LightGreen"}, {vAnomalies.Get_Bouton(EAnomalie.Forfait).Text, vAnomalies.Get_Bouton(EAnomalie.Forfait).BackColor.Name})
            ' The forfeiting team is not checked before the match.
            Assert.DoesNotContain("de l'équipe A", Vérification(vPrincipale))

            ' Supprimer, confirmed, removes the forfeit.
            Lance(vPrincipale, Sub() Bouton(vAnomalies, EAnomalie.Forfait))
            vForfait = Dialogue(Of FSaisieForfait)()
            Exécute(vForfait, Sub()
                                  Bouton(Contrôle(Of UButtons)(vForfait, "B_Supprimer"), 0)
                                  Bouton(Contrôle(Of UButtons)(vForfait, "B_Supprimer"), 0)
                              End Sub)
            ' The second button 0 press confirms the first; the motif goes back to Sans.
            Attendre(Function() CFeuille.AForfaitMotif = EForfait.Sans)
            ' The button text returns to plain "Forfait".
            Assert.Equal("Forfait", vAnomalies.Get_Bouton(EAnomalie.Forfait).Text)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>A sheet that passes the pre-match check: references, 8 players and a coach a team, the officials.</summary>
    Private Shared Sub Feuille_complète(vPrincipale As FPrincipale, vNuméro As Integer)
        ' Colour 1 for team B keeps the two clubs apart.
        Références(vPrincipale, vNuméro, 1)
        For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
            ' Eight players per team, named JOUEUR plus team and index, wearing 4 to 11, in the
            ' order of CELicencié.ACodeJoueurs.
            For vIndex As Integer = 0 To 7
                Licencié(CELicencié.ACodeJoueurs(vEquipe)(vIndex), "JOUEUR" & vEquipe.ToString & vIndex, vIndex + 4)
            Next
            ' Only the first coach code of each team is filled.
            Licencié(CELicencié.ACodeEntraineurs(vEquipe)(0), "COACH" & vEquipe.ToString, 101)
        Next
        ' Every official code is filled with number 101; the empty result at 1193 shows numbers
        ' are checked for players only.
        For Each vCode As ELicencié In CELicencié.ACodeOfficiels
            Licencié(vCode, "OFFICIEL" & CInt(vCode), 101)
        Next
        ' The match files go to the working folder of the tests.
        CFeuille.AFichier.APath = Répertoire_Path
    End Sub

    <Fact>
    Public Sub J13_la_rencontre_ne_démarre_qu_avec_une_feuille_complète()
        ' The start button is tried first on the empty sheet, then on the complete one.
        Dim vPrincipale As FPrincipale = Principale()
        ' vRencontre goes through Lance, since the button opens a modal window.
        Dim vRencontre = Sub() Lance(vPrincipale, Sub() Contrôle(Of Button)(vPrincipale, "B_Rencontre").PerformClick())
        Dim sNom As String = "106_U11M_8S_" & Date.Today.AddDays(5).ToString("yyyy-MM-dd") & "_12_13"
        Try
            vRencontre()
            Dim vAvertissement As FAvertissement = Dialogue(Of FAvertissement)()
            ' The empty sheet lists every missing item, one per line after the opening sentence.
            Assert.Equal(String.Join(SCRLF, "Pour démarer la rencontre, vous devez définir :", "- les références de la rencontre",
                                     "- les références de l'équipe A", "- au moins 8 joueurs de l'équipe A", "- l'entraineur de l'équipe A",
                                     "- les références de l'équipe B", "- au moins 8 joueurs de l'équipe B", "- l'entraineur de l'équipe B",
                                     "- Le 1er Arbitre", "- Le marqueur", "- Le chronomètreur", "- Le délégué de club"),
                         Contrôle(Of TextBox)(vAvertissement, "L_Texte").Text)
            Ferme(vAvertissement, DialogResult.Cancel)

            ' Number 106 gives the folder and file names of sNom.
            Feuille_complète(vPrincipale, 106)
            vRencontre()
            ' Cancelling the live window closes it once it has opened.
            Ferme(Dialogue(Of FRencontre)(), DialogResult.Cancel)
            ' The live window saved the sheet on opening.
            Assert.True(File.Exists(Path.Combine(Programme.Dossier, sNom, "Sauvegarde_00_Mn_" & sNom & ".fem")))
        Finally
            Fermer()
            ' The match folder and the " Avant.fem" file next to it are removed so the working
            ' folder stays empty for later tests.
            If Directory.Exists(Path.Combine(Programme.Dossier, sNom)) Then Directory.Delete(Path.Combine(Programme.Dossier, sNom), True)
            File.Delete(Path.Combine(Programme.Dossier, sNom & " Avant.fem"))
        End Try
    End Sub

    <Fact>
    Public Sub Le_contrôle_d_avant_match_signale_numéros_et_groupements()
        Dim vPrincipale As FPrincipale = Principale()
        Feuille_complète(vPrincipale, 107)
        ' A complete sheet gives an empty check.
        Assert.Equal(String.Empty, Vérification(vPrincipale))
        ' The second referee may be missing; a number out of 0-100 and officials without groupement may not.
        CFeuille.ALicenciés.Remove(ELicencié.Arbitre_2)
        ' A player number of 101 is outside the range the check accepts.
        CFeuille.ALicenciés(ELicencié.JoueurB3).ANuméro = 101
        CFeuille.ALicenciés(ELicencié.Marqueur).AGroupement = String.Empty
        CFeuille.ALicenciés(ELicencié.Délégué_de_club).AGroupement = String.Empty
        ' The message groups the faults: one line for team B's numbers and one for both officials
        ' without groupement.
        Assert.Equal(String.Join(SCRLF, "Pour démarer la rencontre, vous devez définir :", "- les numéros des joueurs de l'équipe B", "- les groupements des officiels"),
                     Vérification(vPrincipale))
    End Sub

    ''' <summary>Opens a file through the dialog of "Ouvrir une rencontre" (a form of Mono's own), or cancels it.</summary>
    Private Shared Function Ouvrir(vPrincipale As FPrincipale, sFichier As String) As Button
        Dim vOuvrir As UButtons = Contrôle(Of UButtons)(vPrincipale, "U_Ouvrir")
        Lance(vPrincipale, Sub() Bouton(vOuvrir, 0))
        Dim vDialogue As Form = Nothing
        Attendre(Function()
                     ' The open-file dialog is the first visible form whose type comes from the
                     ' Windows Forms assembly itself rather than from the program.
                     vDialogue = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Assembly Is GetType(Form).Assembly AndAlso f.Visible)
                     Return vDialogue IsNot Nothing
                 End Function)
        ' Nothing stands for a cancelled dialog.
        If sFichier Is Nothing Then
            Ferme(vDialogue, DialogResult.Cancel)
        Else
            Exécute(vDialogue, Sub()
                                   ' The path goes into the first editable combo box (DropDown
                                   ' style), then the button captioned "Open" is clicked.
                                   vDialogue.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFichier
                                   vDialogue.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                               End Sub)
            Fermée(vDialogue)
        End If
        Dim vBouton As Button = CType(CType(Champ(Of Object)(vOuvrir, "AButton"), IList)(0), Button)
        ' Refresh runs on the window thread before the button's text and colour are read.
        Exécute(vPrincipale, Sub() vBouton.Refresh())
        Return vBouton
    End Function

    <Fact>
    Public Sub J14_une_rencontre_enregistrée_se_rouvre_entière()
        Dim vPrincipale As FPrincipale = Principale()
        Dim sNom As String = "108_U11M_8S_" & Date.Today.AddDays(5).ToString("yyyy-MM-dd") & "_12_13"
        ' The saved file lies in the match's own folder, named after the match.
        Dim sFichier As String = Path.Combine(Programme.Dossier, sNom, "Sauvegarde_00_Mn_" & sNom & ".fem")
        Dim sAncien As String = Path.Combine(Programme.Dossier, "Ancien.fem")
        Try
            ' The complete sheet is given format 14, a two-line reserve, a forfeit of team B, a
            ' four-point signature on coach A and two history entries before the match, then
            ' Sauvegarde_Fin writes it.
            Feuille_complète(vPrincipale, 108)
            With CFeuille
                .AFormat = New ClsFormat(14)
                .AAnomalie(EAnomalie.Réserves) = "Réserve" & SCRLF & "de A"
                .AForfaitEquipe = EEquipe.B : .AForfaitMotif = EForfait.Déplacée
                .ALicenciés(ELicencié.EntraineurA).ASignature = New ClsSignature From {New List(Of Point) From {New Point(10, 10), New Point(20, 15), New Point(30, 25), New Point(40, 30)}}
                .AListeHistoriques(EPériode.Avant).Add(EEvèmement.Période, EEquipe.A, 0, "Avant")
                .AListeHistoriques(EPériode.Avant).Add(EEvèmement.EnJeu, EEquipe.A, ELicencié.JoueurA2, CStr(CInt(EEnJeu.Avant)))
                .Sauvegarde_Fin()
            End With
            ' The signature's text form is kept to compare after reloading.
            Dim sSignature As String = CFeuille.ALicenciés(ELicencié.EntraineurA).ASignature.Texte
            Assert.StartsWith("FEM", File.ReadAllText(sFichier))
            ' The major version number written after the Paramètre= marker is replaced by 3, so
            ' the copy reads as a file of another version.
            File.WriteAllText(sAncien, File.ReadAllText(Path.Combine(Programme.Dossier, sNom & " Avant.fem")).Replace("Paramètre=U911¹" & ElvaNor.My.Application.Info.Version.Major, "Paramètre=U911¹3"))

            ' A cancelled dialog and a file of an older version leave the empty sheet.
            Principale()
            ' Cancelling the dialog shows "Ouverture annuler" on an Aqua button.
            Dim vBouton As Button = Ouvrir(vPrincipale, Nothing)
            Assert.Equal({"Ouverture annuler", "Aqua"}, {vBouton.Text, vBouton.BackColor.Name})
            vBouton = Ouvrir(vPrincipale, sAncien)
            ' The file of another version is refused in red, and the sheet stays empty.
            Assert.Equal({"Ouverture version", "Red"}, {vBouton.Text, vBouton.BackColor.Name})
            Assert.Equal(0, CFeuille.ALicenciés.Count)

            ' The real save is opened; the button gets its caption back.
            vBouton = Ouvrir(vPrincipale, sFichier)
            Assert.Equal("Ouvrir une rencontre", vBouton.Text)
            With CFeuille
                ' The format, the number and team B's colour come back as saved.
                Assert.Equal({14, 108, 1}, {.AFormat.Data, .AParamètres.ANuméro, .AEquipes(EEquipe.B).AClub.ACouleur})
                ' JoueurA2 holds JOUEURA1 because it is index 1 of the team's player codes in
                ' Feuille_complète.
                Assert.Equal({"CLUB A", "JOUEURA1", "Réserve" & SCRLF & "de A", sSignature},
                             {.AEquipes(EEquipe.A).AClub.AEntité, .ALicenciés(ELicencié.JoueurA2).ANom, .AAnomalie(EAnomalie.Réserves), .ALicenciés(ELicencié.EntraineurA).ASignature.Texte})
                ' 23 licensees are the 18 players and coaches plus the officials; slot A2's
                ' first-period state comes back as EEnJeu.Avant.
                Assert.Equal({23, CInt(EForfait.Déplacée), CInt(EEnJeu.Avant)}, {.ALicenciés.Count, CInt(.AForfaitMotif), CInt(.ALicenciés(ELicencié.JoueurA2).APériode(EPériode.Période1).AEnjeu)})
                ' The U9 match gets its name back.
                Assert.Equal(sNom.Replace("U11M_8S", "U9_8P"), .AFichier.AFile)
            End With
            ' The controls show the sheet again.
            Assert.Equal(1, Contrôle(Of UCombo)(Contrôle(Of UCatégories)(vPrincipale, "U_Formats"), "U_Sexe").Count)
            ' Row 0 of team A's grid shows player 0 as name and first name.
            Assert.Equal("JOUEURA0 P", CStr(Grille(Contrôle(Of UEcran)(Contrôle(Of UEquipe)(vPrincipale, "U_Equipe_A"), "U_Joueurs")).Rows(0).Cells(1).Value))
            ' The forfeit button shows the forfeit in progress again.
            Assert.Equal("Forfait" & SCRLF & " en cours", Contrôle(Of UButtons)(vPrincipale, "U_Anomalies").Get_Bouton(EAnomalie.Forfait).Text)
        Finally
            Fermer()
            ' Both the U11 folder and the U9 one are cleaned, along with each " Avant.fem" file.
            For Each sDossier As String In {sNom, sNom.Replace("U11M_8S", "U9_8P")}
                If Directory.Exists(Path.Combine(Programme.Dossier, sDossier)) Then Directory.Delete(Path.Combine(Programme.Dossier, sDossier), True)
                File.Delete(Path.Combine(Programme.Dossier, sDossier & " Avant.fem"))
            Next
            ' The copy of another version is removed last.
            File.Delete(sAncien)
        End Try
    End Sub

End Class
