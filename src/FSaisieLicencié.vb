''' <summary>
''' Modal entry form for adding or editing a licencié (player, coach or official) of the current
''' sheet CFeuille. ShowDialog stores the licencié and the mode, then shows the form through a
''' ClsFormTaille. Me_Load collects the sheet's licenciés into a sorted set. It then picks labels
''' and a proposed shirt or order value from the licencié's function, and seeds the fields. Every
''' text change reruns SP_Positionnement, which checks the shirt number and the name against the
''' other licenciés, colours the fields and sets the buttons. When the form closes, ShowDialog turns
''' the shirt field into an order number and packs the entries into a six-slot ClsTable for OK or
''' Yes; other results leave vTable untouched.
''' </summary>
Friend Class FSaisieLicencié

#Region "Déclaration des variables de la fenêtre"
    ''' <summary>
    ''' Licencié being entered, set by ShowDialog before the form loads; compared by reference in
    ''' SP_Positionnement so it is never counted as its own duplicate.
    ''' </summary>
    Private ALicencié As ClsLicencié
    ''' <summary>
    ''' Filled once in Me_Load from the sheet's licenciés for each key of CELicencié; both duplicate
    ''' checks in SP_Positionnement scan it.
    ''' </summary>
    Private AListeFichier As Generic.SortedSet(Of ClsLicencié)
    ''' <summary>
    ''' AModification selects the input character sets and the visibility of the delete and add
    ''' buttons; AFlagActivated makes Me_Activated's focus step run only on the first activation.
    ''' </summary>
    Private AModification, AFlagActivated As Boolean 'Correction pour éviter focus multiples
    ''' <summary>
    ''' Created anew on each ShowDialog call; it displays the form, and Me_Load calls its SetFlag
    ''' once setup is done.
    ''' </summary>
    Private ADimension As ClsFormTaille

#End Region

