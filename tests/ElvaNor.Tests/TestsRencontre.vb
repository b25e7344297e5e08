''' <summary>
''' J15-J25: the live match window FRencontre, opened as B_Rencontre does on a complete sheet, and
''' driven through its own handlers.
''' </summary>
Public Class TestsRencontre

    ' Cell tags of the player and coach grids (FRencontre.ELAffEquipes).
    Private Const CEnJeu As Integer = 1, CFaute As Integer = 2, CPoint1 As Integer = 3, CPoint2 As Integer = 4, CSignature As Integer = 5, CLancers As Integer = 6
    ' Format bits (ClsFormat.Data): U9 = 2, Points = 4, 8 periods = 8.
    Private Const CU11_6 As Integer = 0, CU11_8 As Integer = 8, CU9_8P As Integer = 14

    ''' <summary>Eight players and a coach a team, the officials, a match name; then FRencontre.</summary>
    Private Shared Function Rencontre(vFormat As Integer, vNom As String) As FRencontre
        Programme.Principale()
        CFeuille = New ClsFeuille(New ClsFormat(vFormat))
        With CFeuille
            For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
                .AEquipes(vEquipe).AClub = New ClsClub("CLUB " & vEquipe.ToString, CStr(vEquipe + 1), 13 * vEquipe)
                For vIndex As Integer = 0 To 7
                    Licencié(CELicencié.ACodeJoueurs(vEquipe)(vIndex), vIndex + 4)
                Next
                Licencié(CELicencié.ACodeEntraineurs(vEquipe)(0), 101)
            Next
            For Each vCode As ELicencié In CELicencié.ACodeOfficiels
                Licencié(vCode, 101).AGroupement = "GPT"
            Next
            ' The match files go to the tests' working folder.
            .AFichier.APath = Programme.Dossier
            .AFichier.APostPath = vNom
            .AFichier.AFile = vNom
        End With
        Return Ouvre()
    End Function

    ''' <summary>FRencontre opened on the current sheet, as B_Rencontre opens it.</summary>
    Private Shared Function Ouvre() As FRencontre
        Lance(Programme.Principale(), Sub()
                                          Dim vForm As New FRencontre
                                          vForm.ShowDialog()
                                          vForm.Dispose()
                                      End Sub)
        Return Dialogue(Of FRencontre)()
    End Function

    Private Shared Function Licencié(vCode As ELicencié, vNuméro As Integer) As ClsLicencié
        Dim vLicencié As New ClsLicencié(vCode) With {.ANom = "NOM" & CInt(vCode), .APrénom = "PRENOM", .ALicence = "BC" & CInt(vCode), .ANuméro = vNuméro}
        vLicencié.ANomPrénom = vLicencié.ANom & " P."
        CFeuille.ALicenciés(vCode) = vLicencié
        Return vLicencié
    End Function

    Private Shared Function Joueur(vEquipe As EEquipe, vIndex As Integer) As ClsLicencié
        Return CFeuille.ALicenciés(CELicencié.ACodeJoueurs(vEquipe)(vIndex))
    End Function

    Private Shared Function Coach(vEquipe As EEquipe) As ClsLicencié
        Return CFeuille.ALicenciés(CELicencié.ACodeEntraineurs(vEquipe)(0))
    End Function

    ''' <summary>A designer control or any WithEvents field of a window.</summary>
    Private Shared Function Ctl(Of T)(vObjet As Object, vNom As String) As T
        Return Champ(Of T)(vObjet, "_" & vNom)
    End Function

    ''' <summary>A click on a cell of a player or coach grid, as UEcran raises it.</summary>
    Private Shared Sub Clic(vRencontre As FRencontre, vLicencié As ClsLicencié, vTag As Integer, Optional vDroit As Boolean = False)
        Exécute(vRencontre, Sub() Appel(vRencontre, "U_CellClickLocation", Nothing, vDroit, vLicencié, vTag))
    End Sub

    Private Shared Function Souris(Optional vDroit As Boolean = False) As MouseEventArgs
        Return New MouseEventArgs(If(vDroit, MouseButtons.Right, MouseButtons.Left), 1, 0, 0, 0)
    End Function

    ''' <summary>B_Début clicked, for the steps that open no dialog.</summary>
    Private Shared Sub Bouton(vRencontre As FRencontre, Optional vDroit As Boolean = False)
        Exécute(vRencontre, Sub() Appel(vRencontre, "B_Début_MouseUp", Nothing, Souris(vDroit)))
    End Sub

    Private Shared Function Texte(vRencontre As FRencontre) As String
        Return Ctl(Of Button)(vRencontre, "B_Début").Text
    End Function

    ''' <summary>Players vPremier to vPremier + 3 of both teams start the current period.</summary>
    Private Shared Sub Partants(vRencontre As FRencontre, vPremier As Integer)
        For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
            For vIndex As Integer = vPremier To vPremier + 3
                Clic(vRencontre, Joueur(vEquipe, vIndex Mod 8), CEnJeu)
            Next
        Next
    End Sub

    Private Shared Function Trait() As List(Of Point)
        Return New List(Of Point) From {New Point(5, 5), New Point(20, 15), New Point(40, 5)}
    End Function

    ''' <summary>Starters and the coaches' signatures, then period 1 starts.</summary>
    Private Shared Sub Coup_d_envoi(vRencontre As FRencontre)
        Coach(EEquipe.A).ASignature = New ClsSignature From {Trait()}
        Coach(EEquipe.B).ASignature = New ClsSignature From {Trait()}
        Partants(vRencontre, 0)
        Bouton(vRencontre)
    End Sub

    ''' <summary>The clock is set to 0 and the period closed; the next one gets its starters.</summary>
    Private Shared Sub Période_suivante(vRencontre As FRencontre, vPremier As Integer)
        Exécute(vRencontre, Sub() CFeuille.ACompteur = 0)
        Bouton(vRencontre)
        Partants(vRencontre, vPremier)
    End Sub

    ''' <summary>J15: saves on opening and at each period change, named by period; a save reopens.</summary>
    <Fact>
    Public Sub La_rencontre_est_sauvegardée_à_chaque_période_et_se_rouvre()
        Const CNom As String = "15_Sauvegarde"
        Dim vDossier As String = Path.Combine(Programme.Dossier, CNom)
        If Directory.Exists(vDossier) Then Directory.Delete(vDossier, True)
        Dim vRencontre As FRencontre = Rencontre(CU11_8, CNom)
        Try
            Assert.True(File.Exists(Path.Combine(vDossier, "Sauvegarde_00_Mn_" & CNom & ".fem")))
            Coup_d_envoi(vRencontre)
            Clic(vRencontre, Joueur(EEquipe.A, 0), CPoint2)
            Période_suivante(vRencontre, 4)
            Assert.True(File.Exists(Path.Combine(vDossier, "Sauvegarde_04_Mn_" & CNom & ".fem")))
        Finally
            Fermer()
        End Try
        ' Reopened as "Ouvrir une rencontre" does, on the sheet CFeuille.
        Dim vFichier As New ClsFichier(Programme.Dossier, "Sauvegarde_04_Mn_" & CNom, "fem") With {.APostPath = CNom}
        vFichier.Lecture(Text.Encoding.UTF8)
        vFichier.ATexte = SPC_Décodage(vFichier.ATexte)
        CFeuille = New ClsFeuille(New ClsFormat(0))
        CFeuille.Décodages(vFichier)
        Assert.Equal(EPériode.Période1, CFeuille.APériodes)
        Assert.Equal(2, Joueur(EEquipe.A, 0).APériode(EPériode.Période1).APoint)
        Assert.Equal(EEnJeu.Avant, Joueur(EEquipe.B, 3).APériode(EPériode.Période1).AEnjeu)
        Assert.Equal(1, Coach(EEquipe.A).ASignature.Count)
        ' Once the match is over the save becomes the score sheet.
        CFeuille.AFichier = New ClsFichier(Programme.Dossier, CNom, "fem") With {.APostPath = CNom}
        CFeuille.APériodes = EPériode.Après
        CFeuille.Sauvegarde_Fin()
        Assert.True(File.Exists(Path.Combine(vDossier, "Feuille_de_Marque_" & CNom & ".fem")))
    End Sub

    ''' <summary>J16: match line, club titles in jersey colours, period label, side swap, return.</summary>
    <Fact>
    Public Sub La_fenêtre_montre_la_rencontre_et_échange_les_côtés()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "16_Fenêtre")
        Try
            Dim vTitreA As Label = Ctl(Of Label)(vRencontre, "L_Club_A")
            Assert.StartsWith("U11M - Division", Ctl(Of UTexte)(vRencontre, "U_Rencontre").Get_Texte)
            Assert.Equal("CLUB A", vTitreA.Text)
            Assert.Equal(Color.FromKnownColor(KnownColor.FloralWhite), vTitreA.BackColor)
            Assert.Equal(Color.FromKnownColor(KnownColor.DodgerBlue), Ctl(Of Label)(vRencontre, "L_Club_B").BackColor)
            Assert.Equal("Avant match", Ctl(Of Label)(vRencontre, "L_Période").Text)
            ' Grids and titles of A and B swap places, and swap back.
            Dim vCôtés As Func(Of Integer()) = Function() {Ctl(Of UEcran)(vRencontre, "U_Equipe_A").Left, Ctl(Of UEcran)(vRencontre, "U_Equipe_B").Left, vTitreA.Left, Ctl(Of Label)(vRencontre, "L_Club_B").Left}
            Dim vAvant As Integer() = Nothing, vAprès As Integer() = Nothing, vRetour As Integer() = Nothing, vFlèche As String = Nothing
            Exécute(vRencontre, Sub()
                                    vAvant = vCôtés()
                                    Appel(vRencontre, "L_Inversion_AB_Click", Nothing, EventArgs.Empty)
                                    vAprès = vCôtés()
                                    vFlèche = Ctl(Of Label)(vRencontre, "L_Inversion_B").Text
                                    Appel(vRencontre, "L_Inversion_AB_Click", Nothing, EventArgs.Empty)
                                    vRetour = vCôtés()
                                End Sub)
            Assert.Equal(New Integer() {vAvant(1), vAvant(0), vAvant(3), vAvant(2)}, vAprès)
            Assert.Equal(">", vFlèche)
            Assert.Equal(vAvant, vRetour)
            ' "Paramètres avant match" closes the window.
            Exécute(vRencontre, Sub() Appel(vRencontre, "B_Retour_Click", Nothing, EventArgs.Empty))
            Fermée(vRencontre)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J17: a fifth starter is forbidden; the match starts with four starters and both signatures.</summary>
    <Fact>
    Public Sub Le_départ_attend_quatre_partants_et_les_signatures()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "17_Départ")
        Try
            For vIndex As Integer = 0 To 4
                Clic(vRencontre, Joueur(EEquipe.A, vIndex), CEnJeu)
            Next
            Assert.Equal(KnownColor.Chocolate, Joueur(EEquipe.A, 4).APériode(EPériode.Période1).AEnjeuColor)
            Assert.Equal(0, CFeuille.ADébutEnjeu And EDébut.EquipeA)
            Assert.StartsWith("Veuillez mettre en jeu les 4 joueurs par équipes", Texte(vRencontre))
            Clic(vRencontre, Joueur(EEquipe.A, 4), CEnJeu)
            For vIndex As Integer = 0 To 3
                Clic(vRencontre, Joueur(EEquipe.B, vIndex), CEnJeu)
            Next
            Assert.Equal(CInt(EDébut.Equipe_AB), CFeuille.ADébutEnjeu)
            Assert.Equal("Veuillez faire signer les entraineurs", Texte(vRencontre))
            Bouton(vRencontre)
            Assert.Equal(EPériode.Avant, CFeuille.APériodes)
            Coach(EEquipe.A).ASignature = New ClsSignature From {Trait()}
            Coach(EEquipe.B).ASignature = New ClsSignature From {Trait()}
            Clic(vRencontre, Joueur(EEquipe.A, 0), 0)
            Assert.Equal("Démarrer la période", Texte(vRencontre))
            Bouton(vRencontre)
            Assert.Equal(EPériode.Période1, CFeuille.APériodes)
            Assert.Equal(EPhase.Pendant, CFeuille.APhase)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J17: no three periods in a row; who has not played is imposed.</summary>
    <Fact>
    Public Sub La_rotation_interdit_trois_périodes_de_suite()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "17_Rotation")
        Try
            Coup_d_envoi(vRencontre)
            Période_suivante(vRencontre, 0)
            Bouton(vRencontre)
            Période_suivante(vRencontre, 0)
            Dim vCouleurs As Func(Of Integer, KnownColor) = Function(i) Joueur(EEquipe.A, i).APériode(EPériode.Période3).AEnjeuColor
            Assert.Equal(KnownColor.OrangeRed, vCouleurs(0))
            Assert.Equal(KnownColor.Yellow, vCouleurs(7))
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J18: the head coach signs in the box of his row; the signature is drawn and saved.</summary>
    <Fact>
    Public Sub L_entraineur_signe_dans_la_case_de_sa_ligne()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "18_Signature")
        Try
            Dim vCoach As ClsLicencié = Coach(EEquipe.A)
            ' The painter sets the box offset.
            Attendre(Function() vCoach.ASignature.ALimite > 0)
            Dim vClic As Func(Of Integer, Action) = Function(x) Sub() Appel(vRencontre, "U_CellClickLocation", New DataGridViewCellMouseEventArgs(0, 0, x, 5, Souris()), False, vCoach, CSignature)
            Exécute(vRencontre, vClic(5))
            Assert.Null(Application.OpenForms.OfType(Of FSaisieSignature).FirstOrDefault)
            Lance(vRencontre, vClic(vCoach.ASignature.ALimite + 5))
            Dim vSaisie As FSaisieSignature = Dialogue(Of FSaisieSignature)()
            Dim vPad As USignature = Ctl(Of USignature)(vSaisie, "U_Signature")
            Dim vImage As PictureBox = Ctl(Of PictureBox)(vPad, "V_Image")
            Exécute(vSaisie, Sub()
                                 For Each vPoint As Point In Trait()
                                     Appel(vPad, If(vPoint.X = 5, "V_Image_MouseDown", "V_Image_MouseMove"), vImage, New MouseEventArgs(MouseButtons.Left, 1, vPoint.X, vPoint.Y, 0))
                                 Next
                                 Appel(vPad, "V_Image_MouseUp", vImage, New MouseEventArgs(MouseButtons.Left, 1, 40, 5, 0))
                                 Ctl(Of Button)(vSaisie, "B_Valider").PerformClick()
                             End Sub)
            Attendre(Function() vCoach.ASignature.Count = 1)
            Assert.Equal(3, vCoach.ASignature(0).Count)
            Attendre(Function() (CFeuille.ADébutEnjeu And EDébut.EntraineurA) <> 0)
            Assert.Same(vCoach.ASignature, Champ(Of ClsSignature())(vRencontre, "ASignature")(EEquipe.A))
            Assert.NotEmpty(vCoach.ASignature.Texte)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J19: U9 8 periods Points: half-time free throws, back to them, next period.</summary>
    <Fact>
    Public Sub La_mi_temps_des_lancers_francs_en_U9_8_périodes()
        Dim vRencontre As FRencontre = Rencontre(CU9_8P, "19_Lancers")
        Try
            Coup_d_envoi(vRencontre)
            For vPériode As Integer = 2 To 4
                Période_suivante(vRencontre, vPériode * 4)
                Bouton(vRencontre)
            Next
            Exécute(vRencontre, Sub()
                                    CFeuille.ACompteur = 0
                                    Appel(vRencontre, "SP_Affichage_Début")
                                End Sub)
            Assert.Equal("Fin de la période - Mi-temps - Lancers francs", Texte(vRencontre))
            Bouton(vRencontre)
            Assert.Equal(EPériode.MiTemps, CFeuille.APériodes)
            Assert.Equal(EPhase.Pendant, CFeuille.APhase)
            Assert.Equal("Fin des lancers francs ?", Texte(vRencontre))
            Clic(vRencontre, Joueur(EEquipe.A, 2), CLancers)
            Assert.Equal(1, CFeuille.AEquipes(EEquipe.A).AScores(EPériode.MiTemps).APoint)
            Assert.Equal("0", Ctl(Of Label)(vRencontre, "L_Points_A").Text)
            Bouton(vRencontre)
            Assert.Equal(EPériode.Période5, CFeuille.APériodes)
            Bouton(vRencontre, True)
            Assert.Equal(EPériode.MiTemps, CFeuille.APériodes)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J20: the clock runs down, is adjusted by +/- and Space, and shows m:ss or s:t.</summary>
    <Fact>
    Public Sub Le_chronomètre_décompte_s_ajuste_et_s_affiche()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "20_Chrono")
        Try
            Coup_d_envoi(vRencontre)
            Dim vTempo As Object = Champ(Of Object)(vRencontre, "ATempo")
            ' The last stamp is put back vDixièmes tenths, as if that much time had run.
            Dim vÉcoulé As Action(Of Integer) = Sub(vDixièmes) vTempo.GetType.GetField("AValeur", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(vTempo, Date.Now.Ticks \ 1000000 - vDixièmes)
            Dim vTexte As Func(Of String) = Function() Champ(Of String)(Champ(Of Object)(vRencontre, "ATemps"), "ATexte")
            Assert.Equal("4:00", vTexte())
            ' The Space key as Windows reports it (ModTables.WM_ESPACE) starts the clock.
            Exécute(vRencontre, Sub()
                                    Appel(vRencontre, "ProcessCmdKey", Message.Create(IntPtr.Zero, &H100, New IntPtr(&H20), WM_ESPACE), Keys.Space)
                                    vÉcoulé(50)
                                    Appel(vRencontre, "U_Commande_Tick")
                                End Sub)
            Assert.InRange(CFeuille.ACompteur, 2349, 2350)
            Assert.Matches("^3:5[45]$", vTexte())
            ' A held button moves it by 0.5 s a tick, and the release resumes the countdown.
            Exécute(vRencontre, Sub()
                                    Appel(vRencontre, "SP_PlusMoins_Down", 1)
                                    Appel(vRencontre, "U_Commande_Tick")
                                    Appel(vRencontre, "SP_PlusMoins_Up")
                                End Sub)
            Assert.InRange(CFeuille.ACompteur, 2354, 2355)
            Assert.Equal(1, CInt(Champ(Of Object)(vTempo, "ATime")))
            Exécute(vRencontre, Sub()
                                    CFeuille.ACompteur = 455
                                    Appel(vRencontre, "SP_Affichage_Temps")
                                End Sub)
            Assert.Equal("45:5", vTexte())
            ' Running past zero stops at 0:0.
            Exécute(vRencontre, Sub()
                                    CFeuille.ACompteur = 3
                                    vÉcoulé(5)
                                    Appel(vRencontre, "U_Commande_Tick")
                                End Sub)
            Assert.Equal(0, CFeuille.ACompteur)
            Assert.Equal(0, CInt(Champ(Of Object)(vTempo, "ATime")))
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J21: ±1/±2 per player, removal by the other button, team score per period.</summary>
    <Fact>
    Public Sub Les_points_vont_au_joueur_à_la_période_et_à_l_équipe()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "21_Points")
        Try
            Coup_d_envoi(vRencontre)
            Clic(vRencontre, Joueur(EEquipe.A, 0), CPoint2)
            Clic(vRencontre, Joueur(EEquipe.A, 1), CPoint1)
            Clic(vRencontre, Joueur(EEquipe.A, 1), CPoint1)
            Clic(vRencontre, Joueur(EEquipe.A, 1), CPoint1, True)
            Clic(vRencontre, Joueur(EEquipe.A, 0), CPoint1, True)
            Assert.Equal(2, Joueur(EEquipe.A, 0).APériode(EPériode.Période1).APoint)
            Assert.Equal(1, Joueur(EEquipe.A, 1).APériode(EPériode.Période1).APoint)
            Assert.Equal(3, CFeuille.AEquipes(EEquipe.A).AScores(EPériode.Période1).APoint)
            Période_suivante(vRencontre, 4)
            Bouton(vRencontre)
            Clic(vRencontre, Joueur(EEquipe.A, 4), CPoint2)
            Assert.Equal(2, CFeuille.AEquipes(EEquipe.A).AScores(EPériode.Période2).APoint)
            Assert.Equal(3, CFeuille.AEquipes(EEquipe.A).AScores(EPériode.Période1).APoint)
            Assert.Equal("5", Ctl(Of Label)(vRencontre, "L_Points_A").Text)
            Assert.Equal("0", Ctl(Of Label)(vRencontre, "L_Points_B").Text)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J22: a foul through FSaisieFaute, the limits that refuse one, the warning, disqualification.</summary>
    <Fact>
    Public Sub Les_fautes_et_leurs_limites()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "22_Fautes")
        Try
            Coup_d_envoi(vRencontre)
            Dim vSaisie As Func(Of ClsLicencié, FSaisieFaute) = Function(vLicencié)
                                                                      Lance(vRencontre, Sub() Appel(vRencontre, "U_CellClickLocation", Nothing, False, vLicencié, CFaute))
                                                                      Return Dialogue(Of FSaisieFaute)()
                                                                  End Function
            Dim vFaute As FSaisieFaute = vSaisie(Joueur(EEquipe.A, 0))
            Exécute(vFaute, Sub() Ctl(Of Button)(vFaute, "B_Valider").PerformClick())
            Fermée(vFaute)
            Assert.Equal(EFaute.Personnelle, Joueur(EEquipe.A, 0).APériode(EPériode.Période1)(0).AFTypeFaute)
            ' A recorded foul clicked in the grid: Modifier waits for a change of type or penalty.
            vFaute = vSaisie(Joueur(EEquipe.A, 0))
            Dim vModifier As Button = Ctl(Of Button)(vFaute, "B_Modifier")
            Exécute(vFaute, Sub() Appel(vFaute, "U_Fautes_CellClick", False, Nothing, Joueur(EEquipe.A, 0).APériode(EPériode.Période1)(0)))
            Assert.True(vModifier.Visible AndAlso Not vModifier.Enabled)
            Exécute(vFaute, Sub()
                                Dim vRéparation As URadios = Ctl(Of URadios)(vFaute, "U_Réparation")
                                Dim vRadio As RadioButton = vRéparation.Controls.OfType(Of RadioButton).First(Function(r) ERéparation.LF_2.Equals(r.Tag))
                                vRadio.Checked = True
                                ' A resize rebuilds the buttons: tags and the choice stay.
                                vRéparation.Width += 10
                                Appel(vRéparation, "RadioButtonChanged", vRadio, Souris())
                            End Sub)
            Assert.True(vModifier.Enabled)
            Exécute(vFaute, Sub() vModifier.PerformClick())
            Fermée(vFaute)
            Assert.Equal(ERéparation.LF_2, Joueur(EEquipe.A, 0).APériode(EPériode.Période1)(0).AFRéparation)
            ' Two U or T fouls refuse a new one.
            For vIndex As Integer = 1 To 2
                Joueur(EEquipe.A, 1).APériode(EPériode.Période1).Add(New ClsFaute(EPériode.Période1, EFaute.Antisportive, ERéparation.LF_2))
            Next
            vFaute = vSaisie(Joueur(EEquipe.A, 1))
            Assert.False(Ctl(Of Button)(vFaute, "B_Valider").Enabled)
            Ferme(vFaute, DialogResult.Cancel)
            Attendre(Function() Joueur(EEquipe.A, 1).ADisqualifié)
            ' A foul on a player not in play asks for confirmation; Cancel adds nothing.
            vFaute = vSaisie(Joueur(EEquipe.A, 6))
            Assert.False(Ctl(Of Button)(vFaute, "B_Valider").Enabled)
            Exécute(vFaute, Sub()
                                Ctl(Of URadios)(vFaute, "U_Faute_Joueur").Set_Enum = EFaute.Disqualifiante_Joueur
                                Appel(vFaute, "U_ChangeTexte")
                            End Sub)
            Lance(vFaute, Sub() Ctl(Of Button)(vFaute, "B_Valider").PerformClick())
            Dim vAvertissement As FAvertissement = Dialogue(Of FAvertissement)()
            Assert.Contains("Confirmez-vous la faute disqualifiante", Ctl(Of TextBox)(vAvertissement, "L_Texte").Text)
            Ferme(vAvertissement, DialogResult.Cancel)
            Ferme(vFaute, DialogResult.Cancel)
            Assert.Empty(Joueur(EEquipe.A, 6).APériode(EPériode.Période1))
            ' Five fouls disqualify; team fouls stop at 5.
            For vIndex As Integer = 1 To 4
                Joueur(EEquipe.A, 0).APériode(EPériode.Période1).Add(New ClsFaute(EPériode.Période1, EFaute.Personnelle, ERéparation.LF_Aucun))
            Next
            Clic(vRencontre, Joueur(EEquipe.A, 0), 0)
            Assert.True(Joueur(EEquipe.A, 0).ADisqualifié)
            Assert.Equal(5, CFeuille.AEquipes(EEquipe.A).AScores(EPériode.Période1).AFaute)
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J23: a time-out records the minute of its period (U11 4 min, U9 3 min), a second click clears it, one per half (8 periods: 1-4 and 5-8).</summary>
    <Fact>
    Public Sub Un_temps_mort_par_groupe_de_périodes()
        For Each vU9 As Boolean In {False, True}
            Dim vRencontre As FRencontre = Rencontre(If(vU9, CU9_8P, CU11_8), "23_TempsMort" & vU9.ToString)
            Try
                Coup_d_envoi(vRencontre)
                Dim vScores As ClsListeScore = CFeuille.AEquipes(EEquipe.A).AScores
                Dim vClic As Action = Sub() Appel(vRencontre, "U_Score_A_CellClick", False, EEquipe.A, vScores(CFeuille.APériodes))
                ' 2:30 left: the 2nd minute of a U11 period, the 1st of a U9 one.
                Exécute(vRencontre, Sub() CFeuille.ACompteur = 1500)
                Exécute(vRencontre, vClic)
                Exécute(vRencontre, vClic)
                Assert.Equal(0, vScores(EPériode.Période1).ATempsMort)
                Exécute(vRencontre, vClic)
                Assert.Equal(If(vU9, 2, 3), vScores(EPériode.Période1).ATempsMort)
                Dim vGrille As DataGridView = Ctl(Of DataGridView)(Ctl(Of UEcran)(vRencontre, "U_Score_A"), "V_Grille")
                Assert.Equal(If(vU9, "1 '", "2 '"), vGrille.Rows(2).Cells(2).Value)
                Période_suivante(vRencontre, 4)
                Bouton(vRencontre)
                Assert.Null(vGrille.Rows(2).Cells(3).Tag)
                Dim vGrilleB As DataGridView = Ctl(Of DataGridView)(Ctl(Of UEcran)(vRencontre, "U_Score_B"), "V_Grille")
                Assert.NotNull(vGrilleB.Rows(2).Cells(3).Tag)
                If vU9 Then Continue For
                ' 8 periods: one a half, periods 1-4 and 5-8 (column 6 stands between them).
                Période_suivante(vRencontre, 0)
                Bouton(vRencontre)
                Période_suivante(vRencontre, 4)
                Bouton(vRencontre)
                Assert.Null(vGrille.Rows(2).Cells(5).Tag)
                Exécute(vRencontre, Sub() Appel(vRencontre, "U_Score_A_CellClick", False, EEquipe.B, CFeuille.AEquipes(EEquipe.B).AScores(EPériode.Période4)))
                Période_suivante(vRencontre, 0)
                Bouton(vRencontre)
                Assert.NotNull(vGrille.Rows(2).Cells(7).Tag)
                Assert.NotNull(vGrilleB.Rows(2).Cells(7).Tag)
            Finally
                Fermer()
            End Try
        Next
    End Sub

    ''' <summary>J24: the arrow lit is the side clicked, before and after a side swap.</summary>
    <Fact>
    Public Sub La_flèche_allumée_est_celle_du_côté_cliqué()
        Dim vRencontre As FRencontre = Rencontre(CU11_8, "24_Possession")
        Try
            Dim vPossession As UPossession = Ctl(Of UPossession)(vRencontre, "U_Possession")
            Dim vClic As Func(Of Integer, Action) = Function(x) Sub() Appel(vPossession, "Me_MouseClick", Nothing, New MouseEventArgs(MouseButtons.Left, 1, x, 10, 0))
            ' The lit arrow is APoint(AEquipes(0)): 0 the left one, 1 the right one.
            Dim vAllumée As Func(Of EEquipe) = Function() Champ(Of EEquipe())(vPossession, "AEquipes")(0)
            Exécute(vRencontre, vClic(10))
            Assert.Equal(EEquipe.A, vAllumée())
            Exécute(vRencontre, vClic(300))
            Assert.Equal(EEquipe.B, vAllumée())
            Assert.Equal(New EEquipe() {EEquipe.B, EEquipe.A}, CFeuille.APossession)
            ' After a swap the arrow follows its team, and the sheet keeps the team, not the side.
            Dim vInverse As Action = Sub() Appel(vRencontre, "L_Inversion_AB_Click", Nothing, EventArgs.Empty)
            Exécute(vRencontre, vInverse)
            Assert.Equal(EEquipe.A, vAllumée())
            Assert.Equal(New EEquipe() {EEquipe.B, EEquipe.A}, CFeuille.APossession)
            Exécute(vRencontre, vClic(300))
            Assert.Equal(EEquipe.B, vAllumée())
            Assert.Equal(New EEquipe() {EEquipe.A, EEquipe.B}, CFeuille.APossession)
            ' The Left arrow key as Windows reports it (ModTables.WM_KEYLEFT): team B, on the left.
            Exécute(vRencontre, Sub() Appel(vRencontre, "ProcessCmdKey", Message.Create(IntPtr.Zero, &H100, New IntPtr(&H25), WM_KEYLEFT), Keys.Left))
            Assert.Equal(EEquipe.A, vAllumée())
            Exécute(vRencontre, vInverse)
            Assert.Equal(EEquipe.B, vAllumée())
            ' Left while swapped and reopened, the window shows team B's arrow, on the right.
            Exécute(vRencontre, vInverse)
            Exécute(vRencontre, Sub() Appel(vRencontre, "B_Retour_Click", Nothing, EventArgs.Empty))
            Fermée(vRencontre)
            vPossession = Ctl(Of UPossession)(Ouvre(), "U_Possession")
            Assert.Equal(EEquipe.B, vAllumée())
        Finally
            Fermer()
        End Try
    End Sub

    ''' <summary>J25: a licence missing, then the foul reports, then the officials' signatures; the sheet freezes.</summary>
    <Fact>
    Public Sub La_fin_contrôle_les_licences_les_rapports_et_les_signatures()
        Dim vRencontre As FRencontre = Rencontre(CU11_6, "25_Fin")
        Try
            Coup_d_envoi(vRencontre)
            Dim vJoueur As ClsLicencié = Joueur(EEquipe.A, 2)
            vJoueur.APériode(EPériode.Période1).Add(New ClsFaute(EPériode.Période1, EFaute.Antisportive, ERéparation.LF_2))
            vJoueur.ALicence = String.Empty
            Dim vBagarre As ClsLicencié = Joueur(EEquipe.B, 0)
            vBagarre.APériode(EPériode.Période1).Add(New ClsFaute(EPériode.Période1, EFaute.Bagarre_Joueur, ERéparation.LF_2))
            Exécute(vRencontre, Sub()
                                    CFeuille.APériodes = EPériode.Période6
                                    CFeuille.ACompteur = 0
                                End Sub)
            Lance(vRencontre, Sub() Appel(vRencontre, "B_Début_MouseUp", Nothing, Souris()))
            Dim vAvertissement As FAvertissement = Dialogue(Of FAvertissement)()
            Assert.Contains("- Le joueur de l'équipe A numéro 6", Ctl(Of TextBox)(vAvertissement, "L_Texte").Text)
            Ferme(vAvertissement, DialogResult.Cancel)
            Attendre(Function() CFeuille.APériodes = EPériode.Période6 AndAlso vRencontre.Enabled)
            vJoueur.ALicence = "BC1"
            ' The report list waits for a motive; FSaisieRapport takes it from UMotif.
            Lance(vRencontre, Sub() Appel(vRencontre, "B_Début_MouseUp", Nothing, Souris()))
            Dim vListe As FListeRapport = Dialogue(Of FListeRapport)()
            Assert.False(Ctl(Of Button)(vListe, "B_Valider").Enabled)
            ' One line a foul to report: the antisportive one and the fight.
            Dim vLignes As List(Of UFaute) = Ctl(Of Panel)(vListe, "P_Labels").Controls.OfType(Of UFaute).ToList
            Assert.Equal(2, vLignes.Count)
            For Each vLigne As UFaute In vLignes
                Lance(vListe, Sub() Appel(vLigne, "V_Click", Nothing, EventArgs.Empty))
                Dim vRapport As FSaisieRapport = Dialogue(Of FSaisieRapport)()
                Dim vTexte As TextBox = Ctl(Of TextBox)(Ctl(Of UTexte)(Ctl(Of UMotif)(vRapport, "U_Motif"), "U_Texte"), "V_Texte")
                ' UTexte takes only typing into a focused box, and X11 reports the focus later.
                Exécute(vRapport, Sub() vTexte.Focus())
                Attendre(Function() vTexte.Focused)
                Exécute(vRapport, Sub() vTexte.Text = "Geste dangereux")
                Assert.True(Ctl(Of Button)(vRapport, "B_Valider").Enabled)
                Exécute(vRapport, Sub() Ctl(Of Button)(vRapport, "B_Valider").PerformClick())
                Fermée(vRapport)
            Next
            Attendre(Function() vJoueur.APériode(EPériode.Période1)(0).AFMotif = "Geste dangereux" AndAlso vBagarre.APériode(EPériode.Période1)(0).AFMotif = "Geste dangereux")
            Lance(vListe, Sub() Ctl(Of Button)(vListe, "B_Valider").PerformClick())
            Dim vSignatures As FSaisieSignatureFin = Dialogue(Of FSaisieSignatureFin)()
            Assert.False(Ctl(Of Button)(vSignatures, "B_Valider").Enabled)
            Exécute(vSignatures, Sub()
                                     For Each vNom As String In {"U_Marqueur", "U_Chronométreur", "U_Arbitre2", "U_Arbitre1"}
                                         Ctl(Of USignature)(vSignatures, vNom).Valeur = New ClsSignature From {Trait()}
                                     Next
                                     Appel(vSignatures, "SP_Positionnement")
                                     Ctl(Of Button)(vSignatures, "B_Valider").PerformClick()
                                 End Sub)
            Attendre(Function() CFeuille.APériodes = EPériode.Après)
            ' The rest of the click (the window frozen) runs before this call.
            Exécute(vRencontre, Sub() Application.DoEvents())
            Assert.Equal(1, CFeuille.ALicenciés(ELicencié.Arbitre_1).ASignature.Count)
            Assert.False(Ctl(Of UEcran)(vRencontre, "U_Equipe_A").Enabled)
            Assert.Equal("Edition de la feuille de match", Texte(vRencontre))
            Assert.Contains("Geste dangereux", CFeuille.AListeHistoriques(EPériode.Après).Last.AComplément)
        Finally
            Fermer()
        End Try
    End Sub

End Class
