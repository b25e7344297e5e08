' Dialog for adding, editing or deleting the fouls of one licensed person, either a player or the
' coach, on the current period of the score sheet. ShowDialog stores the person and hands display
' to ClsFormTaille. Load then picks the radio group and default foul, builds the two grids, draws
' them with SP_Affichage and sets what can be chosen with SP_Positionnement. ASélection is the
' shared state: Nothing means a new foul is being entered; otherwise it is the foul clicked in a
' grid, and clicks and radio changes rerun SP_Positionnement. Valider adds a foul and closes with
' OK, Modifier edits the selection in place and closes with Yes, and Supprimer removes it and
' closes with Cancel.
Imports ElvaNor.ModEnumération

Partial Friend Class FSaisieFaute
    ''' <summary>
    ''' Restriction levels that SP_Positionnement applies to the foul radio group when an existing
    ''' foul is selected; Sans disables the whole group.
    ''' </summary>
    Private Enum ELType
        Tous
        SansD
        SansUTD
        Sans
    End Enum
    Private ALicencié As ClsLicencié
    ''' <summary>
    ''' True when the person's function is Entraineur; this decides 3 foul slots instead of 5 and
    ''' which radio group is used.
    ''' </summary>
    Private AEntraineur As Boolean
    Private ARapport As ERapport
    Private ARéparation As ERéparation
    ''' <summary>
    ''' Whichever of U_Faute_Joueur or U_Faute_Entraineur is visible, so the rest of the code reads
    ''' and writes the foul type without testing AEntraineur again.
    ''' </summary>
    Private AChoix As URadios
    ''' <summary>
    ''' The foul clicked in a grid; Nothing puts the form in new-foul mode.
    ''' </summary>
    Private ASélection As ClsFaute
    Private ADimension As ClsFormTaille
    ''' <summary>
    ''' Use this overload rather than the base ShowDialog, because Me_Load reads ALicencié and
    ''' ADimension and they are only set here.
    ''' </summary>
    Public Overloads Function ShowDialog(vLicencié As ClsLicencié) As DialogResult
        Me.ALicencié = vLicencié
        ADimension = New ClsFormTaille(Me)
        Return ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, ModBounds.EFormatSize.Libre, Nothing)
    End Function
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim Type As EFaute
        Me.AEntraineur = (Me.ALicencié.ACodeL.AFonction = EFonctions.Entraineur)
        Me.ARéparation = ERéparation.LF_Aucun
        Me.AChoix = If(Me.AEntraineur, Me.U_Faute_Entraineur, Me.U_Faute_Joueur)
        Me.ARapport = ERapport.Sans
        ' The coach's default foul is Technique_Banc and a player's is Personnelle; the same
        ' defaults are restored when a selection is cleared in U_Fautes_CellClick.
        Type = If(Me.AEntraineur, EFaute.Technique_Banc, EFaute.Personnelle)
        ' Runs before SP_Affichage, which fills the columns created here.
        Me.SP_Grille_Initialisation()
        Me.U_Joueur.Text = "Faute " & If(Me.AEntraineur, "de l'entraineur - ", "du Joueur n° " & Me.ALicencié.Maillot & " - ") & Me.ALicencié.ANomPrénom
        With Me.U_Faute_Joueur
            .Visible = Not Me.AEntraineur
            .Tag_Enum(GetType(EFaute)) = Type
        End With
        With Me.U_Faute_Entraineur
            .Visible = Me.AEntraineur
            .Tag_Enum(GetType(EFautes_Entraineur)) = Type
        End With
        If Me.AEntraineur Then
            ' The coach's radio group is shorter, so the form and label shrink by the height
            ' difference; for example heights of 120 and 80 remove 39 pixels.
            Dim Ecart As Integer = Me.U_Faute_Joueur.Height - Me.U_Faute_Entraineur.Height - 1
            Me.Height -= Ecart
            Me.U_Joueur.Height -= Ecart
        End If
        Me.U_Réparation.Tag_Enum(GetType(ERéparation)) = Me.ARéparation
        Me.ASélection = Nothing
        Me.B_Supprimer.Enabled = False
        ' Drawing comes before positioning because SP_Positionnement reads the radio value that
        ' was just set.
        Me.SP_Affichage()
        Me.SP_Positionnement()
        ' Called last, once all sizes have been adjusted.
        Me.ADimension.SetFlag()
    End Sub
    ''' <summary>
    ''' Any radio change can alter which types or repairs are allowed, so availability is
    ''' recomputed.
    ''' </summary>
    Private Sub U_ChangeTexte() Handles U_Réparation.ChangeTexte, U_Faute_Entraineur.ChangeTexte, U_Faute_Joueur.ChangeTexte
        Me.SP_Positionnement()
    End Sub
    ''' <summary>
    ''' vTagCell is the ClsFaute stored with the cell by SP_Affichage.
    ''' </summary>
    Private Sub U_Fautes_CellClick(vMouseButtons As Boolean, vTagRow As Object, vTagCell As Object) Handles U_Fautes.CellClick, U_Faute_Plus.CellClick
        Dim Faute As ClsFaute
        Dim Modif As Boolean
        Dim Type As EFaute
        Dim Réparation As ERéparation
        Faute = DirectCast(vTagCell, ClsFaute)
        Select Case ModTables.CFeuille.APériodes
            ' A foul can be clicked only in its own period or in the one after it. In VB
            ' CInt(True) is -1, so when the next value is MiTemps one more is added, which skips
            ' the half-time slot.
            Case Faute.AFPériode, Faute.AFPériode + 1 - CInt(Faute.AFPériode + 1 = EPériode.MiTemps)
                ' Clicking the foul that is already selected toggles it off and returns the form
                ' to new-foul mode.
                Modif = (Me.ASélection Is Nothing OrElse Not Me.ASélection Is Faute)
                If Modif Then
                    With Faute
                        Me.ASélection = Faute
                        Type = .AFTypeFaute
                        Réparation = .AFRéparation
                        Me.ARapport = .AFRapport
                    End With
                Else
                    Me.ASélection = Nothing
                    Type = If(Me.AEntraineur, EFaute.Technique_Banc, EFaute.Personnelle)
                    Réparation = ERéparation.LF_Aucun
                    Me.ARapport = ERapport.Sans
                End If
                Me.AChoix.Set_Enum = Type
                Me.U_Réparation.Set_Enum = Réparation
                ' Deletion is offered only for a foul of the current period itself, not for one
                ' from the previous period.
                Me.B_Supprimer.Enabled = Modif AndAlso ModTables.CFeuille.APériodes = Faute.AFPériode
                Me.SP_Affichage()
                Me.SP_Positionnement()
        End Select
    End Sub
    Private Sub B_Valider_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_Valider.Click
        Dim Période As EPériode
        Dim Type As EFaute
        Dim Réparation As ERéparation
        Dim Annule As Boolean
        ' A new foul is always filed under the sheet's current period.
        Période = ModTables.CFeuille.APériodes
        Type = Me.AChoix.Get_Enum(Of EFaute)()
        Réparation = Me.U_Réparation.Get_Enum(Of ERéparation)()
        If Not Me.AEntraineur Then
            With Me.ALicencié.APériode(Période).AEnjeu
                ' For a player whose current period is marked Sans or Modifié, the entry must be
                ' confirmed; Cancel leaves the dialog open and adds nothing.
                If .Equals(EEnJeu.Sans) OrElse .Equals(EEnJeu.Modifié) Then
                    With New FAvertissement()
                        Select Case .ShowDialog(True, ModTables.SCRLF & "Confirmez-vous la faute disqualifiante" & ModTables.SCRLF & "du Joueur n° " & Me.ALicencié.Maillot & " - " & Me.ALicencié.ANomPrénom & ModTables.SCRLF & " qui n'est pas enjeu ?", HorizontalAlignment.Center)
                            Case DialogResult.OK
                            Case DialogResult.Cancel : Annule = True
                        End Select
                        .Dispose()
                    End With
                End If
            End With
        End If
        If Not Annule Then
            ' Setting DialogResult closes the modal form; OK tells the caller that a foul was
            ' added.
            Me.ALicencié.APériode(Période).Add(New ClsFaute(Période, Type, Réparation))
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub B_Modifier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_Modifier.Click
        ' Only the type and repair change; the foul keeps its period and stays in the same list.
        If Not Me.ASélection Is Nothing Then
            With Me.ASélection
                .AFTypeFaute = Me.AChoix.Get_Enum(Of EFaute)()
                .AFRéparation = Me.U_Réparation.Get_Enum(Of ERéparation)()
            End With
        End If
        Me.DialogResult = DialogResult.Yes
    End Sub
    Private Sub B_Supprimer_MouseUpTempo(vMouseButtons As Boolean, vTagRow As Object) Handles B_Supprimer.MouseUp
        ' Removes from the current period's list, which matches the rule in U_Fautes_CellClick
        ' that only enables B_Supprimer for fouls of that period.
        Me.ALicencié.APériode(ModTables.CFeuille.APériodes).Remove(Me.ASélection)
        Me.DialogResult = DialogResult.Cancel
    End Sub