#Region "Affichage du formulaire"

    Public Shadows Function ShowDialog(ByVal vLicencié As ClsLicencié, ByVal vModification As Boolean, ByRef vTable As ClsTable) As DialogResult

        'Declaration de l'objet Dimension de la fenêtre
        ADimension = New ClsFormTaille(Me)

        'Declaration des variables de la fenêtre
        ALicencié = vLicencié
        AModification = vModification
        ' ALicencié and AModification must be set before this call, since showing the form runs
        ' Me_Load, which reads both.
        Dim ValRetour As DialogResult = ADimension.ShowDialog(Me, V_Fond, B_Valider, B_Quitter, ModBounds.EFormatSize.Libre, Nothing)

        'Retour des données
        Dim Args As String = U_Maillot.Get_Texte
        Dim Ordre As Integer
        ' Turns the shirt field into a display order, the reverse of the mapping in Me_Load: "00"
        ' gives 100, "100" gives 0 and empty gives 101. Other text gives its integer value, with
        ' non-numbers or values outside 0 to 101 falling back to 101; for example "7" gives 7 and
        ' "abc" gives 101.
        Select Case Args
            Case "00"
                Ordre = 100 'entraineur
            Case "100"
                Ordre = 0 'demander
            Case ""
                Ordre = 101 'defaut d'autre joueurs
            Case Else
                If Integer.TryParse(Args, Ordre) Then
                    If Ordre < 0 OrElse Ordre > 101 Then Ordre = 101
                Else
                    Ordre = 101
                End If
        End Select

        Select Case ValRetour
            Case DialogResult.OK
                Dim sNom As String = U_Nom.Get_Texte
                Dim sPrénom As String = U_Prénom.Get_Texte
                ' Combined name is the surname, a space, the piece of the first name that
                ' SPC_SubChaînes returns for start 0 and length 1, then a dot.
                Dim Nom As String = sNom & " " & SPC_SubChaînes(sPrénom, 0, 1) & "." 'Nom réuni
                ' Slots are surname, first name, combined name, licence, order and group, in that
                ' order.
                vTable = New ClsTable(6) From {sNom, sPrénom, Nom, U_Licence.Get_Texte, Ordre, U_Groupement.Get_Texte}

            Case DialogResult.Yes 'Lancer l'ajout de joueur
                ' Yes asks for another licencié to be added: text slots stay empty, the licence
                ' slot carries "BC" for a player and "VT" otherwise, and the order comes from the
                ' shirt field.
                vTable = New ClsTable(6) From {String.Empty, String.Empty, String.Empty, If(ALicencié.ACodeL.AFonction = EFonctions.Joueur, "BC", "VT"), Ordre, String.Empty}

            ' Cancel, like the Abort set by B_Supprimer, returns without touching vTable.
            Case DialogResult.Cancel
        End Select
        Return ValRetour
    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Choix de la feuille 
        Dim vListe As ClsListeLicenciés = CFeuille.ALicenciés
        Dim Test As ClsLicencié = Nothing
        '// Récupération liste des licenciés
        AListeFichier = New Generic.SortedSet(Of ClsLicencié)
        ' Only keys the sheet's list actually holds are added; Test is reused as the out value.
        For Each rLicencié As ELicencié In CELicencié.Keys
            If vListe.TryGetValue(rLicencié, Test) Then AListeFichier.Add(Test)
        Next

        'Recherche du type de licencié à modifier/ajouter
        With ALicencié
            Dim sLicencié, sFicheLicencié As String
            Dim Groupement As String = String.Empty '/!\ Utilisé plus bas si groupement utile
            Dim Full, VisibleMaillot, VisibleGroup As Boolean

            Select Case .ACodeL.AFonction
                Case EFonctions.Entraineur
                    sLicencié = "Entraineur"
                    sFicheLicencié = CELicencié.EString(.ACodeL.Data) & " équipe " & .ACodeL.AEquipe.ToString
                    ' Coaches and officials put their index in Groupement, which seeds the hidden
                    ' shirt field and so becomes the order that ShowDialog returns.
                    Groupement = .ACodeL.AIndex.ToString
                    ' A coach counts as empty when name, first name and licence are all blank, or
                    ' when the licencié has any signature.
                    Full = String.IsNullOrEmpty(.ANom & .APrénom & .ALicence) OrElse .ASignature.Count <> 0
                    'Pas de groupement pour entraineur
                Case EFonctions.Officiel
                    sLicencié = "Officiel"
                    sFicheLicencié = CELicencié.ETexte(.ACodeL.Data, 1)
                    Groupement = .ACodeL.AIndex.ToString
                    Full = String.IsNullOrEmpty(.ANom & .APrénom & .ALicence & .AGroupement)
                    VisibleGroup = True
                Case Else
                    sLicencié = "Joueur"
                    sFicheLicencié = "Joueur équipe " & .ACodeL.AEquipe.ToString
                    ' A player is new when name, first name and licence are all empty; then a free
                    ' number is proposed, otherwise the current ANuméro is kept.
                    Full = String.IsNullOrEmpty(.ANom & .APrénom & .ALicence)
                    Dim MaxPlus1%
                    If Full Then
                        ' Seeded with 3 so Max always has a value and an empty team gets 4 as its
                        ' first proposal.
                        Dim Recherche As Generic.SortedSet(Of Integer) = New Generic.SortedSet(Of Integer) From {3}
                        Dim Ordre As Integer
                        For Each CodeL As ELicencié In CELicencié.ACodeJoueurs(.ACodeL.AEquipe)
                            If vListe.TryGetValue(CodeL, Test) Then
                                Ordre = Test.ANuméro
                                ' Numbers 101 and 102 are left out, so they never push Max past
                                ' 100.
                                If Ordre <> 101 AndAlso Ordre <> 102 Then
                                    Recherche.Add(Test.ANuméro)
                                End If
                            End If
                        Next
                        'Je cherche s'il y a un trou depuis 0 si le suivant dépasse 100
                        MaxPlus1 = Recherche.Max + 1
                        ' Example: numbers {3, 5, 7} give 8; with {3, 100}, Max + 1 is 101, so the
                        ' scan from 0 finds 0 free and proposes 0. If every number from 0 to 100
                        ' is taken, the loop ends at 101.
                        If MaxPlus1 > 100 Then
                            MaxPlus1 = 0
                            Do
                                If Not Recherche.Contains(MaxPlus1) Then Exit Do
                                MaxPlus1 += 1
                            Loop While MaxPlus1 <= 100
                        End If
                    Else
                        MaxPlus1 = .ANuméro
                    End If
                    ' 100 is shown as "00", 0 as "0", out-of-range values as empty and anything
                    ' else as its digits; ShowDialog reads these back as 100, 0, 101 and the
                    ' number.
                    Select Case MaxPlus1
                        Case 100 'Dans le cas d'un entraineur
                            Groupement = "00"
                        Case 0
                            Groupement = "0" 'À compléter par la demande d'ordre d'affichage
                        Case Is < 0, Is > 100
                            Groupement = String.Empty
                        Case Else 'Ajout des autres joueurs
                            Groupement = MaxPlus1.ToString
                    End Select
                    VisibleMaillot = True
            End Select

            'Modification des critères
            Me.Text = "Saisie " & sLicencié
            U_Licencié.Text = sFicheLicencié
            With U_Nom
                .Texte_Initialisation = ALicencié.ANom
                ' New entries use the AlphaNomJeune character set for all three name fields;
                ' modifications use upper-case sets.
                .ValeurASCII = If(AModification, EASCII.AlphaMaj, EASCII.AlphaNomJeune)
            End With
            With U_Prénom
                .Texte_Initialisation = ALicencié.APrénom
                .ValeurASCII = If(AModification, EASCII.AlphaMaj, EASCII.AlphaNomJeune)
            End With

            With U_Licence
                .Texte_Initialisation = ALicencié.ALicence
                .ValeurASCII = If(AModification, EASCII.AlphaNumMaj, EASCII.AlphaNomJeune)
            End With
            With U_Maillot
                .Texte_Initialisation = Groupement
                .Visible = VisibleMaillot
            End With
            With U_Groupement
                .Texte_Initialisation = ALicencié.AGroupement
                .Visible = VisibleGroup
            End With
            With B_Supprimer
                ' Delete is offered only when editing a non-empty licencié while the sheet is
                ' still in the Avant period; SP_Positionnement reads this visibility to choose the
                ' buttons.
                .Visible = AModification AndAlso Not Full AndAlso CFeuille.APériodes = EPériode.Avant
            End With
        End With
        ' First pass, so colours and buttons are right before any text changes.
        Call SP_Positionnement()

        ADimension.SetFlag()
    End Sub

