''' <summary>
''' Keeps a match score sheet in memory and converts it to and from a sectioned text file, and also
''' supplies the fixed palette of team colours used to fill a colour combo. Décodages reads the
''' Administration, Licenciés and Historique sections into ClsFeuille fields, and Sauvegarde_Fin
''' writes them back in the same field order, using "¹" between fields, "²" between the parts of one
''' history event and "~" in place of line breaks. Loading the history replays every stored event
''' through ClsListeHistorique.Add(String) against the licenciés and teams of the sheet held in
''' CFeuille, so those licenciés must already be present there. Each ClsLicencié owns a
''' ClsSortedPériodes with one ClsPériode per period, and that period object holds the person's
''' faults, points and in-game state.
''' </summary>
Friend Class ClsCouleursEquipe
    Inherits List(Of ClsCouleurEquipe)

    Public Sub New()
        ' The position of each colour in this list becomes its combo index and value in Combos, so
        ' reordering these eighteen entries changes which index a stored choice refers to.
        MyBase.AddRange({
                         New ClsCouleurEquipe(KnownColor.FloralWhite, "Blanc"),
                         New ClsCouleurEquipe(KnownColor.Black, "Noir"),
                         New ClsCouleurEquipe(KnownColor.SlateGray, "Gris"),
                         New ClsCouleurEquipe(KnownColor.Pink, "Rose"),
                         New ClsCouleurEquipe(KnownColor.MediumVioletRed, "Rose foncé"),
                         New ClsCouleurEquipe(KnownColor.Red, "Rouge"),
                         New ClsCouleurEquipe(KnownColor.Maroon, "Marron"),
                         New ClsCouleurEquipe(KnownColor.Orange, "Orange"),
                         New ClsCouleurEquipe(KnownColor.Gold, "Jaune"),
                         New ClsCouleurEquipe(KnownColor.Chartreuse, "Vert clair"),
                         New ClsCouleurEquipe(KnownColor.LimeGreen, "Vert"),
                         New ClsCouleurEquipe(KnownColor.Green, "Vert foncé"),
                         New ClsCouleurEquipe(KnownColor.LightSkyBlue, "Bleu clair"),
                         New ClsCouleurEquipe(KnownColor.DodgerBlue, "Bleu"),
                         New ClsCouleurEquipe(KnownColor.Blue, "Bleu foncé"),
                         New ClsCouleurEquipe(KnownColor.Plum, "Violet"),
                         New ClsCouleurEquipe(KnownColor.Violet, "Orchidée"),
                         New ClsCouleurEquipe(KnownColor.DarkViolet, "Mauve")
                        })
    End Sub

    Public Function Combos() As ClsCombos
        ' ====================================================================================================
        ' remplissage de la liste avec les couleurs utilisables
        Dim StCO As New ClsCombos(Count)
        For Each vCC As ClsCouleurEquipe In ToArray()
            ' StCO.Count is read before each Add, so the running position is 0 for the first
            ' colour and 17 for the last. The same number is passed as both the first and third
            ' arguments, so each entry's index matches its place in the colour list.
            StCO.Add(New ClsCombo(StCO.Count, vCC.ANom, StCO.Count, vCC.ABack, HorizontalAlignment.Center, {}))
        Next
        Return StCO
    End Function
End Class

''' <summary>
''' A single selectable team colour: the background colour, the text colour that goes with it and
''' the display name.
''' </summary>
Friend Class ClsCouleurEquipe

#Region "229 Région des propriétés"
    Public ABack As KnownColor
    Public AFore As KnownColor
    Public ANom As String
#End Region

    Public Sub New(vBack As KnownColor, vNom As String)
        ' ====================================================================================================
        ' Constructeur
        ABack = vBack
        ' The text colour is computed once here from the background, so changing ABack later does
        ' not update AFore.
        AFore = CCouleurs.TexteKnColor(vBack)
        ANom = vNom
    End Sub
End Class

''' <summary>
''' The state of one score sheet: match format and parameters, current period and phase, anomalies
''' and forfeit, both teams, the licenciés and the per-period event history, together with the file
''' it is saved to.
''' </summary>
Friend Class ClsFeuille

#Region "229 Région des propriétés"
    Public AFichier As ClsFichier
    Public AFormat As ClsFormat
    Public AParamètres As ClsParamètres
    Public APériodes As EPériode
    Public APhase As EPhase
    Public ACompteur As Integer
    ''' <summary>
    ''' Two slots, indexed 0 and 1, saved as the last two fields of the Etats line.
    ''' </summary>
    Public APossession() As EEquipe
    Public ADébutEnjeu As Integer
    Public ADébutColor As KnownColor
    ''' <summary>
    ''' Four slots are allocated, but Décodages and Sauvegarde_Fin exchange only the first three.
    ''' </summary>
    Public AAnomalie() As String
    Public AForfaitMotif As EForfait
    Public AForfaitEquipe As EEquipe
    Public ADéfautEquipe As EDéfaut
    Public AEquipes As ClsEquipes
    Public ALicenciés As ClsListeLicenciés
    Public AListeHistoriques As ClsListeHistoriques
