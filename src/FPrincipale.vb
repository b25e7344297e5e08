' Runs the program's main window: it first shows only the title and waiting labels, runs start-up
' work on a background worker, then builds the screen where the match parameters, both teams'
' players and coaches, and the officials are entered before a match starts. Every handler reads
' and writes the shared sheet CFeuille, then calls the SP_Affichage_* routines and
' SP_Positionnement to redraw the grids and recompute the save file name and enabled states.
' Licenciés come either from entry dialogs or from csv files picked through SP_Fichier_Licenciés,
' which keeps one file per team in CFichierLicencié. Closing picks a save or close code and runs
' it on the same worker, whose completion aborts the dialog, while ADimension handles sizing,
' background and the SP_SizeChanged callback.
Imports System.ComponentModel

Friend Class FPrincipale
    ''' <summary>
    ''' Replaces the base ShowDialog so the form is shown through ClsFormTaille, which gets the
    ''' background, the Normal size format and SP_SizeChanged as its resize callback. When the
    ''' result is Cancel, the closing code from SP_Fermeture is run here on the calling thread, 1
    ''' through SPP_Terminate and 2 through SPP_Fermeture, the same mapping the worker uses. The
    ''' dialog result is returned as it came back in every case.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        ' ADimension is created before the form is shown because Me_Load and most handlers call
        ' it.
        ADimension = New ClsFormTaille(Me)

        Dim vDialogResult As DialogResult = ADimension.ShowDialog _
                                            (Me, V_Fond, Nothing, Nothing,
                                             ModBounds.EFormatSize.Normal,
                                             New ClsFormTaille.DelegateChanged(AddressOf SP_SizeChanged))
        If vDialogResult = DialogResult.Cancel Then
            If SP_Fermeture() = 1 Then
                ' DoEvents lets pending paint messages run so the waiting text and hidden controls
                ' set by SP_Fermeture appear before the blocking save or close call starts.
                Application.DoEvents()
                SPP_Terminate(Me)
            Else
                Application.DoEvents()
                SPP_Fermeture(Me)
            End If
        End If
        Return vDialogResult
    End Function
    ''' <summary>
    ''' Double-clicking the form background, a logo, the title, a footer label or either command
    ''' panel re-centres the window through ADimension.
    ''' </summary>
    Private Sub Me_Centrée(sender As Object, e As EventArgs) Handles Me.DoubleClick, V_Logo_Minibasket.DoubleClick,
            V_Logo_JALMELIA.DoubleClick, V_Logo_FFBB.DoubleClick, L_Pied1.DoubleClick, L_Pied2.DoubleClick, L_Titre.DoubleClick,
            P_Commande2.DoubleClick, V_Logo_Esprit.DoubleClick, P_Commande1.DoubleClick
        ADimension.Bound_Centrée()
    End Sub
    ''' <summary>
    ''' Ajuste la position vertical et horizontal
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Sizes the form first, then sets the captions; the editing controls stay hidden and
        ' nothing else is built until the worker started below has finished.
        ADimension.Bound_Feuille()
        Text = CTitreComité & CCVersion

        L_Titre.Text = CTitreComité
        L_Pied1.Text = CTitreComité
        ' The committee address keeps its line breaks as "¹", which are turned into SCRLF so the
        ' second footer label shows it on several lines.
        L_Pied2.Text = CAdresseComité.Replace("¹", SCRLF)
        ' On the dark grey background the waiting labels are yellow; SP_Fermeture applies the same
        ' rule, with red for the other backgrounds.
        If CFond = EFond.GrisFoncé Then
            V_Attente1.ForeColor = Color.Yellow
            V_Attente2.ForeColor = Color.Yellow
        End If
        SP_Visible(False)

        ' The worker starts with argument 0, so DoWork runs SPP_Initialisation off the UI thread
        ' and RunWorkerCompleted then builds the screen on the UI thread, where controls may be
        ' touched.
        WBackground = New BackgroundWorker
        With WBackground
            .WorkerReportsProgress = False
            .WorkerSupportsCancellation = False
            .RunWorkerAsync(0)
        End With
    End Sub
    ''' <summary>
    ''' One worker serves both start-up (argument 0) and closing (1 or 2); the quit handler checks
    ''' IsBusy before reusing it, since a BackgroundWorker cannot run twice at once.
    ''' </summary>
    Private WithEvents WBackground As BackgroundWorker
    Private Sub WBackground_DoWork(sender As Object, e As DoWorkEventArgs) Handles WBackground.DoWork
        Select Case CInt(e.Argument)
            Case 0 : SPP_Initialisation()
            Case 1 : SPP_Terminate(Me)
            Case 2 : SPP_Fermeture(Me)
        End Select
        ' The argument is echoed as the result so the completion handler knows which job has
        ' finished.
        e.Result = e.Argument
    End Sub
    Private Sub WBackground_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles WBackground.RunWorkerCompleted
        Select Case CInt(e.Result)
            ' The order matters: SP_Initialisation fills AEquipes, which SP_Feuille_Initialisation
            ' and the display routines index, and SP_ToolTip creates AToolTip before SP_Active
            ' sets its Active flag.
            Case 0
                SP_Initialisation()
                SP_Feuille_Initialisation()

                SP_Affichage_Anomalies()
                SP_Affichage_Joueurs()
                SP_Affichage_Entraineurs()
                SP_Affichage_Officiels()
                SP_Positionnement()
                SP_ToolTip()
                SP_Active()
                SP_Visible(True)
                ' From here on U_Commande_FondCheck is allowed to repaint, and ADimension is told
                ' the screen is complete.
                AFlag = True
                ADimension.SetFlag()
                U_Paramètres.Focus()
            ' After a save or close job, setting DialogResult to Abort ends the modal dialog, and
            ' ShowDialog returns Abort rather than Cancel, so the closing code does not run a
            ' second time.
            Case 1, 2
                DialogResult = DialogResult.Abort
        End Select
    End Sub
    ''' <summary>
    ''' The two team controls, indexed by EEquipe, so every loop over {EEquipe.A, EEquipe.B} reaches
    ''' the matching control; Nothing until SP_Initialisation runs.
    ''' </summary>
    Private AEquipes As UEquipe()
    ''' <summary>
    ''' False until the first screen build has completed in RunWorkerCompleted.
    ''' </summary>
    Private AFlag As Boolean
    Private ADimension As ClsFormTaille

#Region "Evènement"

#Region "Feuille principale"
    ''' <summary>
    ''' Active les bulles d'aide 
    ''' </summary>
    Private Sub U_Commande_BullesCheck(vChecked As Boolean) Handles U_Commande.BullesCheck
        ' CToolTip is the shared switch that SP_ToolTip and SP_Active read, so the new state
        ' reaches every control.
        CToolTip = vChecked
        SP_Active()
    End Sub
    ''' <summary>
    ''' Change la couleur de fond 
    ''' </summary>
    Private Sub U_Commande_FondCheck(vChecked As Boolean) Handles U_Commande.FondCheck
        ' Ignored before AFlag is set, because SP_Couleur_Fond indexes AEquipes, which is still
        ' Nothing until the start-up build has run.
        If AFlag Then
            ' Layout is suspended while all the colours change, and ResumeLayout(False) resumes it
            ' without forcing an immediate layout pass.
            SuspendLayout()
            SP_Couleur_Fond(vChecked)
            ResumeLayout(False)
        End If
    End Sub
    ''' <summary>
    ''' Affiche les formulaires de visalisation
    ''' </summary>
    Private Sub U_Commande_MouseUp(vMouseButtons As Boolean, vOrigine As EOrigine) Handles U_Commande.MouseUp
        ' Builds a fresh format for a view: category and style follow which mouse button was used,
        ' sex is False, and the period and blank flags are True, so the view does not depend on
        ' the current sheet.
        Dim vFormat As New ClsFormat(0) With {
                        .ACatégorie = vMouseButtons,
                        .ASexe = False,
                        .AStyle = vMouseButtons,
                        .ANbPériode = True,
                        .AVierge = True}
        ' The Feuille origin shows a new sheet built from that format; Réglement shows the rules
        ' form with it; any other origin opens nothing but still refreshes below.
        Select Case vOrigine
            Case EOrigine.Feuille
                Dim FFeuille As New FFeuille
                FFeuille.ShowDialog(New ClsFeuille(vFormat), EOrigine.Principale, vFormat)
                FFeuille.Dispose()
            Case EOrigine.Réglement
                Dim FRéglement As New FRéglement
                FRéglement.ShowDialog(EOrigine.Principale, vFormat)
                FRéglement.Dispose()
        End Select
        ' Refreshes the anomaly buttons and tooltip state after the view closes.
        SP_Affichage_Anomalies()
        SP_Active()
    End Sub
    ''' <summary>
    ''' Affiche le formulaire Feuille de controle
    ''' </summary>
    Private Sub B_Feuille_MouseUp(sender As Object, e As MouseEventArgs) Handles B_Feuille.MouseUp
        ' Only the left and right buttons open the sheet; other buttons are ignored.
        Select Case e.Button
            Case MouseButtons.Left,
                 MouseButtons.Right
                With CFeuille
                    Dim FFeuille = New FFeuille
                    ' Shows the live sheet CFeuille with its own format, unlike the U_Commande
                    ' view, which builds a blank sheet.
                    FFeuille.ShowDialog(CFeuille, EOrigine.Principale, CFeuille.AFormat)
                    FFeuille.Dispose()
                End With
                SP_Active()
        End Select
    End Sub
    ''' <summary>
    ''' Affiche le formulaire des saisies d'anomalies
    ''' </summary>
    Private Sub U_Anomalies_MouseUp(vMouseButtons As Boolean, vTagRow As Object) Handles U_Anomalies.MouseUp
        With CFeuille
            ' The row tag carries the anomaly value; a forfeit has its own entry dialog, while
            ' every other kind shares FSaisieAnomalie, which is told the kind.
            Dim vEAnomalie As EAnomalie = CInt(vTagRow)
            If vEAnomalie = EAnomalie.Forfait Then
                Dim FSaisieForfait As New FSaisieForfait
                FSaisieForfait.ShowDialog(CFeuille)
                FSaisieForfait.Dispose()
            Else
                Dim FSaisieAnomalie As New FSaisieAnomalie
                FSaisieAnomalie.ShowDialog(CFeuille, vEAnomalie)
                FSaisieAnomalie.Dispose()
            End If
            ' Redraws the buttons so a newly entered or cleared anomaly shows or loses its "en
            ' cours" mark.
            SP_Affichage_Anomalies()
        End With
    End Sub

    Private Sub B_Rencontre_Click(sender As Object, e As EventArgs) Handles B_Rencontre.Click
        Dim vErreur As String
        ' SP_Vérification returns an empty string when nothing is missing, otherwise the full
        ' message list joined with line breaks.
        vErreur = SP_Vérification()
        If String.IsNullOrEmpty(vErreur) Then
            Dim FRencontre As New FRencontre
            ' After the match form closes, tooltips, enabled states, the file name and the anomaly
            ' labels are refreshed, since the match may have changed the sheet's period.
            FRencontre.ShowDialog()
            FRencontre.Dispose()
            SP_Active()
            SP_Positionnement()
            SP_Affichage_Anomalies()
        Else
            Dim FAvertissement As New FAvertissement
            ' The missing items are shown in a warning form with left-aligned text and the match
            ' does not start.
            FAvertissement.ShowDialog(False, vErreur, HorizontalAlignment.Left)
            FAvertissement.Dispose()
        End If
        ' Called on both paths; it only locks the setup controls once the sheet is in its finished
        ' state.
        SP_Fin_Rencontre()
    End Sub
    ''' <summary>
    ''' Ouvre une rencontre sur le même PC
    ''' </summary>
    Private Sub U_Ouvrir_Click(vMouseButtons As Boolean, vTagRow As Object) Handles U_Ouvrir.MouseUp
        Dim vFeuille As ClsFeuille = CFeuille
        ' Opens a file choice in the documents folder for the "fem" extension; its ACodeF holds
        ' the outcome of the choice.
        Dim vFichier As New ClsFichier(Me, Répertoire_Document, String.Empty, "fem")
        ' Read only after an OK dialog, since a read resets a cancelled, locked or absent code.
        Dim vParamètres As String = String.Empty
        If vFichier.ACodeF = EFichierCode.OK Then vParamètres = vFichier.Lecture_Ligne("Administration", "Paramètre", String.Empty)
        ' After a successful read, the parameter line is split on "¹" into two items; the code
        ' stays OK only when the first trimmed item is "U911" and the second is at least 4,
        ' otherwise it becomes Version. For example, "U911¹5" gives OK and "U911¹3" gives Version.
        If vFichier.ACodeF = 0 Then
            Dim vTable As New ClsTable(vParamètres, "¹", 2, String.Empty, String.Empty)
            vFichier.ACodeF = If(vTable.ItemTrim(0) = "U911" AndAlso vTable.ItemInt(1) >= 4, EFichierCode.OK, EFichierCode.Version)
            vTable = Nothing
        End If

        Dim vKnBackButton As KnownColor
        Dim vTexteBack As String
        Select Case vFichier.ACodeF
            Case EFichierCode.OK
                ' Decodes the file into the current sheet, then loads its parameters and clubs
                ' into the controls.
                vFeuille.Décodages(vFichier)
                ' The format is pushed into U_Formats and read back, so the sheet keeps the format
                ' exactly as the control returns it; the same round trip is used in
                ' SP_Feuille_Initialisation and the parameter dialog.
                U_Formats.Set_Format = vFeuille.AFormat
                vFeuille.AFormat = U_Formats.Get_Format
                U_Paramètres.Set_texte = vFeuille.AParamètres
                Dim vEquipes As EEquipe
                For Each vEquipes In {EEquipe.A, EEquipe.B}
                    AEquipes(vEquipes).Set_Club = vFeuille.AEquipes(vEquipes).AClub
                Next
                SP_Affichage_Anomalies()
                SP_Affichage_Joueurs()
                SP_Affichage_Entraineurs()
                SP_Affichage_Officiels()
                SP_Positionnement()
                ' An opened match may already be over, in which case SP_Fin_Rencontre locks the
                ' setup controls.
                SP_Fin_Rencontre()

                vTexteBack = "Ouvrir une rencontre"
                vKnBackButton = CKnBackButton
            ' Each failure outcome gets its own label and colour on the Open button: Aqua for
            ' inaccessible, cancelled or invalid files, Red for a version mismatch, OrangeRed for
            ' anything else.
            Case EFichierCode.Ouvert
                vTexteBack = "Fichier non accessible"
                vKnBackButton = KnownColor.Aqua
            Case EFichierCode.Cancel
                vTexteBack = "Ouverture annuler"
                vKnBackButton = KnownColor.Aqua
            Case EFichierCode.Absent
                vTexteBack = "Ouverture invalide"
                vKnBackButton = KnownColor.Aqua
            Case EFichierCode.Version
                vTexteBack = "Ouverture version"
                vKnBackButton = KnownColor.Red
            Case Else
                vTexteBack = "Ouverture erreur"
                vKnBackButton = KnownColor.OrangeRed
        End Select
        U_Ouvrir.Texte_BackColor(vTexteBack, vKnBackButton)
    End Sub
    Private Sub U_Quitter_MouseUpTempo(vMouseButtons As Boolean, vTagRow As Object) Handles U_Quitter.MouseUp
        ' The closing code is passed to the worker: 1 runs SPP_Terminate and 2 runs SPP_Fermeture.
        ' A click while the worker is still running is ignored.
        If WBackground.IsBusy Then Exit Sub
        ' SP_Fermeture also records the end in ADimension and switches to the waiting display
        ' before the worker starts the slow part.
        Dim vCodeFermeture As Integer = SP_Fermeture()
        WBackground.RunWorkerAsync(vCodeFermeture)
    End Sub
#End Region

#Region "Paramétres de la feuille"
    ''' <summary>
    ''' Any text change in a team control or the format control copies the format and both clubs
    ''' into CFeuille, so the sheet always matches what is on screen.
    ''' </summary>
    Private Sub U_ChangeTexte() Handles U_Equipe_A.ChangeTexte, U_Equipe_B.ChangeTexte, U_Formats.ChangeTexte
        With CFeuille
            .AFormat = U_Formats.Get_Format
            Dim vEquipe As EEquipe
            For Each vEquipe In {EEquipe.A, EEquipe.B}
                .AEquipes(vEquipe).AClub = AEquipes(vEquipe).Get_Club
            Next
            ' Players are redrawn because their name colouring depends on the format's category
            ' and sex flags.
            SP_Affichage_Joueurs()
            SP_Positionnement()
        End With
    End Sub
    Private Sub U_Paramètres_ChangeTexte(vParamètres As ClsParamètres) Handles U_Paramètres.ChangeTexte
        ' Storing the parameters and then running SP_Positionnement recomputes the save file name,
        ' which is built from the match number and date.
        CFeuille.AParamètres = vParamètres
        SP_Positionnement()
    End Sub
    Private Sub U_Paramètres_MouseUpEnTête(vMouseButtons As Boolean) Handles U_Paramètres.MouseUpEnTête, U_Equipe_A.MouseUpEnTête, U_Equipe_B.MouseUpEnTête
        With CFeuille
            ' The dialog edits a new format built from the sheet's data, so a cancelled dialog
            ' leaves the sheet's own format untouched.
            Dim vFormat As New ClsFormat(.AFormat.Data)
            Dim vParamètres As ClsParamètres = .AParamètres
            Dim vClubs As ClsClub() = New ClsClub() {.AEquipes(EEquipe.A).AClub, .AEquipes(EEquipe.B).AClub}

            Dim FSaisieParamètres As New FSaisieParamètres()
            Dim vDialogResult As DialogResult
            vDialogResult = FSaisieParamètres.ShowDialog(vMouseButtons, vFormat, vParamètres, vClubs)
            FSaisieParamètres.Dispose()
            Select Case vDialogResult
                ' On OK the format goes through the U_Formats round trip, then the format, the
                ' parameters and both clubs are written to the sheet and shown in the controls.
                Case DialogResult.OK
                    Dim vEquipes As EEquipe
                    U_Formats.Set_Format = vFormat
                    vFormat = U_Formats.Get_Format
                    .AFormat = vFormat
                    .AParamètres = vParamètres
                    U_Paramètres.Set_texte = vParamètres
                    For Each vEquipes In {EEquipe.A, EEquipe.B}
                        .AEquipes(vEquipes).AClub = vClubs(vEquipes)
                        AEquipes(vEquipes).Set_Club = vClubs(vEquipes)
                    Next
                Case DialogResult.Cancel
            End Select
            ' Redrawn after both OK and Cancel.
            SP_Affichage_Joueurs()
            SP_Positionnement()
        End With
    End Sub
#End Region

#Region "Liste de licenciés"
    ''' <summary>
    ''' Edits a player, coach or official from its grid row; right-button clicks are ignored. After
    ''' a blank entry is filled, the dialog opens again on the next free code of the same function,
    ''' so several people can be entered in a row until a code stays unused, all codes are taken, or
    ''' the dialog is closed.
    ''' </summary>
    Private Sub U_Equipes_CellMouseUp(vMouseButtons As Boolean, vFonction As EFonctions, vLicencié As ClsLicencié) Handles U_Equipe_A.CellMouseUp, U_Equipe_B.CellMouseUp
        If Not vMouseButtons Then
            Dim vStart As Boolean = True

            With CFeuille
                Dim vClsLicencié As ClsLicencié = vLicencié
                Dim vLicenciés As ClsListeLicenciés = .ALicenciés
                Dim vEquipe As EEquipe = vClsLicencié.ACodeL.AEquipe
                Dim vPrénom As String

                vPrénom = String.Empty

                ' Any result other than Yes, OK, Abort or Cancel leaves vStart unchanged, so the
                ' dialog opens again on the same entry.
                Do While vStart
                    Dim FSaisieLicencié As New FSaisieLicencié
                    Dim vDialogResult As DialogResult
                    Dim vTable As ClsTable = Nothing
                    ' The dialog hands back the entered fields in vTable: name, first name, full
                    ' name, licence, number (as an integer) and grouping, at positions 0 to 5.
                    vDialogResult = FSaisieLicencié.ShowDialog(vClsLicencié, True, vTable)
                    FSaisieLicencié.Dispose()
                    Select Case vDialogResult
                        Case DialogResult.Yes,
                             DialogResult.OK
                            ' vStart is computed from the fields before they are overwritten: True
                            ' only when name, first name, licence and grouping were all empty,
                            ' meaning a new entry is being added.
                            vStart = String.IsNullOrEmpty(vClsLicencié.ANom & vClsLicencié.APrénom & vClsLicencié.ALicence & vClsLicencié.AGroupement)
                            ' The entry is taken out under its code, updated from the table, and
                            ' stored again under the same code.
                            vLicenciés.Remove(vClsLicencié.ACodeL.Data)
                            vClsLicencié.ANom = vTable.ItemTrim(0)
                            vClsLicencié.APrénom = vTable.ItemTrim(1)
                            vClsLicencié.ANomPrénom = vTable.ItemTrim(2)
                            vClsLicencié.ALicence = vTable.ItemTrim(3)
                            vClsLicencié.ANuméro = vTable.ItemInt(4)
                            vClsLicencié.AGroupement = vTable.ItemTrim(5)
                            vLicenciés(vClsLicencié.ACodeL.Data) = vClsLicencié

                            ' For a new entry, the codes of the same function are searched for a
                            ' free one, starting just after the current code and wrapping round.
                            If vStart Then
                                Dim vCodeLicenciés As List(Of ELicencié)
                                Select Case vFonction
                                    Case EFonctions.Joueur : vCodeLicenciés = CELicencié.ACodeJoueurs(vEquipe)
                                    Case EFonctions.Entraineur : vCodeLicenciés = CELicencié.ACodeEntraineurs(vEquipe)
                                    Case Else : vCodeLicenciés = CELicencié.ACodeOfficiels
                                End Select
                                Dim vIndex As Integer
                                Dim vCount As Integer
                                Dim vCode As ELicencié

                                ' With 4 codes and the current one at index 3, the search tries
                                ' indexes 0, 1, 2 and 3; the current code is already stored, so it
                                ' never counts as free. When no code is free, vStart ends False
                                ' and the loop stops.
                                vIndex = vCodeLicenciés.IndexOf(vClsLicencié.ACodeL.Data)
                                For vCount = 0 To vCodeLicenciés.Count - 1
                                    vIndex = If(vIndex >= vCodeLicenciés.Count - 1, 0, vIndex + 1)
                                    vCode = vCodeLicenciés(vIndex)
                                    ' TryGetValue returns True for a taken code, so vStart becomes
                                    ' True only for a free code, which then gets a new blank
                                    ' licencié for the next pass.
                                    vStart = Not vLicenciés.TryGetValue(vCode, vClsLicencié)
                                    If vStart Then
                                        vClsLicencié = New ClsLicencié(vCode)
                                        Exit For
                                    End If
                                Next
                            End If
                        ' Abort deletes the entry from the sheet and ends editing; Cancel just
                        ' ends it.
                        Case DialogResult.Abort
                            vLicenciés.Remove(vClsLicencié.ACodeL.Data)
                            vStart = False
                        Case DialogResult.Cancel
                            vStart = False
                    End Select
                    ' The grid of the edited function is redrawn after every pass, so each entry
                    ' shows before the next dialog opens.
                    Select Case vFonction
                        Case EFonctions.Joueur : SP_Affichage_Joueurs()
                        Case EFonctions.Entraineur : SP_Affichage_Entraineurs()
                        Case EFonctions.Officiel : SP_Affichage_Officiels()
                    End Select
                Loop
                SP_Positionnement()
            End With
        End If
    End Sub
    Private Sub U_Officiels_CellMouseUp(vMouseButtons As Boolean, vTagRow As Object) Handles U_Officiels.CellMouseUp
        ' Officials share the team edit routine; the row tag is the licencié shown on that row.
        U_Equipes_CellMouseUp(vMouseButtons, EFonctions.Officiel, CType(vTagRow, ClsLicencié))
    End Sub

    Private Sub U_Equipe_Fichier(vMouseButtons As Boolean, vEquipe As EEquipe) Handles U_Equipe_A.Fichier, U_Equipe_B.Fichier
        ' Builds the code of the team's first player slot, and SP_Fichier_Licenciés reads the team
        ' and the player function back from it.
        Dim vClsCodeLicencié As New ClsCodeLicencié(0, vEquipe, EFonctions.Joueur)
        Dim vF As EFichierCode
        Dim vTexteBack As String
        Dim vKnBackButton As KnownColor
        vF = SP_Fichier_Licenciés(vMouseButtons, vClsCodeLicencié.Data)
        ' The team's file button shows the outcome: the normal label and colour on OK, Aqua for an
        ' open, invalid or cancelled file, and OrangeRed otherwise.
        Select Case vF
            Case EFichierCode.OK : vTexteBack = "Fichier joueurs" : vKnBackButton = CKnBackButton
            Case EFichierCode.Ouvert : vTexteBack = "Fichier ouvert" : vKnBackButton = KnownColor.Aqua
            Case EFichierCode.Absent : vTexteBack = "Fichier invalide" : vKnBackButton = KnownColor.Aqua
            Case EFichierCode.Cancel : vTexteBack = "Fichier annuler" : vKnBackButton = KnownColor.Aqua
            Case Else : vTexteBack = "Fichier erreur" : vKnBackButton = KnownColor.OrangeRed
        End Select
        AEquipes(vEquipe).Texte_BackColor(vTexteBack, vKnBackButton)
        SP_Affichage_Joueurs()
        SP_Positionnement()
    End Sub
    Private Sub U_Officiels_Fichier(vMouseButtons As Boolean, vTagRow As Object, vTagCell As Object) Handles U_Officiels.CellClick, U_Equipe_A.CellClick, U_Equipe_B.CellClick
        ' File loading for officials and coaches is only allowed while the sheet is still before
        ' the match.
        If CFeuille.APériodes = EPériode.Avant Then
            ' The clicked cell's tag is the licencié code passed along with the role cell in
            ' SP_Affichage_Entraineurs and SP_Affichage_Officiels.
            Dim vCodeLicencié As ELicencié = CInt(vTagCell)
            SP_Fichier_Licenciés(vMouseButtons, vCodeLicencié)
            ' Officials codes redraw the officials grid; any other code redraws the coach grids.
            If CELicencié.ACodeOfficiels.Contains(vCodeLicencié) Then
                SP_Affichage_Officiels()
            Else
                SP_Affichage_Entraineurs()
            End If
            SP_Positionnement()
        End If
    End Sub
    Private Sub U_Officiels_MouseUpEntête(vMouseButtons As Boolean, vColumn As Integer) Handles U_Officiels.MouseUpEntête
        With CFeuille
            ' Only a click on the header of column 0 fills the officials, and only before the
            ' match.
            If .APériodes = EPériode.Avant AndAlso vColumn = 0 Then
                Dim vLicenciés As ClsListeLicenciés = .ALicenciés
                For Each vCodeLicencié As ELicencié In CELicencié.ACodeOfficiels
                    Dim vF As EFichierCode
                    ' Codes that already hold an official are skipped, so only empty slots are
                    ' offered from a file.
                    If Not vLicenciés.ContainsKey(vCodeLicencié) Then
                        vF = SP_Fichier_Licenciés(vMouseButtons, vCodeLicencié)
                        Dim vTexteBack As String
                        Dim vKnBackButton As KnownColor
                        Select Case vF
                            Case EFichierCode.OK, EFichierCode.Existe : vTexteBack = "Fichier officiels" : vKnBackButton = CKnBackButton
                            Case EFichierCode.Ouvert : vTexteBack = "Fichier ouvert" : vKnBackButton = KnownColor.Aqua
                            Case EFichierCode.Absent : vTexteBack = "Fichier invalide" : vKnBackButton = KnownColor.Aqua
                            Case EFichierCode.Cancel : vTexteBack = "Fichier annuler" : vKnBackButton = KnownColor.Aqua
                            Case Else : vTexteBack = "Fichier erreur" : vKnBackButton = KnownColor.OrangeRed
                        End Select
                        U_Officiels.Column_HeaderTexteColor(vColumn, vTexteBack, vKnBackButton)
                        ' After an OK, vMouseButtons is cleared so SP_Fichier_Licenciés reuses the
                        ' same file for the next empty slot instead of asking for a file again.
                        If vF = EFichierCode.OK Then
                            vMouseButtons = False
                            SP_Affichage_Officiels()
                        Else
                            ' Any outcome other than OK, including Existe, stops the loop; for
                            ' example, with three empty slots, an OK on the first and a Cancel on
                            ' the second leave the third untouched.
                            Exit For
                        End If
                    End If
                Next
                SP_Positionnement()
            End If
        End With
    End Sub
#End Region

#End Region

#Region "Variables procédure"
    ''' <summary>
    ''' Created in SP_ToolTip; SP_Active needs it to exist.
    ''' </summary>
    Private AToolTip As ToolTip