#End Region

    Private Sub Me_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If AFlagActivated = False Then
            'Mise à l'activation pour éviter l'activation multiple
            AFlagActivated = True
            ' Focuses the first field, in this order, whose Présent is False.
            For Each rText As UTexte In New UTexte() {U_Nom, U_Prénom, U_Licence, U_Maillot, U_Groupement}
                If Not rText.Présent Then
                    rText.Focus()
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Any edit in the five fields re-evaluates validity and button state.
    ''' </summary>
    Private Sub U_ChangeTexte() Handles U_Prénom.ChangeTexte, U_Licence.ChangeTexte, U_Groupement.ChangeTexte, U_Nom.ChangeTexte, U_Maillot.ChangeTexte
        Call SP_Positionnement()
    End Sub

#Region "Validations"

    ''' <summary>
    ''' Abort makes ShowDialog return without filling vTable.
    ''' </summary>
    Private Sub B_Supprimer_MouseUpTempo(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object) Handles B_Supprimer.MouseUp
        'Lancer la suppression
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

#End Region

#Region "Positionnement"

    Private Sub SP_Positionnement()
        Dim Test As ClsLicencié = Nothing

        Dim vFeuille As ClsFeuille = CFeuille

        Dim AMaillot As String = U_Maillot.Get_Texte
        Dim sNom As String = U_Nom.Get_Texte
        Dim sPrénom As String = U_Prénom.Get_Texte
        Dim ALicence As String = U_Licence.Get_Texte

        Dim Present, Modifier, Supprimer, SupprimerVisible, SupprimerAffiché, OrdreOk, NomOk As Boolean
        Present = True
        Modifier = False
        Supprimer = False
        SupprimerVisible = False
        OrdreOk = True
        NomOk = True

        Select Case ALicencié.ACodeL.AFonction
            Case EFonctions.Joueur
                With U_Maillot
                    SupprimerVisible = .Modifier 'Si n° de maillot visible, permettre sa suppression
                    If Not String.IsNullOrEmpty(AMaillot) Then
                        Dim Valeur As Integer
                        ' Accepted shirt values are "00", "0", or one or two characters that parse
                        ' to 1 to 99, so "05" passes while "100" and "-1" fail. A valid value
                        ' already used by another player of the same team, compared as text with
                        ' Maillot, makes OrdreOk false.
                        If AMaillot = "00" OrElse AMaillot = "0" OrElse (AMaillot.Length <= 2 AndAlso Integer.TryParse(AMaillot, Valeur) AndAlso Valeur < 100 AndAlso Valeur > 0) Then
                            'Valeur entre 0 et 100
                            For Each rLicencié As ClsLicencié In AListeFichier
                                If rLicencié IsNot ALicencié AndAlso
                            rLicencié.ACodeL.AFonction = EFonctions.Joueur AndAlso
                            rLicencié.ACodeL.AEquipe = ALicencié.ACodeL.AEquipe AndAlso
                            rLicencié.Maillot = AMaillot Then
                                    OrdreOk = False 'Valeur embarrassante
                                    Exit For
                                End If
                            Next
                        Else
                            OrdreOk = False
                        End If
                    Else
                        OrdreOk = False
                    End If
                    ' Shirt text is coloured as valid when the field is Présent and either
                    ' unchanged or changed to an accepted, unused value.
                    .Set_ColorText = .Présent AndAlso
                        (Not .Modifier OrElse (.Modifier AndAlso OrdreOk))
                    Call .PrésentColor(Present)
                    ' From here OrdreOk holds Present, not the result of the uniqueness check
                    ' above.
                    OrdreOk = Present
                    Call .PrésentModifier(Present, Modifier)
                End With
            Case EFonctions.Officiel
                With U_Groupement
                    Call .Présent(Supprimer)
                    Call .Modifier(SupprimerVisible) 'Si groupement visible, permettre sa suppression
                    Call .PrésentModifier(Present, Modifier)
                End With
        End Select

        'Vérification du Nom et Prénom et Licence
        For Each rLicencié As ClsLicencié In AListeFichier
            If rLicencié IsNot ALicencié Then
                ' A duplicate needs surname, first name and licence all equal to another entry;
                ' matching only two of them is accepted.
                If rLicencié.ANom = sNom AndAlso
            rLicencié.APrénom = sPrénom AndAlso
            rLicencié.ALicence = ALicence Then
                    NomOk = False
                    Exit For
                End If
            End If
        Next

        'Affichage du nom et prénom et licence
        With U_Nom
            ' Supprimer becomes true if any field is Présent, and SupprimerVisible if any field
            ' reports Modifier.
            Supprimer = Supprimer OrElse .Présent
            SupprimerVisible = SupprimerVisible OrElse .Modifier
            .Set_ColorText = NomOk
            Call .PrésentModifier(Present, Modifier)
        End With
        With U_Prénom
            Supprimer = Supprimer OrElse .Présent
            SupprimerVisible = SupprimerVisible OrElse .Modifier
            .Set_ColorText = NomOk
            Call .PrésentModifier(Present, Modifier)
        End With
        With U_Licence
            Supprimer = Supprimer OrElse .Présent
            SupprimerVisible = SupprimerVisible OrElse .Modifier
            .Set_ColorText = NomOk
            Call .PrésentModifier(Present, Modifier)
        End With

        'Positionnement des boutons
        With B_Supprimer
            SupprimerAffiché = .Visible
            ' Delete stays disabled while any field reports a change, so a record can only be
            ' deleted unedited.
            .Enabled = Not SupprimerVisible
        End With
        With B_Valider
            ' Caption is "Modifier" when delete is shown for an existing record, otherwise
            ' "Valider".
            .Text = If(SupprimerAffiché, "Modifier", "Valider")
            ' Validation needs Present and Modifier set and no duplicate name.
            .Enabled = Present AndAlso Modifier AndAlso NomOk
        End With
        With B_Ajouter
            ' Add is enabled only when no checked field is Présent and OrdreOk holds. It is shown
            ' in modification mode without delete, while the period is below 6 if
            ' AFormat.ANbPériode is set, or below 4 otherwise.
            .Enabled = If(Supprimer, False, OrdreOk)
            .Visible = AModification AndAlso Not SupprimerAffiché AndAlso
            (vFeuille.APériodes < (If(vFeuille.AFormat.ANbPériode, 6, 4)))
        End With
    End Sub

#End Region

End Class