#End Region

    Public Sub New(vFormat As ClsFormat)
        ' ====================================================================================================
        ' Constructeur
        AFichier = New ClsFichier(Répertoire_Document, String.Empty, "fem")
        AFormat = vFormat
        AParamètres = New ClsParamètres()
        APériodes = EPériode.Avant
        APhase = EPhase.Avant
        ACompteur = 0
        ' ReDim with upper bound 1 gives two elements, both holding the default EEquipe value.
        ReDim APossession(1)
        ADébutEnjeu = 0
        ADébutColor = KnownColor.PaleTurquoise
        ' ReDim with upper bound 3 gives four elements, and each is set to an empty string so none
        ' is Nothing.
        ReDim AAnomalie(3)
        AAnomalie(0) = String.Empty
        AAnomalie(1) = String.Empty
        AAnomalie(2) = String.Empty
        AAnomalie(3) = String.Empty
        AForfaitEquipe = EEquipe.B
        AForfaitMotif = EForfait.Sans
        ADéfautEquipe = EDéfaut.Sans
        AEquipes = New ClsEquipes()
        ALicenciés = New ClsListeLicenciés()
        AListeHistoriques = New ClsListeHistoriques()
    End Sub
    ''' <summary>
    ''' Rebuilds the sheet from vFichier rather than AFichier, section by section; the Licenciés
    ''' section is read before Historique because replaying the history looks licenciés up.
    ''' </summary>
    Public Sub Décodages(vFichier As ClsFichier)
        ' ====================================================================================================
        ' Initialisation de la feuille
        Dim StTable As ClsTable
        Dim StÉquipe As EEquipe

        ' The Rencontre line has 8 fields: field 0 is the format and fields 1 to 7 are the
        ' parameters, in the order that Sauvegarde_Fin writes them.
        StTable = New ClsTable(vFichier.Lecture_Ligne("Administration", "Rencontre", String.Empty), "¹", 8)
        AFormat = New ClsFormat(StTable.ItemInt(0))
        ' GetRange(1, 7) drops the format field, so ClsParamètres reads the division at index 0
        ' and the venue at index 6.
        AParamètres = New ClsParamètres(New ClsTable(StTable.GetRange(1, 7).ToArray))
        StTable = Nothing

        ' Walks EEquipe from A to B; the keys it builds are "Equipes_A" and "Equipes_B", because
        ' ToString on an enum gives the member name.
        For StÉquipe = EEquipe.A To EEquipe.B
            AEquipes.Item(StÉquipe) = New ClsEquipe(StÉquipe, vFichier.Lecture_Ligne("Administration", "Equipes_" & StÉquipe.ToString, String.Empty))
        Next

        ' The Etats line has five fields: period, phase, counter, and the two possession values.
        StTable = New ClsTable(vFichier.Lecture_Ligne("Administration", "Etats", String.Empty), "¹", 5)
        APériodes = StTable.ItemEnum(Of EPériode)(0)
        APhase = StTable.ItemEnum(Of EPhase)(1)
        ACompteur = StTable.ItemInt(2)
        ' A new two-element array replaces the one allocated by the constructor.
        APossession = {StTable.ItemEnum(Of EEquipe)(3), StTable.ItemEnum(Of EEquipe)(4)}
        StTable = Nothing

        StTable = New ClsTable(vFichier.Lecture_Ligne("Administration", "Anomalies", String.Empty), "¹", 6)
        ' "~" is turned back into line breaks, which reverses the replacement Sauvegarde_Fin
        ' applies to the whole Anomalies line.
        AAnomalie(0) = StTable.ItemTrim(0).Replace("~", SCRLF)
        AAnomalie(1) = StTable.ItemTrim(1).Replace("~", SCRLF)
        AAnomalie(2) = StTable.ItemTrim(2).Replace("~", SCRLF)
        AForfaitEquipe = StTable.ItemEnum(Of EEquipe)(3)
        AForfaitMotif = StTable.ItemEnum(Of EForfait)(4)
        ADéfautEquipe = StTable.ItemEnum(Of EDéfaut)(5)
        StTable = Nothing

        ' This must run before the history is loaded, because replaying events looks licenciés up
        ' by code and drops any event whose licencié is not found.
        ALicenciés = New ClsListeLicenciés(vFichier.Lecture_Section("Licenciés"))

        AListeHistoriques = New ClsListeHistoriques(vFichier.Lecture_Section("Historique"))
    End Sub
    ''' <summary>
    ''' Builds the whole file as a list of lines (section headers and key=value records) and writes
    ''' it only when a file name is set.
    ''' </summary>
    Public Sub Sauvegarde_Fin()
        ' ====================================================================================================
        ' Sauvegarde de la feuille
        Dim StClub As ClsClub
        Dim StTable As ClsTable
        Dim StLicencié As ClsLicencié
        Dim StHistorique As ClsHistorique
        Dim StListeHistorique As ClsListeHistorique
        Dim StÉquipe As EEquipe
        Dim StLigne As ClsTable
        Dim StTexte As String
        Dim StDétail As String

        StLigne = New ClsTable(42)
        StLigne.Add("[Administration]")

        ' The Paramètre line carries the marker "U911" and the application's major version;
        ' Décodages does not read it back.
        StTable = New ClsTable(2)
        StTable.Add("U911")
        StTable.Add(My.Application.Info.Version.Major.ToString)
        StLigne.Add("Paramètre=" & StTable.Join("¹"))

        ' The field order must match Décodages and ClsParamètres(ClsTable): format, division,
        ' pool, number, date, hour, minute, venue.
        StTexte = New ClsTable(8) From {AFormat.Data, AParamètres.ADivision, AParamètres.APoule, AParamètres.ANuméro, AParamètres.ADate, AParamètres.AHeure, AParamètres.AMinute, AParamètres.ALieu}.Join("¹")
        StLigne.Add("Rencontre=" & StTexte)

        For StÉquipe = EEquipe.A To EEquipe.B
            StClub = AEquipes.Item(StÉquipe).AClub
            ' Saves only the club's entity, computer code and colour for each team; Décodages
            ' passes this line whole to the ClsEquipe constructor.
            StTexte = New ClsTable(3) From {StClub.AEntité, StClub.AInformatique, StClub.ACouleur}.Join("¹")
            StLigne.Add("Equipes_" & StÉquipe.ToString & "=" & StTexte)
        Next

        StTexte = New ClsTable(5) From {APériodes, APhase, ACompteur, APossession(0), APossession(1)}.Join("¹")
        StLigne.Add("Etats=" & StTexte)

        ' The replacement covers the joined line, so line breaks typed into an anomaly text become
        ' "~" and the record stays on a single file line.
        StTexte = New ClsTable(6) From {AAnomalie(0), AAnomalie(1), AAnomalie(2), AForfaitEquipe, AForfaitMotif, ADéfautEquipe}.Join("¹").Replace(SCRLF, "~")
        StLigne.Add("Anomalies=" & StTexte)

        StLigne.Add("[Licenciés]")
        For Each StLicencié In ALicenciés.Values
            ' The six values are written in the order ClsLicencié(String) reads them (name, first
            ' name, licence, number, grouping, signature), keyed by the licencié code before "=".
            StDétail = New ClsTable(5) From {StLicencié.ANom, StLicencié.APrénom, StLicencié.ALicence, StLicencié.ANuméro, StLicencié.AGroupement, StLicencié.ASignature.Texte}.Join("¹")
            StLigne.Add(StLicencié.ACodeL.Data & "=" & StDétail)
        Next

        StLigne.Add("[Historique]")
        For Each StListeHistorique In AListeHistoriques.Values
            ' Periods with no events get no line; on reload the constructor still creates an empty
            ' list for them.
            If StListeHistorique.Count <> 0 Then

                Dim StChaînes As New ClsTable(StListeHistorique.Count)
                For Each StHistorique In StListeHistorique
                    ' Each event becomes event²team²code²complement, which matches fields 0 to 3
                    ' as parsed by ClsListeHistorique.Add(String).
                    StTexte = New ClsTable(5) From {StHistorique.AEvèmement, StHistorique.AEquipe, StHistorique.ACodeLicencié, StHistorique.AComplément}.Join("²")
                    StChaînes.Add(StTexte)
                Next
                StTexte = StChaînes.Join("¹")
                StChaînes = Nothing

                StLigne.Add(StListeHistorique.APériode & "=" & StTexte)
            End If
        Next

        ' The empty last entry plus the appended SCRLF make the text end with the last record, a
        ' line break and one empty line.
        StLigne.Add(String.Empty)
        StTexte = StLigne.Join(SCRLF) & SCRLF
        StLigne = Nothing

        ' Nothing is written while AFichier.AFile is null or empty.
        If Not String.IsNullOrEmpty(AFichier.AFile) Then
            Dim StPréFichier As String
            ' The file prefix depends on the period: after the match it is "Feuille_de_Marque_";
            ' otherwise the period's value times 4 is formatted on two digits, so a period value
            ' of 3 gives "Sauvegarde_12_Mn_".
            Select Case APériodes
                Case EPériode.Après : StPréFichier = "Feuille_de_Marque_"
                Case Else : StPréFichier = String.Format("Sauvegarde_{0:00}_Mn_", APériodes * 4)
            End Select
            AFichier.APréFile = StPréFichier
            AFichier.Ecriture_Codage(StTexte)
        End If
    End Sub