#Region "GRILLE"
    Private Sub SP_Grille_Initialisation()
        Dim Column As ClsColumn()
        Dim Right As Integer
        ' The first column is 60 pixels wide, followed by one 35-pixel column per foul slot: 3 for
        ' the coach, extended to 5 for a player below.
        Column = {New ClsColumn("Etat", 60, False, True), New ClsColumn(String.Empty, 35, False, True), New ClsColumn(String.Empty, 35, False, True), New ClsColumn(String.Empty, 35, False, True)}
        If Not Me.AEntraineur Then
            ReDim Preserve Column(5)
            Column(4) = New ClsColumn(String.Empty, 35, False, True)
            Column(5) = New ClsColumn(String.Empty, 35, False, True)
        End If
        With U_Fautes
            .Paramètres_Init(ADimension, Column, New ClsCache() {}, ModEcran.EGrille.Normal, 30, SortOrder.None, False, True, False)
            .Column_Init(New ClsTriColumns(SortOrder.None, New Integer() {}), -1, 1, ScrollBars.None, 0, -1, -1, True, False)
            Right = .Right
        End With
        ' The extra grid holds a single overflow cell; its "6" header is replaced in SP_Affichage.
        Column = {New ClsColumn("6", 35, False, True)}
        With U_Faute_Plus
            ' Placed 2 pixels to the right of the main grid so that it reads as one more column.
            .Left = Right + 2
            .Paramètres_Init(ADimension, Column, New ClsCache() {}, ModEcran.EGrille.Normal, 30, SortOrder.None, False, True, False)
            .Column_Init(New ClsTriColumns(SortOrder.None, New Integer() {}), -1, 1, ScrollBars.None, 0, -1, -1, True, False)
        End With
    End Sub
    Private Sub SP_Affichage()
        Dim Multiple As Boolean
        Dim Outil As Boolean
        Dim Modif As Boolean
        Dim Période As EPériode
        Dim Period As EPériode
        Dim PtF As EPériode
        Dim Colonne As EPériode
        Dim Cellule As String
        Dim Faute As List(Of ClsFaute)
        Dim FauteS As ClsFaute
        Dim Couleur As Drawing.KnownColor
        Dim NbF As Integer
        Dim NbUTD As Integer
        Dim I As Integer
        Dim J As Integer
        Dim Titre As ClsTable
        Dim TF As ClsRow
        Dim TP As ClsRow
        Dim LF As ClsListeRow
        Dim LP As ClsListeRow
        Period = ModTables.CFeuille.APériodes
        Faute = Me.ALicencié.APériode(Period)
        FauteS = New ClsFaute
        ' The header list starts with "Période", followed by one display period number per foul
        ' cell added.
        Titre = New ClsTable(6) From {"Période"}
        J = 0
        '   Grille Faute
        LF = New ClsListeRow(1)
        ' The first cell of the row is the "Faute" label, which lines up with the "Période"
        ' header.
        TF = LF.AddNewRow(5, Faute)
        TF.Add("Faute", Drawing.KnownColor.Control)
        '   Grille Faute +
        LP = New ClsListeRow(1)
        TP = LP.AddNewRow(1, Faute)
        ' Fouls from every period are walked in period order, so cells appear chronologically and
        ' NbF ends as the total count.
        For Période = EPériode.Période1 To EPériode.Période8
            For Each Elément As ClsFaute In Me.ALicencié.APériode(Période)
                NbF += 1
                FauteS = Elément
                Colonne = FauteS.AFPériode
                Couleur = Drawing.KnownColor.Transparent
                Select Case Period
                    ' The same one-period-ahead test as in U_Fautes_CellClick marks the fouls that
                    ' can still be clicked in PaleTurquoise.
                    Case Colonne, Colonne + 1 - CInt(Colonne + 1 = EPériode.MiTemps)
                        Modif = True
                    Case Else
                        Modif = False
                End Select
                Select Case FauteS.AFTypeFaute
                    Case EFaute.Antisportive, EFaute.Technique_Joueur, EFaute.Technique_Coach
                        NbUTD += 1
                    ' A disqualifying foul is drawn OrangeRed and stops the GD marker being added
                    ' below.
                    Case EFaute.Disqualifiante_Joueur, EFaute.Disqualifiante_Coach
                        Outil = True
                        Couleur = Drawing.KnownColor.OrangeRed
                    Case EFaute.Bagarre_Joueur, EFaute.Bagarre_Coach
                        Multiple = True
                End Select
                ' Once a fight foul has been seen, neither it nor any later foul gets a cell; the
                ' D and F cells are added after the loop.
                If Not Multiple Then
                    ' After half-time one is subtracted, since CInt(True) is -1, so the display
                    ' numbers close the gap left by the MiTemps slot.
                    Titre.Add(Colonne + CInt(Colonne >= EPériode.MiTemps))
                    Cellule = CEFautes.EString(FauteS.AFTypeFaute) & CERéparation.EString(FauteS.AFRéparation)
                    TF.Add(Cellule, If(FauteS Is Me.ASélection, Drawing.KnownColor.DodgerBlue, If(Modif, Drawing.KnownColor.PaleTurquoise, Couleur)), FauteS)
                End If
            Next
        Next
        '   Outil
        If Multiple Then
            ' FauteS and Colonne still hold the last foul the loop visited.
            Couleur = If(FauteS Is Me.ASélection, Drawing.KnownColor.DodgerBlue, If(Colonne = Period, Drawing.KnownColor.PaleTurquoise, Drawing.KnownColor.OrangeRed))
            PtF = Colonne + CInt(Colonne >= EPériode.MiTemps)
            ' NbF includes the fight foul. At exactly the slot count (5 for a player), D takes the
            ' last main cell and F spills into the extra grid. At one more, D and F share the
            ' extra cell, whose header becomes PtF through J.
            Select Case NbF
                Case If(Me.AEntraineur, 3, 5)
                    TF.Add("D" & CERéparation.EString(FauteS.AFRéparation), Couleur, FauteS)
                    TP.Add("F")
                    Titre.Add(PtF)
                Case If(Me.AEntraineur, 4, 6)
                    TP.Add("D" & CERéparation.EString(FauteS.AFRéparation) & "F", Couleur, FauteS)
                    J = PtF
                Case Else
                    TF.Add("D" & CERéparation.EString(FauteS.AFRéparation), Couleur, FauteS)
                    Titre.Add(PtF)
            End Select
            If NbF > 0 Then
                For I = NbF To If(Me.AEntraineur, 3, 5) - 1
                    TF.Add("F")
                Next
            End If
        Else
            If Not Outil Then
                ' GD is added after two antisportive or technical fouls, or on a coach's third
                ' foul. The -1 means a player never matches on count, because NbF is never
                ' negative.
                If NbUTD >= 2 OrElse If(Me.AEntraineur, 3, -1) = NbF Then
                    ' When the main row is already full, GD goes into the extra grid instead.
                    TF = If(NbF = If(Me.AEntraineur, 3, 5), TP, TF)
                    TF.Add("GD", If(Colonne = Period, Drawing.KnownColor.Transparent, Drawing.KnownColor.OrangeRed))
                End If
            End If
        End If
        With U_Fautes
            .Column_HeaderText = Titre.ToArray
            .Ecran_Affichage(LF, 0, 0, ModEcran.EAffichage.Début)
        End With
        With U_Faute_Plus
            .Column_HeaderText = {If(J = 0, " ", J.ToString)}
            ' The extra grid is shown only when something was added to TP; a count of zero
            ' converts to False.
            .Visible = TP.Count
            .Ecran_Affichage(LP, 0, 0, ModEcran.EAffichage.Début)
        End With
    End Sub
    Private Sub SP_Positionnement()
        Dim Enjeu As Boolean
        Dim Sélection As Boolean
        Dim Rapport As Boolean
        Dim Dernière As Boolean
        With Me.ALicencié.APériode
            Dim Faut As List(Of ClsFaute)
            Dim F1 As ClsFaute = Nothing
            Dim Période As EPériode
            Dim PériodeS As EPériode
            Dim Compte As Integer
            Const PC As Integer = 6
            Dim E As ELType = ELType.Sans
            Dim E1 As EFaute
            Dim A1 As Integer
            Dim C1 As Integer
            PériodeS = ModTables.CFeuille.APériodes
            ' Totals the fouls in all periods. F1 ends as the last foul of the last non-empty
            ' period, and an existing selection is compared with it.
            For Période = EPériode.Période1 To EPériode.Période8
                Faut = .Item(Période)
                C1 = Faut.Count
                If C1 Then
                    Compte += C1
                    F1 = Faut(C1 - 1)
                End If
            Next
            ' New-foul mode: entry is open only with no disqualifying or fight foul, not exactly
            ' two antisportive or technical fouls, and fewer than 3 (coach) or 6 (player) fouls.
            If Me.ASélection Is Nothing Then
                A1 = 0
                Rapport = False
                For Période = EPériode.Période1 To EPériode.Période8
                    For Each F1 In .Item(Période)
                        Select Case F1.AFTypeFaute
                            Case EFaute.Antisportive, EFaute.Technique_Joueur, EFaute.Technique_Coach
                                A1 += 1
                            Case EFaute.Disqualifiante_Joueur, EFaute.Disqualifiante_Coach
                                Rapport = True
                            Case EFaute.Bagarre_Joueur, EFaute.Bagarre_Coach
                                Rapport = True
                        End Select
                    Next
                Next
                Période = PériodeS
                Enjeu = Not Rapport AndAlso A1 <> 2 AndAlso If(Me.AEntraineur, 3, 6) <> Compte
                Sélection = True
                Dernière = False
                ' The Bagarre_Joueur argument becomes False from 5 fouls on, because Compte < PC -
                ' 1 needs Compte of at most 4.
                Me.AChoix.Enabled(Enjeu AndAlso Compte < PC - 1, New [Enum]() {EFaute.Bagarre_Joueur}) = Enjeu
            Else
                ' The most recent foul can be changed freely, unless the total has reached PC, in
                ' which case the group is disabled.
                If Me.ASélection Is F1 Then
                    E = If(Compte = PC, ELType.Sans, ELType.Tous)
                Else
                    E1 = Me.ASélection.AFTypeFaute
                    Select Case E1
                        ' Changing an antisportive or technical foul never offers the
                        ' disqualifying or fight types.
                        Case EFaute.Antisportive, EFaute.Technique_Joueur, EFaute.Technique_Coach
                            E = ELType.SansD
                        Case Else
                            ' Counts the other fouls that are neither Personnelle nor
                            ' Technique_Banc. From two on, SansUTD hands only the two plain types
                            ' to Enabled.
                            A1 = 0
                            For Période = EPériode.Période1 To EPériode.Période8
                                For Each F1 In .Item(Période)
                                    If Not F1 Is Me.ASélection Then
                                        Select Case F1.AFTypeFaute
                                            Case EFaute.Personnelle, EFaute.Technique_Banc
                                            Case Else
                                                A1 += 1
                                        End Select
                                    End If
                                Next
                            Next
                            E = If(A1 < 2, ELType.SansD, ELType.SansUTD)
                    End Select
                End If
                With Me.AChoix
                    Select Case E
                        Case ELType.Tous : .Enabled = True
                        Case ELType.SansD
                            Me.AChoix.Enabled(True, New [Enum]() {EFaute.Disqualifiante_Joueur, EFaute.Bagarre_Joueur, EFaute.Disqualifiante_Coach, EFaute.Bagarre_Coach}) = False
                        Case ELType.SansUTD
                            Me.AChoix.Enabled(False, New [Enum]() {EFaute.Personnelle, EFaute.Technique_Banc}) = True
                        Case Else : .Enabled = False
                    End Select
                End With
                ' In edit mode, the enjeu check below uses the selected foul's own period rather
                ' than the current one.
                Période = Me.ASélection.AFPériode
                Enjeu = (E <> ELType.Sans)
                Sélection = False
                Dernière = True
            End If
            With .Item(Période).AEnjeu
                ' For a period marked Sans or Modifié, Personnelle, Antisportive and
                ' Technique_Joueur are passed to Enabled with False.
                If .Equals(EEnJeu.Sans) OrElse .Equals(EEnJeu.Modifié) Then
                    Me.AChoix.Enabled(New [Enum]() {EFaute.Personnelle, EFaute.Antisportive, EFaute.Technique_Joueur}) = False
                End If
            End With
            With Me.U_Réparation
                Select Case Me.AChoix.Get_Enum(Of EFaute)()
                    ' With a fight type chosen, only LF_1 and Compensé are passed with Enjeu. Any
                    ' other type enables or disables the whole repair group.
                    Case EFaute.Bagarre_Joueur, EFaute.Bagarre_Coach : Me.U_Réparation.Enabled(Enjeu, New [Enum]() {ERéparation.LF_1, ERéparation.Compensé}) = False
                    Case Else : .Enabled = Enjeu
                End Select
            End With
        End With
        Me.AChoix.PrésentModifier(Enjeu, Sélection)
        Me.U_Réparation.PrésentModifier(Enjeu, Sélection)
        With Me.B_Valider
            .Enabled = Enjeu AndAlso Sélection
            ' Valider and Modifier are shown alternately, according to whether a foul is selected.
            .Visible = Not Dernière
        End With
        With Me.B_Modifier
            .Enabled = Enjeu AndAlso Sélection
            .Visible = Dernière
        End With
    End Sub
#End Region
End Class
