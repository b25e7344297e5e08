''' <inheritdoc />
''' <summary>
''' Saisie de la liste des joueurs
''' </summary>
Partial Friend Class FListeJoueurs
    Private AToolTip As ToolTip
    Private AFormat As ClsFormat
    Private AEquipe As ModEnumération.EEquipe
    Private ATitre As String
    Private AListeCompare As SortedSet(Of String)
    Private AListeSélecter As SortedSet(Of ClsLicencié)
    Private AListeInscrit As SortedSet(Of ClsLicencié)
    Private AListeFichier As SortedSet(Of ClsLicencié)
    Private ADimension As ClsFormTaille

    ''' <summary>
    ''' Shows the form and, whatever the dialog result, hands the selected set back through
    ''' vListeFichier, so the caller's variable always ends up holding AListeSélecter rather than
    ''' the set it passed in.
    ''' </summary>
    Public Shadows Function ShowDialog(vFormat As ClsFormat, vEquipe As ModEnumération.EEquipe, vListeInscrit As SortedSet(Of ClsLicencié), ByRef vListeFichier As SortedSet(Of ClsLicencié), vTitre As String) As DialogResult
        ADimension = New ClsFormTaille(Me)
        AFormat = vFormat
        AEquipe = vEquipe
        AListeInscrit = vListeInscrit
        ' AListeFichier points to the caller's set object itself, so players moved back out of the
        ' selection are added to that same object.
        AListeFichier = vListeFichier
        ATitre = vTitre
        Dim Retour As DialogResult = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, ModBounds.EFormatSize.Height, Nothing)
        vListeFichier = AListeSélecter
        Return Retour
    End Function

    ''' <summary>
    ''' The grid must be built before SP_Affichage fills it, and SP_ToolTip must run before
    ''' SP_Active, which sets AToolTip.Active and would otherwise reach a Nothing field.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        AListeSélecter = New SortedSet(Of ClsLicencié)
        ' Snapshot of the starting selection, one "Nom Prénom Licence Maillot" key per player,
        ' which SP_Positionnement compares against to decide whether Valider is enabled.
        AListeCompare = New SortedSet(Of String)
        Dim vLicencié As ClsLicencié
        For Each vLicencié In AListeInscrit
            AListeCompare.Add($"{vLicencié.ANom} {vLicencié.APrénom} {vLicencié.ALicence} {vLicencié.Maillot}")
            AListeSélecter.Add(vLicencié)
        Next
        Me.Text = ATitre
        U_Licence.Texte_Initialisation = String.Empty
        U_Nom.Texte_Initialisation = String.Empty
        U_Prénom.Texte_Initialisation = String.Empty
        ' Default filters: a format with ACatégorie set starts as Mixte/U9; otherwise Tous, with
        ' the sex taken from ASexe (True gives Féminin, False Masculin).
        U_Sexe.Enum_Initialisation(ADimension, New ClsCombos(GetType(ModEnumération.ESexe))) = If(AFormat.ACatégorie, ModEnumération.ESexe.Mixte, If(AFormat.ASexe, ModEnumération.ESexe.Féminin, ModEnumération.ESexe.Masculin))
        U_Catégorie.Enum_Initialisation(ADimension, New ClsCombos(GetType(ModEnumération.ECatégorie))) = If(AFormat.ACatégorie, ModEnumération.ECatégorie.U9, ModEnumération.ECatégorie.Tous)
        U_Nb_Source.Nombre_Initialisation = AListeFichier.Count
        SP_Grille_Initialisation()
        SP_Affichage()
        SP_Positionnement()
        SP_ToolTip()
        SP_Active()
        ADimension.SetFlag()
    End Sub

    ''' <summary>
    ''' vMouseButtons True opens the player for editing; False takes the player out of the selection
    ''' and back into the source list.
    ''' </summary>
    Private Sub U_Liste_Sélecter_CellMouseUp(vMouseButtons As Boolean, vTagRow As Object) Handles U_Liste_Sélecter.CellMouseUp
        Dim vLicencié As ClsLicencié = CType(vTagRow, ClsLicencié)
        If vMouseButtons Then
            ' The team is set on the player before the edit form opens.
            vLicencié.ACodeL.AEquipe = AEquipe
            Dim VLicenciés = CFeuille.ALicenciés
            Dim vTable As ClsTable = Nothing
            Dim vForm As FSaisieLicencié
            Dim vDialogResult As DialogResult
            vForm = New FSaisieLicencié
            vDialogResult = vForm.ShowDialog(vLicencié, False, vTable)
            vForm.Dispose()
            ' On OK the edited values come back in vTable by position: 0 name, 1 first name, 2
            ' full name, 3 licence, 4 number, 5 grouping.
            If vDialogResult = DialogResult.OK Then
                vLicencié.ANom = vTable.ItemTrim(0)
                vLicencié.APrénom = vTable.ItemTrim(1)
                vLicencié.ANomPrénom = vTable.ItemTrim(2)
                vLicencié.ALicence = vTable.ItemTrim(3)
                vLicencié.ANuméro = vTable.ItemInt(4)
                vLicencié.AGroupement = vTable.ItemTrim(5)
            End If
        Else
            AListeSélecter.Remove(vLicencié)
            AListeFichier.Add(vLicencié)
        End If
        SP_Affichage()
        SP_Positionnement()
    End Sub

    Private Sub U_Liste_Source_CellMouseUp(vMouseButtons As Boolean, vTagRow As Object) Handles U_Liste_Source.CellMouseUp
        ' At most 10 players can be selected; once there are 10, a click adds nothing and only
        ' refreshes the screen.
        If AListeSélecter.Count < 10 Then
            AListeSélecter.Add(CType(vTagRow, ClsLicencié))
            ' The search boxes are cleared after each pick so the source list shows every eligible
            ' player again.
            U_Licence.Set_Texte = String.Empty
            U_Nom.Set_Texte = String.Empty
            U_Prénom.Set_Texte = String.Empty
        End If
        SP_Affichage()
        SP_Positionnement()
    End Sub

    Private Sub U_ChangeTexte() Handles U_Nom.ChangeTexte, U_Prénom.ChangeTexte, U_Licence.ChangeTexte,
                                      U_Sexe.ChangeTexte, U_Catégorie.ChangeTexte
        SP_Affichage()
        SP_Positionnement()
    End Sub

    Private Sub B_Raz_Click(sender As Object, e As EventArgs) Handles B_RAZ.Click
        U_Licence.Set_Texte = String.Empty
        U_Nom.Set_Texte = String.Empty
        U_Prénom.Set_Texte = String.Empty
        SP_Affichage()
        SP_Positionnement()
    End Sub

    Private Sub SP_Grille_Initialisation()
        ' Seven columns (indices 0 to 6), shared by both grids so their layouts line up;
        ' ClsTriColumns({3, 1, 2}) sorts by Maillot, then Nom, then Prénom.
        Dim vColumns(6) As ClsColumn
        vColumns(0) = New ClsColumn("N° Licence", 80, False, True)
        vColumns(1) = New ClsColumn("Nom", 200, False, True)
        vColumns(2) = New ClsColumn("Prénom", 170, False, True)
        vColumns(3) = New ClsColumn("Maillot", 60, False, True)
        vColumns(4) = New ClsColumn("Cat.", 70, False, True)
        vColumns(5) = New ClsColumn("Sexe", 75, False, True)
        vColumns(6) = New ClsColumn("Surc.", 60, False, True)
        Dim vTop As Integer
        With U_Liste_Sélecter
            .Paramètres_Init(ADimension, vColumns, New ClsCache() {}, ModEcran.EGrille.Sélect, 19, , False, True, False)
            ' The selection grid is sized for 10 rows, matching the 10-player limit.
            .Column_Init(New ClsTriColumns({3, 1, 2}), , 10, ScrollBars.Vertical)
            vTop = .Bottom
        End With
        With P_Commande1
            .Top = vTop + 16
            vTop = .Bottom
        End With
        With U_Liste_Source
            .Top = vTop
            .Paramètres_Init(ADimension, vColumns, New ClsCache() {}, ModEcran.EGrille.Sélect, 19, , False, True, True)
            .Column_Init(New ClsTriColumns({3, 1, 2}), , 18 + ModTables.CFormBounds.Delta_Height, ScrollBars.Vertical)
            .Column_Ajuste(1)
            ' vTop is used here as a horizontal offset: each search control is placed at the
            ' running offset with the width of its column, and the result becomes the next offset.
            ' The Maillot and Surc. columns have no search box, so only their widths are added,
            ' and B_RAZ ends up right after the last column.
            vTop = U_Licence.Position(0, .Column_Largueur(0))
            vTop = U_Nom.Position(vTop, .Column_Largueur(1))
            vTop = U_Prénom.Position(vTop, .Column_Largueur(2))
            vTop += .Column_Largueur(3)
            vTop = U_Catégorie.Position(vTop, .Column_Largueur(4))
            vTop = U_Sexe.Position(vTop, .Column_Largueur(5))
            vTop += .Column_Largueur(6)
            B_RAZ.Left = vTop
        End With
    End Sub

    Private Sub SP_Affichage()
        Dim vCatégorie As ModEnumération.ECatégorie = U_Catégorie.Get_Enum(Of ModEnumération.ECatégorie)
        Dim vSexe As ModEnumération.ESexe = U_Sexe.Get_Enum(Of ModEnumération.ESexe)
        Dim vMaillot As String = "BC" & U_Licence.Get_Texte
        Dim vNom As String = U_Nom.Get_Texte
        Dim vPrénom As String = U_Prénom.Get_Texte
        Dim vBoolean1 As Boolean
        Dim vBoolean2 As Boolean
        Dim vBoolean3 As Boolean
        Dim vBoolean4 As Boolean
        Dim vLicencié As ClsLicencié
        Dim vListeLicencié As SortedSet(Of ClsLicencié)
        Dim vNumber As Integer
        Dim vListeRow As ClsListeRow
        Dim vUEcran As UEcran
        ' Two passes: the first puts AListeSélecter in U_Liste_Sélecter with no filtering;
        ' vBoolean1 is then set, so the second pass puts AListeFichier in U_Liste_Source with all
        ' filters applied.
        For Each vListeLicencié In {AListeSélecter, AListeFichier}
            vUEcran = If(vBoolean1, U_Liste_Source, U_Liste_Sélecter)
            vListeRow = New ClsListeRow(vListeLicencié.Count)
            For Each vLicencié In vListeLicencié
                If vBoolean1 Then
                    ' vNumber is the category code given to the category cell, from 0 for an empty
                    ' category to 5 for U07; an empty category always passes the category filter.
                    Select Case vLicencié.ACatégorie
                        Case String.Empty
                            vNumber = 0
                            vBoolean3 = True
                        Case ModTables.CU11
                            vNumber = 1
                            vBoolean3 = vCatégorie = ModEnumération.ECatégorie.Tous Or vCatégorie = ModEnumération.ECatégorie.U11
                        Case ModTables.CU10
                            vNumber = 2
                            vBoolean3 = vCatégorie = ModEnumération.ECatégorie.Tous Or vCatégorie = ModEnumération.ECatégorie.U11
                        Case ModTables.CU09
                            vNumber = 3
                            ' U09 players also show under the U11 filter when their surclassement
                            ' is "D11".
                            vBoolean3 = vCatégorie = ModEnumération.ECatégorie.Tous Or vCatégorie = ModEnumération.ECatégorie.U9 Or vLicencié.ASurclassement = "D11"
                        Case ModTables.CU08
                            vNumber = 4
                            vBoolean3 = vCatégorie = ModEnumération.ECatégorie.Tous Or vCatégorie = ModEnumération.ECatégorie.U9
                        Case ModTables.CU07
                            vNumber = 5
                            ' And binds tighter than Or, so this reads Tous Or (U9 And "D9"): a
                            ' U07 player shows under the U9 filter only with surclassement "D9".
                            ' With the U11 filter, a U07 player is hidden.
                            vBoolean3 = vCatégorie = ModEnumération.ECatégorie.Tous Or vCatégorie = ModEnumération.ECatégorie.U9 And vLicencié.ASurclassement = "D9"
                        Case Else
                            vBoolean3 = False
                    End Select
                    ' Mixte lets every sex through; otherwise the player's sex must equal the
                    ' filter.
                    vBoolean4 = vSexe = ModEnumération.ESexe.Mixte OrElse vLicencié.ASexe = vSexe
                    ' A player already selected is never listed in the source grid, so the same
                    ' player cannot be added twice. The licence search text gets a "BC" prefix
                    ' before it is matched against ALicence.
                    vBoolean2 = vBoolean3 AndAlso vBoolean4 AndAlso Not AListeSélecter.Contains(vLicencié) AndAlso
                                ModSousProgrammes.SPC_Recherche_Texte(vLicencié.ALicence, vMaillot, True) AndAlso
                                ModSousProgrammes.SPC_Recherche_Texte(vLicencié.ANom, vNom, True) AndAlso
                                ModSousProgrammes.SPC_Recherche_Texte(vLicencié.APrénom, vPrénom, True)
                Else
                    vBoolean2 = True
                End If
                If vBoolean2 Then
                    ' Seven cells per row, in the order of the columns defined in
                    ' SP_Grille_Initialisation.
                    With vListeRow.AddNewRow(7, vLicencié)
                        .Add(vLicencié.ALicence)
                        .Add(vLicencié.ANom, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                        .Add(vLicencié.APrénom, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                        .Add(vLicencié.ANuméro, vLicencié.Maillot)
                        .Add(vNumber, vLicencié.ACatégorie)
                        .Add(vLicencié.ASexe, vLicencié.ASexe.ToString)
                        .Add(vLicencié.ASurclassement)
                    End With
                End If
            Next
            With vUEcran
                .Ecran_Affichage(vListeRow, 0, 0, ModEcran.EAffichage.Début)
            End With
            vBoolean1 = True
        Next
    End Sub

    Private Sub SP_Positionnement()
        Dim vBoolean As Boolean
        Dim vNbJoueur As Integer = AListeSélecter.Count
        Dim vSexe As ModEnumération.ESexe = U_Sexe.Get_Enum(Of ModEnumération.ESexe)
        ' The count shows orange while fewer players are selected than CNbJoueur requires for the
        ' chosen sex.
        Dim vColor As KnownColor = If(vNbJoueur < ModTables.CNbJoueur(vSexe), KnownColor.Orange, KnownColor.Info)
        With U_Nb_Sélecter
            .Set_Nombre = vNbJoueur
            .BackColor = vColor
        End With
        ' The source count is the number of rows displayed, so it follows the active filters.
        U_Nb_Source.Set_Nombre = U_Liste_Source.Row_Count
        ' The source grid is locked once 10 players are selected, matching the limit in
        ' U_Liste_Source_CellMouseUp.
        U_Liste_Source.Enabled = vNbJoueur < 10
        ' Valider is enabled only when the selection differs from the snapshot taken at load.
        ' Example: 8 players at start, one removed and another added gives 8 again, but the new
        ' player's key is not in AListeCompare, so Valider is enabled. Renaming a player through
        ' the edit form changes the key and enables it as well.
        If vNbJoueur <> AListeCompare.Count Then
            vBoolean = True
        Else
            For Each vLicencié As ClsLicencié In AListeSélecter
                If Not AListeCompare.Contains($"{vLicencié.ANom} {vLicencié.APrénom} {vLicencié.ALicence} {vLicencié.Maillot}") Then
                    vBoolean = True
                    Exit For
                End If
            Next
        End If
        B_Valider.Enabled = vBoolean
    End Sub

    Private Sub SP_ToolTip()
        ' Balloon tips for the plain buttons; the custom controls get their text through their own
        ' SetToolTip property.
        AToolTip = New ToolTip
        With AToolTip
            .IsBalloon = True
            .SetToolTip(B_RAZ, "Efface les zones de recherche")
            .SetToolTip(B_Valider, "Validation des joueurs sélectionnés")
            .SetToolTip(B_Quitter, "Retour")
        End With
        U_Liste_Sélecter.SetToolTip = "Liste des joueurs"
        U_Liste_Source.SetToolTip = "Liste des licenciés"
        U_Licence.SetToolTip = "Recherche numéro de licence"
        U_Nom.SetToolTip = "Recherche nom"
        U_Prénom.SetToolTip = "Recherche prénom"
        U_Catégorie.SetToolTip = "Sélection de la catégorie"
        U_Sexe.SetToolTip = "Sélection du sexe"
        U_Nb_Sélecter.SetToolTip = "Nombre de joueurs sélecté"
        U_Nb_Source.SetToolTip = "Nombre de joueurs dans la liste"
    End Sub

    Private Sub SP_Active()
        ' The global CToolTip setting switches every tooltip on or off together, both the form's
        ' ToolTip and each custom control's own.
        Dim vToolTip As Boolean = ModTables.CToolTip
        AToolTip.Active = vToolTip
        U_Liste_Sélecter.Active = vToolTip
        U_Liste_Source.Active = vToolTip
        U_Licence.Active = vToolTip
        U_Nom.Active = vToolTip
        U_Prénom.Active = vToolTip
        U_Catégorie.Active = vToolTip
        U_Sexe.Active = vToolTip
        U_Nb_Sélecter.Active = vToolTip
        U_Nb_Source.Active = vToolTip
    End Sub
End Class