End Class

''' <summary>
''' The match details stored in fields 1 to 7 of the Rencontre line.
''' </summary>
Friend Class ClsParamètres

#Region "229 Région des propriétés"
    Public ADivision As String
    Public APoule As String
    Public ANuméro As Integer
    Public ADate As DateTime
    Public AHeure As String
    Public AMinute As String
    Public ALieu As String
#End Region

    ''' <summary>
    ''' By default the hour is the current hour and the minute is rounded down to a multiple of 5;
    ''' at 14:37 this gives "14" and "35". ADate = Nothing leaves DateTime at its default value.
    ''' </summary>
    Public Sub New()
        ADivision = String.Empty
        APoule = String.Empty
        ANuméro = 0
        ADate = Nothing
        AHeure = DateTime.Now.Hour.ToString("00")
        AMinute = ((DateTime.Now.Minute \ 5) * 5).ToString("00")
        ALieu = String.Empty
    End Sub
    ''' <summary>
    ''' Reads seven fields, indexed 0 to 6, in the order Sauvegarde_Fin writes them after the format
    ''' field.
    ''' </summary>
    Public Sub New(vTable As ClsTable)
        With vTable
            ADivision = .ItemTrim(0)
            APoule = .ItemTrim(1)
            ANuméro = .ItemInt(2)
            ADate = .ItemDate(3)
            AHeure = .ItemTrim(4)
            AMinute = .ItemTrim(5)
            ALieu = .ItemTrim(6)
        End With
    End Sub
End Class

''' <summary>
''' The sheet's history, with one event list per period, kept sorted by period.
''' </summary>
Friend Class ClsListeHistoriques
    Inherits SortedList(Of EPériode, ClsListeHistorique)

    Public Sub New()
        ' ====================================================================================================
        ' Constructeur
        MyBase.New(8)
        ' Creates a list for every period from Avant to Après, so lookups by any period in that
        ' range always succeed.
        For StPériode = EPériode.Avant To EPériode.Après
            MyBase.Add(StPériode, New ClsListeHistorique(StPériode))
        Next
    End Sub
    ''' <summary>
    ''' Parses the Historique section, where each line is "period=events". The events are replayed
    ''' as they are added.
    ''' </summary>
    Public Sub New(vTable As ClsTable)
        ' ====================================================================================================
        ' Initialisation de Historique
        MyBase.New(11)

        For StPériode = EPériode.Avant To EPériode.Après
            MyBase.Add(StPériode, New ClsListeHistorique(StPériode))
        Next

        Dim StListeHistorique As ClsListeHistorique = Nothing
        Dim StTable As ClsTable

        For Each StChaîne As String In vTable
            ' Each line is split at "=" into the period key and the event text.
            StTable = New ClsTable(StChaîne, "=", 2)

            ' A line whose period is not among the pre-created keys is skipped without error.
            If MyBase.TryGetValue(StTable.ItemEnum(Of EPériode)(0), StListeHistorique) Then
                StListeHistorique.Add(StTable.ItemTrim(1))
            End If

            StTable = Nothing
        Next
    End Sub