#End Region

#Region "Procédures"
    ''' <summary>
    ''' Initialise le formulaire
    ''' </summary>
    Private Sub SP_Initialisation()
        ' The array is filled with the two team controls in EEquipe order, so AEquipes(EEquipe.A)
        ' is U_Equipe_A.
        AEquipes = New UEquipe() {U_Equipe_A, U_Equipe_B}
        Dim vTop As Integer
        For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
            With AEquipes(vEquipe)
                ' Both team controls sit 11 px under the parameters control; vTop ends as the last
                ' team's bottom plus 15, where the officials grid is placed.
                .Top = U_Paramètres.Bottom + 11
                AEquipes(vEquipe).Initialisation(vEquipe, ADimension) = New ClsClub(vEquipe)
                vTop = .Bottom + 15
            End With
        Next
        With U_Officiels
            .Top = vTop
            ' The officials grid has four columns (file button, name, licence, grouping), 115,
            ' 312, 80 and 100 px wide, with 19 px rows and no sorting.
            .Paramètres_Init(ADimension,
                             New ClsColumn() {
                                 New ClsColumn("Fichier Officiels", 115, False, True),
                                 New ClsColumn("Nom - Prénom", 312, True, True),
                                 New ClsColumn("N° Licence", 80, False, True),
                                 New ClsColumn("Groupement", 100, False, True)},
                             New ClsCache() {},
                             EGrille.Normal, 19, SortOrder.None, False, True, False)
            .Column_Init(New ClsTriColumns(SortOrder.None, New Integer() {}),
                         -1, 5, ScrollBars.None, 0, -1, -1, True, False)
            ' Column 0's header acts as the officials file button, so it takes the same colour as
            ' the other file buttons.
            .Column_HeaderColor(0) = CKnBackButton
        End With
        U_Commande.Initialisation(CToolTip, ADimension.Fond)
        ' The anomaly control is told its rows map to EAnomalie, which U_Anomalies_MouseUp
        ' converts back from the row tag.
        U_Anomalies.Tag_Enum = GetType(EAnomalie)
    End Sub
    ''' <summary>
    ''' Initialisation des données de la feuille
    ''' </summary>
    Private Sub SP_Feuille_Initialisation()
        'Initialisation de la Feuille
        Dim vFeuille As New ClsFeuille(New ClsFormat(8))
        Dim vEquipes As EEquipe

        ' CFeuille is set before the controls are filled, so any ChangeTexte handler that runs
        ' while they are filled already works on the new sheet.
        CFeuille = vFeuille

        U_Paramètres.Texte_Initialisation = vFeuille.AParamètres
        U_Formats.Set_Format = vFeuille.AFormat
        vFeuille.AFormat = U_Formats.Get_Format
        For Each vEquipes In {EEquipe.A, EEquipe.B}
            AEquipes(vEquipes).Set_Club = vFeuille.AEquipes(vEquipes).AClub
        Next

        ' The new sheet starts in the "before" period: one period entry in the history and one
        ' score mark per team for that period.
        vFeuille.AListeHistoriques(EPériode.Avant).Add _
            (EEvèmement.Période, EEquipe.A, 0, "Avant")
        vFeuille.AEquipes(EEquipe.A).Add _
            (New ClsMarque(EPériode.Avant))
        vFeuille.AEquipes(EEquipe.B).Add _
            (New ClsMarque(EPériode.Avant))
    End Sub
    ''' <summary>
    ''' Affiche le menu des annomalies et forfaits
    ''' </summary>
    Private Sub SP_Affichage_Anomalies()
        With CFeuille
            Dim vValeur As Boolean
            Dim vEAnomalie As EAnomalie
            ' Goes through every anomaly value from Réserves to Forfait, one button per value.
            For vEAnomalie = EAnomalie.Réserves To EAnomalie.Forfait
                ' A forfeit counts as idle when its reason is Sans; the other kinds count as idle
                ' when their text is empty.
                If vEAnomalie = EAnomalie.Forfait Then
                    vValeur = .AForfaitMotif = EForfait.Sans
                Else
                    vValeur = String.IsNullOrEmpty(.AAnomalie(vEAnomalie))
                End If
                ' An idle button shows the bare value name in the normal colour; an active one
                ' adds " en cours" on a new line in light green, so active Réserves shows
                ' "Réserves", a line break, then " en cours".
                U_Anomalies.Texte_BackColor(vEAnomalie,
                                            vEAnomalie.ToString & If(vValeur, String.Empty, SCRLF & " en cours"),
                                           If(vValeur, CKnBackButton, KnownColor.LightGreen))
            Next
        End With
    End Sub
    ''' <summary>
    ''' Affiche les joueurs
    ''' </summary>
    Private Sub SP_Affichage_Joueurs()
        With CFeuille
            Dim vListeLicenciés As ClsListeLicenciés = .ALicenciés
            Dim vLicenciés As List(Of ClsLicencié)
            Dim vClsLicencié As ClsLicencié = Nothing
            Dim vString As String
            Dim vSexe As ESexe
            Dim vELicencié As ELicencié
            Dim vNuméro As Integer
            Dim vEquipe As EEquipe

            For Each vEquipe In {EEquipe.A, EEquipe.B}
                Dim vListeRow As New ClsListeRow(10)
                vLicenciés = New List(Of ClsLicencié)

                ' Every player code of the team gets a row; unused codes get a blank licencié so
                ' the grid always has one row per code.
                For Each vELicencié In CELicencié.ACodeJoueurs(vEquipe)
                    vLicenciés.Add(If(vListeLicenciés.TryGetValue(vELicencié, vClsLicencié),
                                   vClsLicencié, New ClsLicencié(vELicencié)))
                Next
                ' Rows are ordered by ClsComparaison_Joueur, not by code.
                vLicenciés.Sort(New ClsComparaison_Joueur)

                For Each vClsLicencié In vLicenciés
                    Dim vKnColorN As KnownColor = KnownColor.Transparent
                    vSexe = ESexe.Mixte
                    ' Names are only coloured outside the category format and for filled rows:
                    ' when the format's sex flag is True, masculine players turn DeepSkyBlue,
                    ' otherwise feminine players turn Pink, and the matching prefix from DSexes is
                    ' used.
                    If Not .AFormat.ACatégorie AndAlso Not String.IsNullOrEmpty(vClsLicencié.ANom) Then
                        If .AFormat.ASexe Then
                            'Masculin
                            If vClsLicencié.ASexe = ESexe.Masculin Then
                                vKnColorN = KnownColor.DeepSkyBlue
                                vSexe = ESexe.Masculin
                            End If
                        Else
                            'Feminin
                            If vClsLicencié.ASexe = ESexe.Féminin Then
                                vKnColorN = KnownColor.Pink
                                vSexe = ESexe.Féminin
                            End If
                        End If
                    End If

                    vNuméro = vClsLicencié.ANuméro
                    With vListeRow.AddNewRow(3, vClsLicencié)
                        .Add(vClsLicencié.ALicence)
                        ' The name cell is the sex prefix, the name and the first name, trimmed,
                        ' so a blank row gives an empty cell.
                        vString = (DSexes(vSexe) & vClsLicencié.ANom & Space(1) & vClsLicencié.APrénom).Trim
                        .Add(vString, vKnColorN, DataGridViewContentAlignment.MiddleLeft)
                        Dim vKnColorP As KnownColor
                        ' Jersey colour: number 101 is PaleTurquoise, numbers above 101 are plain,
                        ' and any number below 101 turns OrangeRed when another row of the same
                        ' team has the same number, so two players with number 7 both show
                        ' OrangeRed.
                        Select Case vNuméro
                            Case 101 : vKnColorP = KnownColor.PaleTurquoise
                            Case Is >= 102 : vKnColorP = KnownColor.Transparent
                            Case Else
                                vKnColorP = KnownColor.Transparent
                                For Each vClsLicencié1 In vLicenciés
                                    If vClsLicencié1 IsNot vClsLicencié AndAlso vClsLicencié1.ANuméro = vClsLicencié.ANuméro Then
                                        vKnColorP = KnownColor.OrangeRed
                                        Exit For
                                    End If
                                Next
                        End Select
                        vString = vClsLicencié.Maillot
                        .Add(vString, vKnColorP)
                    End With
                Next
                ' Each team control gets its own player rows under the Joueur function.
                AEquipes(vEquipe).Affichage(EFonctions.Joueur) = vListeRow
            Next
        End With
    End Sub
    ''' <summary>
    ''' Affiche les entraineurs
    ''' </summary>
    Private Sub SP_Affichage_Entraineurs()
        Dim vLicenciés As ClsListeLicenciés = CFeuille.ALicenciés
        Dim vClsLicencié As ClsLicencié = Nothing
        Dim vString As String
        Dim vELicencié As ELicencié
        Dim vEquipe As EEquipe

        For Each vEquipe In {EEquipe.A, EEquipe.B}
            Dim vListeRow As New ClsListeRow(2)
            ' One row per coach code, with a blank licencié where the code is unused: licence,
            ' role label, then name.
            For Each vELicencié In CELicencié.ACodeEntraineurs(vEquipe)
                If Not vLicenciés.TryGetValue(vELicencié, vClsLicencié) Then
                    vClsLicencié = New ClsLicencié(vELicencié)
                End If
                With vListeRow.AddNewRow(3, vClsLicencié)
                    .Add(vClsLicencié.ALicence)
                    vString = CELicencié.EString(vELicencié)
                    ' The role cell is drawn in the Control colour and carries the coach code,
                    ' which a cell click later hands back to U_Officiels_Fichier.
                    .Add(vString, KnownColor.Control, DataGridViewContentAlignment.MiddleLeft, vELicencié)
                    ' The name is left empty when no name is set, so an unused slot does not show
                    ' a lone space.
                    vString = If(String.IsNullOrEmpty(vClsLicencié.ANom), String.Empty, vClsLicencié.ANom & Space(1) & vClsLicencié.APrénom)
                    .Add(vString, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                End With
            Next
            AEquipes(vEquipe).Affichage(EFonctions.Entraineur) = vListeRow
        Next
    End Sub
    ''' <summary>
    ''' Affiche les officiels
    ''' </summary>
    Private Sub SP_Affichage_Officiels()
        With CFeuille
            Dim vLicenciés As ClsListeLicenciés = .ALicenciés
            Dim vClsLicencié As ClsLicencié = Nothing
            Dim vString As String
            ' One row per officials code, with role, name, licence and grouping cells, matching
            ' the four columns set up in SP_Initialisation.
            Dim vListeRow As New ClsListeRow(CELicencié.ACodeOfficiels.Count)

            For Each vELicencié As ELicencié In CELicencié.ACodeOfficiels
                If Not vLicenciés.TryGetValue(vELicencié, vClsLicencié) Then
                    vClsLicencié = New ClsLicencié(vELicencié)
                End If
                With vListeRow.AddNewRow(4, vClsLicencié)
                    vString = CELicencié.EString(vELicencié)
                    .Add(vString, KnownColor.Control, DataGridViewContentAlignment.MiddleLeft, vELicencié)
                    vString = If(String.IsNullOrEmpty(vClsLicencié.ANom), String.Empty, vClsLicencié.ANom + Space(1) + vClsLicencié.APrénom)
                    .Add(vString, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                    .Add(vClsLicencié.ALicence)
                    .Add(vClsLicencié.AGroupement)
                End With
            Next
            ' The grid is refilled and shown from its first row.
            U_Officiels.Ecran_Affichage(vListeRow, 0, 0, EAffichage.Début)
        End With
    End Sub
    ''' <summary>
    ''' Positionne la partie saisie des joeurs et la partie départ/réglement
    ''' </summary>
    Private Sub SP_Positionnement()
        ' vPrésent starts True and vModifier False, and each control called below may update them;
        ' together they decide whether a new file name is built and which buttons are enabled.
        Dim vPrésent As Boolean
        Dim vModifier As Boolean
        Dim vNouveau As Boolean
        Dim vAvant As Boolean
        With CFeuille
            Dim vLicenciés As ClsListeLicenciés = .ALicenciés
            vPrésent = True
            vModifier = False
            vAvant = .APériodes = EPériode.Avant
            U_Paramètres.PrésenceModifier_DateNuméro(vPrésent, vModifier)
            U_Equipe_A.PrésentModifier(vPrésent, vModifier)
            U_Equipe_B.PrésentModifier(vPrésent, vModifier)

            ' When both flags are set, the save path and file name are rebuilt from the match
            ' number, a format code, the date, and the computer codes of both clubs, joined with
            ' "_".
            If vPrésent And vModifier Then
                Dim vString As String
                Dim vTable As New ClsTable(6)
                vTable.Add(.AParamètres.ANuméro)
                ' The format code is CU09 in the category format, otherwise CU11 plus F or M for
                ' the sex flag, then "_", 8 or 6 for the period flag, and P or S for the style
                ' flag; outside the category, with sex True, period True and style False, it is
                ' CU11 followed by "F_8S".
                vTable.Add((If(.AFormat.ACatégorie, CU09, CU11) &
                      If(.AFormat.ACatégorie, String.Empty, If(.AFormat.ASexe, "F", "M")) &
                      "_" & If(.AFormat.ANbPériode, "8", "6") & If(.AFormat.AStyle, "P", "S")))
                vTable.Add(.AParamètres.ADate, CDateFichierLong)
                vTable.Add(.AEquipes(EEquipe.A).AClub.AInformatique)
                vTable.Add(.AEquipes(EEquipe.B).AClub.AInformatique)
                vString = vTable.Join("_")
                vTable = Nothing
                ' The same name is used for both the post path and the file name.
                With .AFichier
                    .APostPath = vString
                    .AFile = vString
                End With
            End If
            U_Paramètres.PrésentModifier(vPrésent, vModifier)
            ' Anomalies can be entered only for a new match whose fields are complete, and the
            ' Open button is only active otherwise.
            vNouveau = vPrésent And vModifier
            U_Anomalies.Enabled = vNouveau
            U_Ouvrir.Enabled = Not vNouveau

            ' Headers and file buttons stay editable only before the match; afterwards the team
            ' file buttons are reset to their normal label and colour, clearing any earlier error
            ' text.
            U_Paramètres.Enabled_Entête = vAvant
            For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
                With AEquipes(vEquipe)
                    .Enabled_Entête = vAvant
                    .Enabled_Fichier = vAvant
                    If Not vAvant Then .Texte_BackColor("Fichier joueurs", CKnBackButton)
                End With
            Next
        End With
    End Sub
    ''' <summary>
    ''' Modifie l'affichage à la fin de la rencontre
    ''' </summary>
    Private Sub SP_Fin_Rencontre()
        With CFeuille
            ' Setup is locked only when the periods have reached Après while the phase is still
            ' Avant; U_Formats stays usable only when CManuel is set.
            If .APériodes = EPériode.Après AndAlso .APhase = EPériode.Avant Then
                U_Formats.Enabled = CManuel
                U_Paramètres.Enabled = False
                U_Equipe_A.Enabled = False
                U_Equipe_B.Enabled = False
                U_Officiels.Enabled = False
                U_Anomalies.Enabled = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Sauvegarde 
    ''' </summary>
    Private Function SP_Fermeture() As Integer
        ' The Alt key forces code 2 and the Ctrl key code 1; with neither held, CTest chooses 2
        ' and otherwise 1. Holding both keys gives 2, since Alt is checked first.
        SP_Fermeture = If(My.Computer.Keyboard.AltKeyDown, 2, If(My.Computer.Keyboard.CtrlKeyDown, 1, If(CTest, 2, 1)))

        ADimension.SetFin()

        Dim vColor As Color = If(CFond = EFond.GrisFoncé, Color.Yellow, Color.Red)
        With V_Attente1
            ' Code 1 shows the save message and code 2 the closing message, both in yellow on dark
            ' grey and in red otherwise.
            .Text = If(SP_Fermeture = 1, "Sauvegarde en cours...     veuillez patienter",
                       "Fermeture en cours...     veuillez patienter")
            .ForeColor = vColor
        End With
        V_Attente2.ForeColor = vColor

        ' Hides the editing controls and shows the waiting labels with the message just set.
        SP_Visible(False)
    End Function
    ''' <summary>
    ''' Affiche les listes des licenciés
    ''' </summary>
    Private Function SP_Fichier_Licenciés(vMouseButtons As Boolean, vCodeLicencié As ELicencié) As EFichierCode
        ' The code carries both the team and the function, which choose the team's stored file and
        ' whether player or licencié rows are read.
        Dim vClsCodeLicencié As New ClsCodeLicencié(vCodeLicencié)
        Dim vEquipe As EEquipe = vClsCodeLicencié.AEquipe
        Dim vFonction As EFonctions = vClsCodeLicencié.AFonction
        With CFeuille
            Dim vLicenciés As ClsListeLicenciés = .ALicenciés
            Dim vFichier As ClsFichier = CFichierLicencié(vEquipe)
            ' The team's stored file is reused unless the right button was used, none is stored
            ' yet, or its last outcome was neither Existe nor OK; otherwise a new file choice
            ' opens in the documents folder with CRechercheLicencié as default name and the csv
            ' extension.
            If vMouseButtons OrElse vFichier Is Nothing OrElse
                    (vFichier.ACodeF <> EFichierCode.Existe AndAlso vFichier.ACodeF <> EFichierCode.OK) Then
                vFichier = New ClsFichier(Me, Répertoire_Document, CRechercheLicencié, "csv")
            End If
            ' The file is stored back even after a failed choice, so the next call sees its
            ' outcome and asks again.
            CFichierLicencié(vEquipe) = vFichier
            Select Case vFichier.ACodeF
                Case EFichierCode.OK, EFichierCode.Existe
                    Dim vClsLicencié As ClsLicencié = Nothing
                    Dim vClsLicencié1 As ClsLicencié = Nothing
                    Dim vTables As List(Of ClsTable) = Nothing
                    Dim vELicencié As ELicencié
                    Dim vDialogResult As DialogResult
                    Dim vLicenciésLecture As New SortedSet(Of ClsLicencié)
                    ' Rows are kept only when building a licencié from them sets vExiste; a failed
                    ' read marks the file Absent.
                    If vFichier.Lecture_Table(vTables, If(vFonction = EFonctions.Joueur, CFichierEnum.Table_Joueur, CFichierEnum.Table_Licencié)) Then
                        For Each vTable As ClsTable In vTables
                            Dim vExiste As Boolean
                            vClsLicencié = New ClsLicencié(vCodeLicencié, vTable, vExiste)
                            If vExiste Then vLicenciésLecture.Add(vClsLicencié)
                        Next
                        ' Licenciés already on the sheet under any code are removed from the read
                        ' set, so only new people are offered; vClsLicencié1 keeps the last one
                        ' found that way.
                        For Each vELicencié In CELicencié.Keys
                            If vLicenciés.TryGetValue(vELicencié, vClsLicencié) AndAlso vLicenciésLecture.TryGetValue(vClsLicencié, vClsLicencié1) Then
                                vLicenciésLecture.Remove(vClsLicencié1)
                            End If
                        Next
                        ' When nothing new is left to offer, the file is marked Absent.
                        If vLicenciésLecture.Count <> 0 Then
                            If vFonction <> EFonctions.Joueur Then
                                ' For officials and coaches, an empty slot gets a blank licencié,
                                ' while a filled one is added to the choice list so it can be
                                ' kept.
                                If Not vLicenciés.TryGetValue(vCodeLicencié, vClsLicencié) Then
                                    vClsLicencié = New ClsLicencié(vCodeLicencié)
                                Else
                                    vLicenciésLecture.Add(vClsLicencié)
                                End If
                                Dim FListeOfficiels As FListeOfficiels = New FListeOfficiels
                                vDialogResult = FListeOfficiels.
                                                    ShowDialog(vCodeLicencié,
                                                               vClsLicencié,
                                                               vClsLicencié1,
                                                               vLicenciésLecture,
                                                               "Saisie : " & CELicencié.EString(vCodeLicencié) & " avec le fichier """ & vFichier.AFile & """")
                                FListeOfficiels.Dispose()
                                FListeOfficiels = Nothing
                                Select Case vDialogResult
                                    Case DialogResult.OK
                                        ' On OK, when vClsLicencié1 is a different object from the
                                        ' slot's current licencié, it is given the slot's code and
                                        ' stored under it.
                                        If vClsLicencié IsNot vClsLicencié1 Then
                                            vClsLicencié1.ACodeL.Data = vCodeLicencié
                                            vLicenciés(vCodeLicencié) = vClsLicencié1
                                        End If
                                    ' Abort marks the file Existe, which still allows reuse on the
                                    ' next call; Cancel changes nothing.
                                    Case DialogResult.Abort : vFichier.ACodeF = EFichierCode.Existe
                                        'Cancel
                                End Select
                            Else
                                'Joueur
                                Dim vFormat As ClsFormat = .AFormat
                                ' The team's current players are gathered so the dialog can show
                                ' them next to the file's players.
                                Dim vListeExistants As New SortedSet(Of ClsLicencié)
                                For Each vELicencié In CELicencié.ACodeJoueurs(vEquipe)
                                    If vLicenciés.TryGetValue(vELicencié, vClsLicencié) Then
                                        vListeExistants.Add(vClsLicencié)
                                    End If
                                Next
                                Dim FListeJoueurs As FListeJoueurs = New FListeJoueurs
                                vDialogResult = FListeJoueurs.
                                                    ShowDialog(vFormat,
                                                               vEquipe,
                                                               vListeExistants,
                                                               vLicenciésLecture,
                                                               "Saisie de la liste des joueurs avec le fichier """ & vFichier.AFile & """")
                                FListeJoueurs.Dispose()
                                Select Case vDialogResult
                                    Case DialogResult.OK
                                        ' On OK the team's current players are all taken off the
                                        ' sheet, then each entry of the read set gets the first
                                        ' free player code of the team. With three entries and
                                        ' every code free, they take the first three codes;
                                        ' entries beyond the number of codes get none.
                                        For Each vClsLicencié In vListeExistants
                                            vLicenciés.RemoveAt(vLicenciés.IndexOfValue(vClsLicencié))
                                        Next
                                        For Each vClsLicencié In vLicenciésLecture
                                            For Each vELicencié In CELicencié.ACodeJoueurs(vEquipe)
                                                If Not vLicenciés.ContainsKey(vELicencié) Then
                                                    vClsLicencié.ACodeL.Data = vELicencié
                                                    vLicenciés(vELicencié) = vClsLicencié
                                                    Exit For
                                                End If
                                            Next
                                        Next
                                    Case Else
                                        'Cancel
                                End Select
                            End If
                        Else
                            vFichier.ACodeF = EFichierCode.Absent
                        End If
                    Else
                        vFichier.ACodeF = EFichierCode.Absent
                    End If
            End Select
            ' The outcome is shown by the caller through button colours and decides whether the
            ' header loop goes on.
            Return vFichier.ACodeF
        End With
    End Function
    ''' <summary>
    ''' Vérifie si tous les paramètres sont renseignés
    ''' </summary>
    ''' <returns>et retourne un message d'erreur s'il y en a</returns>
    Private Function SP_Vérification() As String
        Dim vClsTable As New ClsTable()
        With CFeuille
            Dim vLicenciés As ClsListeLicenciés = .ALicenciés
            Dim vClsLicencié As ClsLicencié = Nothing
            Dim vPrésent As Boolean = True
            Dim vGroupement As Boolean = True
            Dim vEquipe As EEquipe
            Dim vELicencié As ELicencié
            ' The minimum number of players comes from CNbJoueur: index 0 in the category format,
            ' 2 when the sex flag is True, 1 otherwise.
            Dim vNbJoueur As Integer = CNbJoueur(If(.AFormat.ACatégorie, 0, If(.AFormat.ASexe, 2, 1)))
            Dim vNbPrésent As Integer
            Dim vNbGroupement As Integer
            Dim vMaillot As Integer
            Dim vString As String

            U_Paramètres.Présence(vPrésent)
            If Not vPrésent Then vClsTable.Add("- les références de la rencontre")
            For Each vEquipe In {EEquipe.A, EEquipe.B}
                If Not AEquipes(vEquipe).Présent Then vClsTable.Add("- les références de l'équipe " & vEquipe.ToString)
                vString = " de l'équipe " & vEquipe.ToString
                ' Team checks are skipped only for the team that forfeited; with no forfeit both
                ' teams are checked.
                If .AForfaitMotif = EForfait.Sans OrElse (.AForfaitMotif <> EForfait.Sans AndAlso .AForfaitEquipe <> vEquipe) Then
                    vNbPrésent = 0
                    vNbGroupement = 0
                    ' Counts the team's filled player codes, and among them those numbered 0 to
                    ' 100; any other number, such as 101, counts as missing a valid number.
                    For Each vELicencié In CELicencié.ACodeJoueurs(vEquipe)
                        If vLicenciés.TryGetValue(vELicencié, vClsLicencié) Then
                            vNbPrésent += 1
                            Select Case vClsLicencié.ANuméro
                                Case 0 To 100 : vNbGroupement += 1
                            End Select
                        End If
                    Next
                    If vNbPrésent < vNbJoueur Then vClsTable.Add("- au moins " & vNbJoueur & " joueurs" & vString)
                    If vNbPrésent <> vNbGroupement Then vClsTable.Add("- les numéros des joueurs" & vString)
                    ' The team's first coach code must be filled.
                    If Not vLicenciés.ContainsKey(CELicencié.ACodeEntraineurs(vEquipe)(0)) Then vClsTable.Add("- l'entraineur" & vString)
                End If
            Next
            ' Both clubs must have different colours.
            If .AEquipes(EEquipe.A).AClub.ACouleur = .AEquipes(EEquipe.B).AClub.ACouleur Then vClsTable.Add("- la couleur des équipes différente")
            Dim vEtat As Boolean = True
            For Each vELicencié In CELicencié.ACodeOfficiels
                ' Every officials code except the second one in the list is required; each missing
                ' one adds its own line from CELicencié.ETexte.
                If vELicencié <> CELicencié.ACodeOfficiels(1) AndAlso Not vLicenciés.ContainsKey(vELicencié) Then
                    vClsTable.Add("- " & CELicencié.ETexte(vELicencié, 1))
                    vEtat = False
                ElseIf vLicenciés.TryGetValue(vELicencié, vClsLicencié) _
                        AndAlso Not String.IsNullOrEmpty(vClsLicencié.ANom) AndAlso String.IsNullOrEmpty(vClsLicencié.AGroupement) Then
                    ' Counts officials that have a name but no grouping.
                    vMaillot += 1
                End If
            Next
            ' The grouping message only appears when all required officials are present; with two
            ' officials missing it, the message reads "- les groupements des officiels".
            If vEtat And vMaillot <> 0 Then
                vString = If(vMaillot > 1, "s", String.Empty)
                vClsTable.Add("- le" & vString & " groupement" & vString & " des officiels")
            End If
            ' The heading is added only when there is at least one message, so a complete sheet
            ' returns an empty string.
            If vClsTable.Count <> 0 Then vClsTable.Insert(0, "Pour démarer la rencontre, vous devez définir :")
            Return vClsTable.Join(SCRLF)
        End With
    End Function
#End Region

#Region "Visibilité des contrôles"
    ''' <summary>
    ''' Couleur du fond
    ''' </summary>
    ''' <param name="vEtat">True=foncé, False=clair</param>
    Private Sub SP_Couleur_Fond(vEtat As Boolean)
        ' True gives dark grey and False gives light grey, as the switch shows.
        ADimension.Fond = If(vEtat, EFond.GrisFoncé, EFond.GrisClair)
        ' ADimension.Fond is set first so the anomaly buttons, the Quit and Open buttons, the team
        ' controls and the officials header are redrawn for the new background.
        SP_Affichage_Anomalies()

        U_Quitter.Fond()
        U_Ouvrir.Fond()
        AEquipes(0).Fond()
        AEquipes(1).Fond()
        U_Officiels.Column_HeaderColor(0) = CKnBackButton
    End Sub
    ''' <summary>
    ''' Modifie la taille des contrôles en fonction de la taille de l'écran
    ''' </summary>
    Private Sub SP_SizeChanged(e As LayoutEventArgs)
        ' Sizes are adjusted by how far the client area differs from the base size held in
        ' ADimension. For example, 200 px more height and 100 px more width give vDifférence 11
        ' (integer division), vLargeur 100 and vDelta 50; a smaller window gives negative values,
        ' and -20 \ 17 is -1.
        Dim vDifférence As Integer = (ClientSize.Height - ADimension.AClientSize.Height) \ 17
        Dim vHauteur As Integer
        Dim vTop As Integer
        Dim vLargeur As Integer = ClientSize.Width - ADimension.AClientSize.Width
        Dim vDelta As Integer = (ClientSize.Width - ADimension.AClientSize.Width) \ 2

        With U_Paramètres
            .Left = 20
            ' The parameters control gets the whole extra width.
            .Size_Changed(vLargeur)
        End With

        With U_Equipe_A
            ' Each team control gets the height step and half the extra width on top of its base
            ' width; team B is then placed 20 px right of team A.
            .Size_Changed(vDifférence, vDelta + .AWidth)
            vHauteur = .Right + 20
            vTop = .Bottom + 15
        End With

        With U_Equipe_B
            .Left = vHauteur
            .Size_Changed(vDifférence, vDelta + .AWidth)
        End With

        With U_Officiels
            .Top = vTop
            ' The officials grid sits 15 px below team A, and its rows grow by one pixel per
            ' height step, from the base of 19.
            .Row_Height = 19 + vDifférence
            .Column_Ajuste(2)
        End With
    End Sub
    ''' <summary>
    ''' Initialisation des ToolTip
    ''' </summary>
    Private Sub SP_ToolTip()
        ' Balloon tooltips start active or not according to CToolTip.
        AToolTip = New ToolTip
        With AToolTip
            .Active = CToolTip
            .IsBalloon = True
            .SetToolTip(B_Feuille, "Visualisation de la feuille de marque")
            .SetToolTip(B_Rencontre, "Lancer la rencontre avec ces paramètres")
            ' Team A's hint names the default file CRechercheLicencié with the csv extension, the
            ' name SP_Fichier_Licenciés offers first.
            U_Equipe_A.SetToolTip = "Le clic gauche ouvre le fichier « " & CRechercheLicencié & ".csv »" & SCRLF &
                                    "Le clic droit laisse le choix du fichier"
            U_Equipe_B.SetToolTip = "Le clic gauche ouvre un fichier" & SCRLF &
                                    "Le clic droit laisse le choix du fichier"
            U_Officiels.SetToolTip = "Liste des officiels"
            U_Anomalies.SetToolTip = {
                "Saisie des Réserves de la rencontre",
                "Saisie des Réclamations de la rencontre",
                "Saisie des Incidents de la rencontre",
                "Saisie des Forfaits de la rencontre"
            }
            U_Ouvrir.SetToolTip = {"Reprendre une rencontre sur ce PC"}
            U_Quitter.SetToolTip = {"Quitter le programme"}
        End With
    End Sub
    ''' <summary>
    ''' Affiche ou masque les ToolTips
    ''' </summary>
    Private Sub SP_Active()
        ' Pushes the shared CToolTip state to the form's tooltip and to every custom control,
        ' including both team controls.
        Dim vActive As Boolean = CToolTip
        AToolTip.Active = vActive
        U_Formats.Active = vActive
        U_Paramètres.Active = vActive
        U_Officiels.Active = vActive
        U_Commande.Active_Bulles = vActive
        U_Anomalies.Active = vActive
        U_Ouvrir.Active = vActive
        U_Quitter.Active = vActive
        For Each vEquipe As EEquipe In {EEquipe.A, EEquipe.B}
            AEquipes(vEquipe).Active = vActive
        Next
    End Sub
    ''' <summary>
    ''' Positionne le Logo et les labels de bas de page
    ''' </summary>
    Private Sub SP_Visible(vEtat As Boolean)
        ' True shows the editing controls and hides the title and waiting labels; False does the
        ' reverse, which both start-up and closing use.
        L_Titre.Visible = Not vEtat
        ' Keeps the title above the other controls.
        L_Titre.BringToFront()
        V_Attente1.Visible = Not vEtat
        V_Attente2.Visible = Not vEtat
        U_Formats.Visible = vEtat
        U_Paramètres.Visible = vEtat
        U_Equipe_A.Visible = vEtat
        U_Equipe_B.Visible = vEtat
        U_Officiels.Visible = vEtat
        U_Commande.Visible = vEtat
        P_Commande2.Visible = vEtat
    End Sub
    ''' <summary>
    ''' Calcul des possibilitées
    ''' </summary>
    Private Sub SP_Calcul_Possibilité()
        ' Lists sets of four bit masks over a width of ten bits and writes them to SPC_Debugger as
        ' text. Levels of the nested sorted lists hold the width, then the first, second and third
        ' masks, and the inner list holds the fourth masks.
        Dim vListeList As New SortedList(Of Integer, SortedList(Of Integer, SortedList(Of Integer, SortedList(Of Integer, List(Of Integer)))))(5)
        Dim vList0 As SortedList(Of Integer, SortedList(Of Integer, SortedList(Of Integer, List(Of Integer))))
        Dim vList2 As SortedList(Of Integer, SortedList(Of Integer, List(Of Integer))) = Nothing
        Dim vList3 As SortedList(Of Integer, List(Of Integer)) = Nothing
        Dim vList4 As List(Of Integer) = Nothing
        Dim vListNb0 As List(Of Integer)
        Dim vListNb1 As List(Of Integer)
        Dim vVal As Integer
        Dim vVal1 As Integer
        Dim vVal2 As Integer
        Dim vVal3 As Integer
        Dim vI0 As Integer
        Dim vNbmax As Integer                   'Le nombre maximum de case remplie
        Dim vNb As Integer                      'Le nombre de case remplie pour (4 à 10 ) maximum
        ' The width loop runs once, for 10 bits.
        For vNbmax = 10 To 10
            vListNb0 = New List(Of Integer)

            vListNb1 = New List(Of Integer)
            ' vVal has all ten bits set (1023), and vListNb0 holds the single-bit values 1, 2, 4
            ' up to 512.
            vVal = CInt(2 ^ vNbmax) - 1                               'vVal = nombre total où chaque bit = 1
            vVal1 = 1
            For vI0 = 0 To vNbmax - 1
                vListNb0.Add(vVal1)                                 '1,2,4,8,16 ... pour avoir tous les bits d'un nombre sur 10
                vVal1 *= 2
            Next
            ' Keeps every value from 0 to 1023 with exactly four bits set, 210 in all, in
            ' increasing order.
            For vI0 = 0 To CInt(2 ^ vNbmax) - 1
                vNb = 0                                             'On calcul le nombre de bit = 1 pour retenir les chiffres à 4
                For Each vVal1 In vListNb0                          'vListNb0 les nombres 1,2,4,8... des 10 bis en binaire
                    If (vI0 And vVal1) <> 0 Then vNb += 1
                Next
                If vNb = 4 Then vListNb1.Add(vI0)                     'Garde les index comportant 4 bits à 1 sur 10
            Next

            vList0 = New SortedList(Of Integer, SortedList(Of Integer, SortedList(Of Integer, List(Of Integer))))
            vListeList.Add(vNbmax, vList0)
            ' vI0 is reused as the first mask and fixed to the smallest one, 15 (bits 0 to 3), so
            ' only combinations starting with it are built; the triple loop still runs 210³ times.
            vI0 = vListNb1(0)
            For Each vVal1 In vListNb1
                For Each vVal2 In vListNb1
                    For Each vVal3 In vListNb1
                        ' A combination is kept when the first three masks together cover all ten
                        ' bits, no bit is shared by all of the first three, and no bit is shared
                        ' by masks two, three and four. For example, 15, 240 and 785 cover 1023
                        ' and share no common bit; 240 And 785 is 16, so the fourth mask must not
                        ' have bit 4.
                        If (vI0 Or vVal1 Or vVal2) = vVal AndAlso (vI0 Or vVal1 Or vVal2 Or vVal3) = vVal _
                                AndAlso (vI0 And vVal1 And vVal2) = 0 AndAlso (vVal1 And vVal2 And vVal3) = 0 Then
                            If Not vList0.TryGetValue(vI0, vList2) Then
                                vList2 = New SortedList(Of Integer, SortedList(Of Integer, List(Of Integer)))
                                vList0.Add(vI0, vList2)
                            End If
                            If Not vList2.TryGetValue(vVal1, vList3) Then
                                vList3 = New SortedList(Of Integer, List(Of Integer))
                                vList2.Add(vVal1, vList3)
                            End If
                            If Not vList3.TryGetValue(vVal2, vList4) Then
                                vList4 = New List(Of Integer)
                                vList3.Add(vVal2, vList4)
                            End If
                            ' Each inner list keeps distinct fourth masks and stops growing at
                            ' 1000 entries.
                            If Not vList4.Contains(vVal3) AndAlso vList4.Count <> 1000 Then vList4.Add(vVal3)
                        End If
                    Next
                Next
            Next
        Next

        ' Each line holds a running index padded to eight digits, the width in two hex digits
        ' ("0A" for 10), and the three deeper masks in binary.
        Dim vDebugList As New ClsTable()

        For Each vKey0 In vListeList
            For Each vKey2 In vKey0.Value
                For Each vKey3 In vKey2.Value
                    For Each vKey4 In vKey3.Value
                        vDebugList.Add(vDebugList.Count.ToString("D8") & " ; " & vKey0.Key.ToString("X2") & " ; " & SP_Hexa(vKey2.Key, vKey0.Key) & " ; " & SP_Hexa(vKey3.Key, vKey0.Key) & " ; " & SP_Hexa(vKey4.Key, vKey0.Key))
                    Next
                Next
            Next
        Next
        SPC_Debugger = CStr(vDebugList.Count) & SCRLF
        SPC_Debugger = vDebugList.Join(SCRLF)
        vDebugList = Nothing
    End Sub

    ''' <summary>
    ''' Writes the low vMax bits of valeur as "0" and "1" characters, most significant bit first.
    ''' </summary>
    Private Function SP_Hexa(valeur As Integer, vMax As Integer) As String
        Dim vI0 As Integer
        Dim vVal As Integer = 1
        Dim vStr As String = String.Empty

        ' Each pass tests one more bit and puts its digit in front, so 15 with vMax 10 gives
        ' "0000001111"; a vMax of 0 or less gives an empty string.
        For vI0 = 0 To vMax - 1
            vStr = If((valeur And vVal) = vVal, "1", "0") & vStr
            vVal *= 2
        Next
        Return vStr
    End Function
#End Region
End Class