End Class

''' <summary>
''' The events of one period, in the order they were recorded.
''' </summary>
Friend Class ClsListeHistorique
    Inherits List(Of ClsHistorique)

#Region "229 Région des propriétés"
    Public APériode As EPériode
#End Region

    Public Sub New(vPériode As EPériode)
        ' ====================================================================================================
        ' Constructeur
        APériode = vPériode
    End Sub
    ''' <summary>
    ''' Replays saved events for this period: each one updates the licenciés or teams of CFeuille
    ''' and is stored again only if it changed something. An event whose licencié is unknown, or a
    ''' point undo that finds no match, is dropped.
    ''' </summary>
    Public Overloads Sub Add(vTexte As String)
        ' ====================================================================================================
        ' Mise à jour des historiques
        Dim StFeuille As ClsFeuille = CFeuille
        Dim StLicencié As ClsLicencié = Nothing
        Dim StPériode As ClsPériode
        Dim StÉquipe As ClsEquipe
        Dim StMarque As ClsMarque
        Dim StFaute As ClsFaute
        Dim StEvèmement As EEvèmement
        Dim StCodeÉquipe As EEquipe
        Dim StCodeLicencié As ELicencié
        Dim StIndexE As Integer
        Dim StIndex As Integer
        Dim StPoints As Integer
        Dim StTexte As String
        Dim StFautes As String
        Dim StDétail As String

        ' Events are separated by "¹", and each event has its fields separated by "²".
        For Each StDétail In New ClsTable(vTexte, "¹", 0).ToArray
            Dim StTable1 As New ClsTable(StDétail, "²", 5)

            StEvèmement = StTable1.ItemEnum(Of EEvèmement)(0)
            StCodeÉquipe = StTable1.ItemEnum(Of EEquipe)(1)
            StCodeLicencié = StTable1.ItemEnum(Of ELicencié)(2)
            ' Field 3 is read twice: as a number (an EnJeu value, 1 to add points or anything else
            ' to undo them, a time-out value) and as text (the fault list for Faute events).
            StIndex = StTable1.ItemInt(3)
            StTexte = StTable1.ItemTrim(3)
            ' AndAlso skips the lookup when the code is Sans; when it is not Sans, StLicencié is
            ' filled here for use by the cases below.
            Dim StLicenciéValide As Boolean = StCodeLicencié <> ELicencié.Sans AndAlso StFeuille.ALicenciés.TryGetValue(StCodeLicencié, StLicencié)
            Dim StMaj As Boolean = False

            Select Case StEvèmement
                Case EEvèmement.EnJeu
                    If StLicenciéValide Then
                        ' An EnJeu event recorded before the match starts is stored on Période1.
                        StLicencié.APériode(If(APériode = EPériode.Avant, EPériode.Période1, APériode)).AEnjeu = StIndex
                        StMaj = True
                    End If

                Case EEvèmement.Faute
                    If StLicenciéValide Then
                        ' The complement holds the licencié's full fault list, so existing faults
                        ' are cleared first: every period after the match, otherwise only the
                        ' current one.
                        If APériode = EPériode.Après Then
                            For Each vPériode In StLicencié.APériode.Values
                                vPériode.Clear()
                            Next
                        Else
                            StLicencié.APériode(APériode).Clear()
                        End If

                        ' Faults are separated by "³", each with six "|" fields, and each goes
                        ' into the period named by its own AFPériode. Outside Après, a fault for a
                        ' period other than the current one is appended to that period's list
                        ' without clearing it first.
                        For Each StFautes In New ClsTable(StTexte, "³", 0).ToArray
                            StFaute = New ClsFaute(New ClsTable(StFautes, "|", 6))
                            StLicencié.APériode(StFaute.AFPériode).Add(StFaute)
                        Next
                        StMaj = True
                    End If

                Case EEvèmement.Point1, EEvèmement.Point2
                    If StLicenciéValide Then
                        ' Point1 counts 1 point and Point2 counts 2.
                        StPoints = If(StEvèmement = EEvèmement.Point1, 1, 2)
                        StPériode = StLicencié.APériode(APériode)
                        StÉquipe = StFeuille.AEquipes.Item(StCodeÉquipe)

                        ' An index of 1 adds the points and a team mark. Any other index undoes
                        ' the most recent matching mark, searching from the newest: after 2, 1 and
                        ' 2 points by the same player, an undo of 2 removes the last 2-point mark
                        ' and subtracts 2 from the current period.
                        If StIndex = 1 Then
                            StPériode.APoint += StPoints
                            StMaj = True
                            StÉquipe.Add(New ClsMarque(APériode, StLicencié, StPoints))
                        Else
                            For StIndexE = StÉquipe.Count - 1 To 0 Step -1
                                StMarque = StÉquipe.Item(StIndexE)
                                If StMarque.ALicencié.ACodeL.Data = StCodeLicencié AndAlso StMarque.APoints = StPoints Then
                                    StÉquipe.Remove(StMarque)
                                    StPériode.APoint -= StPoints
                                    StMaj = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                Case EEvèmement.TempsMort
                    ' A time-out needs no licencié; the numeric field is stored as the team's
                    ' value for this period.
                    StFeuille.AEquipes.Item(StCodeÉquipe).AScores(APériode).ATempsMort = StIndex
                    StMaj = True

                Case EEvèmement.Période
                    ' A period event adds a period mark to both teams.
                    StFeuille.AEquipes.Item(EEquipe.A).Add(New ClsMarque(APériode))
                    StFeuille.AEquipes(EEquipe.B).Add(New ClsMarque(APériode))
                    ' The licencié code is reset to 0 so the stored event carries no licencié.
                    StCodeLicencié = 0
                    StMaj = True
            End Select

            ' Stores the original complement text, so the next save writes this event back
            ' unchanged.
            If StMaj Then Add(StEvèmement, StCodeÉquipe, StCodeLicencié, StTexte)
        Next
    End Sub
    ''' <summary>
    ''' Wraps the values in a ClsHistorique without touching teams or licenciés; the replay calls it
    ''' only after applying an event.
    ''' </summary>
    Public Overloads Sub Add(vEvèmement As EEvèmement, vEquipe As EEquipe, vCodeLicencié As ELicencié, vComplément As String)
        ' ====================================================================================================
        ' Mise à jour des historiques
        MyBase.Add(New ClsHistorique(vEvèmement, vEquipe, vCodeLicencié, vComplément))
    End Sub
End Class

''' <summary>
''' One history event. Sauvegarde_Fin writes the fields in declaration order, joined by "²".
''' </summary>
Friend Class ClsHistorique

#Region "229 Région des propriétés"
    Public AEvèmement As EEvèmement
    Public AEquipe As EEquipe
    Public ACodeLicencié As ELicencié
    Public AComplément As String
#End Region

    Public Sub New(vEvèmement As EEvèmement, vEquipe As EEquipe, vCodeLicencié As ELicencié, vComplément As String)
        ' ====================================================================================================
        ' Constructeur
        AEvèmement = vEvèmement
        AEquipe = vEquipe
        ACodeLicencié = vCodeLicencié
        AComplément = vComplément
    End Sub
End Class

''' <summary>
''' The sheet's licenciés, keyed and sorted by licencié code.
''' </summary>
Friend Class ClsListeLicenciés
    Inherits SortedList(Of ELicencié, ClsLicencié)

    Public Sub New()
        ' ====================================================================================================
        ' Constructeur
        MyBase.New(29)
    End Sub
    ''' <summary>
    ''' Skips empty lines and licenciés with an empty licence. Assigning through Item means a later
    ''' line with the same code replaces an earlier one.
    ''' </summary>
    Public Sub New(vTable As ClsTable)
        ' ====================================================================================================
        ' Initialisation de Liste
        MyBase.New(29)

        For Each StLigne As String In vTable
            If Not String.IsNullOrEmpty(StLigne) Then
                Dim StLicencié As New ClsLicencié(StLigne)
                If Not String.IsNullOrEmpty(StLicencié.ALicence) Then
                    MyBase.Item(StLicencié.ACodeL.Data) = StLicencié
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Concatenates the licenciés named by several code lists, in argument order, skipping unknown
    ''' codes; a code listed twice yields the same object twice.
    ''' </summary>
    Public Function Listes(ParamArray vListeCodes() As List(Of ELicencié)) As List(Of ClsLicencié)
        ' ====================================================================================================
        ' Charge les licencies 
        Dim StLicencié As ClsLicencié = Nothing
        Dim StListe As New List(Of ClsLicencié)
        For Each StListeCodes As List(Of ELicencié) In vListeCodes
            For Each StCodeLicencié As ELicencié In StListeCodes
                If TryGetValue(StCodeLicencié, StLicencié) Then StListe.Add(StLicencié)
            Next
        Next
        Return StListe
    End Function
End Class

Friend Class ClsComparaison_Joueur
    Implements IComparer(Of ClsLicencié)

    ''' <summary>
    ''' Sorts ascending by shirt number, then by ANomPrénom, then by code index. Invalid numbers are
    ''' stored as 101, so those players sort after every valid number from 0 to 100.
    ''' </summary>
    Public Function Compare(vX As ClsLicencié, vY As ClsLicencié) As Integer Implements IComparer(Of ClsLicencié).Compare
        ' ====================================================================================================
        ' Comparaison pour classer de façon croissante, les points du joueur
        ' Numéro, NomPrènom, Licence
        Dim StXY As Integer = vX.ANuméro.CompareTo(vY.ANuméro) : If StXY = 0 Then StXY = vX.ANomPrénom.CompareTo(vY.ANomPrénom) : If StXY = 0 Then StXY = vX.ACodeL.AIndex.CompareTo(vY.ACodeL.AIndex)
        Return StXY
    End Function
End Class

''' <summary>
''' A person on the sheet, with identity, jersey number, status, signature and a per-period record
''' of faults and points.
''' </summary>
Friend Class ClsLicencié
    Implements IComparable

#Region "229 Région des propriétés"
    Public ACodeL As ClsCodeLicencié
    Public ANom As String
    Public APrénom As String
    Public ANomPrénom As String
    Public ALicence As String
    Public ANuméro As Integer
    Public AGroupement As String
    Public ADisqualifié As Boolean
    Public AAbsent As Boolean
    Public ASignature As ClsSignature
    Public ATypeLicence As String
    Public ACatégorie As String
    Public ASexe As ESexe
    Public ASurclassement As String
    Public APériode As ClsSortedPériodes
#End Region

    ''' <summary>
    ''' Builds an empty licencié; number 102 lies outside 0 to 100, so Maillot returns an empty
    ''' string for it.
    ''' </summary>
    Public Sub New(vCodeLicencié As ELicencié)
        ' ====================================================================================================
        ' Constructeur
        ACodeL = New ClsCodeLicencié(vCodeLicencié)
        ALicence = String.Empty
        ANom = String.Empty
        APrénom = String.Empty
        ANomPrénom = String.Empty
        AGroupement = String.Empty
        ATypeLicence = String.Empty
        ACatégorie = String.Empty
        ASexe = ESexe.Mixte
        ASurclassement = String.Empty
        ANuméro = 102
        ADisqualifié = False
        AAbsent = False
        ASignature = New ClsSignature()
        APériode = New ClsSortedPériodes(Me)
    End Sub
    ''' <summary>
    ''' Parses a saved line "code=name¹first name¹licence¹number¹grouping¹signature", the reverse of
    ''' what Sauvegarde_Fin writes.
    ''' </summary>
    Public Sub New(vTexte As String)
        ' ====================================================================================================
        ' Constructeur
        Dim StTable As New ClsTable(vTexte, "=", 2)
        ACodeL = New ClsCodeLicencié(StTable.ItemEnum(Of ELicencié)(0))

        With New ClsTable(StTable.ItemTrim(1), "¹", 6)
            ALicence = .ItemTrim(2)
            ANom = .ItemTrim(0)
            APrénom = .ItemTrim(1)
            ' The short name is ANom, a space, the part of APrénom returned by
            ' SPC_SubChaînes(APrénom, 0, 1), and a dot.
            ANomPrénom = ANom & " " & SPC_SubChaînes(APrénom, 0, 1) & "."
            ANuméro = .ItemInt(3)
            AGroupement = .ItemTrim(4)
            ASignature = New ClsSignature(.ItemTrim(5))
        End With

        ' Saved numbers outside 0 to 101 are clamped to 101, so -3 or 250 both become 101.
        Select Case ANuméro
            Case Is < 0, Is > 101 : ANuméro = 101
        End Select

        ATypeLicence = String.Empty
        ACatégorie = String.Empty
        ASexe = ESexe.Mixte
        ASurclassement = String.Empty
        ADisqualifié = False
        AAbsent = False
        APériode = New ClsSortedPériodes(Me)
    End Sub
    ''' <summary>
    ''' Builds a licencié from an imported record whose layout is chosen by its field count. vValide
    ''' is set to True only when both the name and the first name are non-empty.
    ''' </summary>
    Public Sub New(vCodeLicencié As ELicencié, vTable As ClsTable, ByRef vValide As Boolean)
        ' ====================================================================================================
        ' Constructeur
        ACodeL = New ClsCodeLicencié(vCodeLicencié)

        Dim StNuméro As String
        Dim StNuméroQ As String
        With vTable
            ' The first two layouts start with the licence at field 0; the third layout and any
            ' other field count start at field 1, and only the default layout reads the
            ' surclassement from field 10.
            Select Case .Count
                Case CFichierEnum.Taille_Licencié_1
                    ALicence = .ItemTrim(0).ToUpper
                    ANom = .ItemTrim(1).ToUpper
                    APrénom = .ItemTrim(2).ToUpper
                    ACatégorie = .ItemTrim(3).ToUpper
                    StNuméroQ = .ItemTrim(4).ToUpper
                    ASurclassement = .ItemTrim(5).ToUpper
                    StNuméro = .ItemTrim(6).ToUpper
                    AGroupement = String.Empty
                    ATypeLicence = String.Empty
                Case CFichierEnum.Taille_Licencié_2
                    ALicence = .ItemTrim(0).ToUpper
                    ANom = .ItemTrim(1).ToUpper
                    APrénom = .ItemTrim(2).ToUpper
                    AGroupement = .ItemTrim(3).ToUpper
                    ATypeLicence = String.Empty
                    ACatégorie = String.Empty
                    StNuméroQ = String.Empty
                    ASurclassement = String.Empty
                    StNuméro = String.Empty
                Case CFichierEnum.Taille_Licencié_6
                    ALicence = .ItemTrim(1).ToUpper
                    ANom = .ItemTrim(2).ToUpper
                    APrénom = .ItemTrim(3).ToUpper
                    AGroupement = .ItemTrim(5).ToUpper
                    ATypeLicence = .ItemTrim(6).ToUpper
                    ACatégorie = .ItemTrim(7).ToUpper
                    StNuméroQ = .ItemTrim(9).ToUpper
                    ASurclassement = ""
                    StNuméro = .ItemTrim(11).ToUpper
                Case Else
                    ALicence = .ItemTrim(1).ToUpper
                    ANom = .ItemTrim(2).ToUpper
                    APrénom = .ItemTrim(3).ToUpper
                    AGroupement = .ItemTrim(5).ToUpper
                    ATypeLicence = .ItemTrim(6).ToUpper
                    ACatégorie = .ItemTrim(7).ToUpper
                    StNuméroQ = .ItemTrim(9).ToUpper
                    ASurclassement = .ItemTrim(10).ToUpper
                    StNuméro = .ItemTrim(11).ToUpper
            End Select
        End With

        ANomPrénom = ANom & " " & SPC_SubChaînes(APrénom, 0, 1) & "."

        Dim StNom As Integer
        ' Jersey text is mapped to a number: "00" becomes 100, "100" becomes 0, empty becomes 101,
        ' and other text is parsed. For example, "7" gives 7, while "ABC" or "150" give 101.
        Select Case StNuméro
            Case "00" : StNom = 100
            Case "100" : StNom = 0
            Case "" : StNom = 101
            Case Else
                If Integer.TryParse(StNuméro, StNom) Then
                    Select Case StNom
                        Case Is < 0, Is > 101 : StNom = 101
                    End Select
                Else
                    StNom = 101
                End If
        End Select

        ANuméro = StNom
        ' Only a field equal to "F" after upper-casing gives Féminin; any other value, empty
        ' included, gives Masculin, so this constructor never yields Mixte.
        ASexe = If(StNuméroQ = "F", ESexe.Féminin, ESexe.Masculin)
        ADisqualifié = False
        AAbsent = False
        ASignature = New ClsSignature()
        APériode = New ClsSortedPériodes(Me)
        vValide = Not String.IsNullOrEmpty(ANom) AndAlso Not String.IsNullOrEmpty(APrénom)
    End Sub
    ''' <summary>
    ''' Orders by licence, name and first name using culture-sensitive string comparison; the number
    ''' is used only when those tie and this licencié's name and first name are both empty.
    ''' </summary>
    Public Function CompareTo(vLicencié As Object) As Integer Implements IComparable.CompareTo
        ' ====================================================================================================
        ' Comparaison par licence, nom, prénom puis numéro
        Dim StLicencié As ClsLicencié = DirectCast(vLicencié, ClsLicencié)
        Dim StXY = ALicence.CompareTo(StLicencié.ALicence)
        If StXY = 0 Then StXY = ANom.CompareTo(StLicencié.ANom)
        If StXY = 0 Then StXY = APrénom.CompareTo(StLicencié.APrénom)
        If StXY = 0 AndAlso String.IsNullOrEmpty(ANom) AndAlso String.IsNullOrEmpty(APrénom) Then StXY = ANuméro.CompareTo(StLicencié.ANuméro)
        Return StXY
    End Function

#Region "Maillot"
    ''' <summary>
    ''' Reverses the import mapping: 100 shows "00", 0 shows "0", and values outside 0 to 100, such
    ''' as 101 or 102, show an empty string.
    ''' </summary>
    Public ReadOnly Property Maillot As String
        ' ====================================================================================================
        ' Retourne le maillot du joueur
        Get
            Select Case ANuméro
                Case 100 : Return "00"
                Case 0 : Return "0"
                Case Is < 0, Is > 100 : Return String.Empty
                Case Else : Return ANuméro.ToString
            End Select
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Gives a licencié one ClsPériode for every period from Avant to Après, each linked back to that
''' licencié, so the replay's lookup by period finds an entry for any period in that range.
''' </summary>
Friend Class ClsSortedPériodes
    Inherits SortedList(Of EPériode, ClsPériode)

    Public Sub New(vLicencié As ClsLicencié)
        ' ====================================================================================================
        ' Constructeur
        MyBase.New(8)
        For StPériode = EPériode.Avant To EPériode.Après
            MyBase.Add(StPériode, New ClsPériode(vLicencié, StPériode))
        Next
    End Sub
End Class

''' <summary>
''' The faults of one licencié in one period, together with that licencié's in-game state and points
''' for that period.
''' </summary>
Friend Class ClsPériode
    Inherits List(Of ClsFaute)
    Implements IComparable

#Region "229 Région des propriétés"
    Public ALicencié As ClsLicencié
    Public APériode As EPériode
    Public AEnjeu As EEnJeu
    Public AEnjeuColor As KnownColor
    Public APoint As Integer
#End Region

    Public Sub New(vLicencié As ClsLicencié, vPériode As EPériode)
        ' ====================================================================================================
        ' Constructeur
        MyBase.New(6)
        ALicencié = vLicencié
        APériode = vPériode
        AEnjeu = EEnJeu.Sans
        AEnjeuColor = KnownColor.Transparent
        APoint = 0
    End Sub
    ''' <summary>
    ''' Orders by the owning licencié only and ignores the period.
    ''' </summary>
    Public Function CompareTo(vPériode As Object) As Integer Implements IComparable.CompareTo
        ' ====================================================================================================
        ' Comparaison par licencié
        With DirectCast(vPériode, ClsPériode)
            Return ALicencié.CompareTo(.ALicencié)
        End With
    End Function
End Class

''' <summary>
''' One fault: its period, type, réparation, class, report and reason text.
''' </summary>
Friend Class ClsFaute

#Region "229 Région des propriétés"
    Public AFPériode As EPériode
    Public AFTypeFaute As EFaute
    Public AFRéparation As ERéparation
    Public AFClasse As EFauteClasse
    Public AFRapport As ERapport
    Public AFMotif As String
#End Region

    Public Sub New()
        ' ====================================================================================================
        ' Constructeur
        AFPériode = EPériode.Période1
        AFTypeFaute = EFaute.Personnelle
        AFRéparation = ERéparation.LF_Aucun
        AFClasse = EFauteClasse.Sans
        AFRapport = ERapport.Sans
        AFMotif = String.Empty
    End Sub
    ''' <summary>
    ''' The six "|" fields are period, type, réparation, report, reason and class; the reason is
    ''' read from field 4, before the class in field 5, and its "~" marks become line breaks again.
    ''' </summary>
    Public Sub New(vListe As ClsTable)
        ' ====================================================================================================
        ' Constructeur
        With vListe
            AFPériode = .ItemEnum(Of EPériode)(0)
            AFTypeFaute = .ItemEnum(Of EFaute)(1)
            AFRéparation = .ItemEnum(Of ERéparation)(2)
            AFRapport = .ItemEnum(Of ERapport)(3)
            AFClasse = .ItemEnum(Of EFauteClasse)(5)
            AFMotif = .ItemTrim(4).Replace("~", SCRLF)
        End With
    End Sub
    ''' <summary>
    ''' Builds a fault for the given period, type and réparation, with no report, no class and an
    ''' empty reason.
    ''' </summary>
    Public Sub New(vPériode As EPériode, vFaute As EFaute, vRéparation As ERéparation)
        ' ====================================================================================================
        ' Constructeur
        AFPériode = vPériode
        AFTypeFaute = vFaute
        AFRéparation = vRéparation
        AFRapport = ERapport.Sans
        AFClasse = EFauteClasse.Sans
        AFMotif = String.Empty
    End Sub
End Class
