''' <summary>
''' A dialog for editing a format, match parameters and two clubs, which the user can also fill by
''' picking a match from a grid read from a CSV file. ShowDialog stores its arguments in fields.
''' Me_Load pushes those fields into the child controls, reads the match file, builds and fills the
''' grid, then sets the validate button and tooltips. Once ADimension.ShowDialog returns, the edited
''' values are read back from the controls into the ByRef arguments. Clicking a row copies that
''' match into the parameter and club controls, and every change recomputes whether B_Valider is
''' enabled.
''' </summary>
Friend Class FSaisieParamètres

    Private AToolTip As ToolTip                     '  ToolTip associé au formulaire
    ''' <summary>
    ''' When True, SP_Lecture builds a new ClsFichier even if the shared CFichierRencontre is still
    ''' usable.
    ''' </summary>
    Private AMouseButtons As Boolean
    Private AFormat As ClsFormat
    ''' <summary>
    ''' Filled by SP_Lecture once per load; SP_Affichage filters it again on each format change
    ''' without rereading the file.
    ''' </summary>
    Private AListeR As List(Of ClsRencontres)
    Private AParamètres As ClsParamètres
    Private AClubs() As ClsClub
    Private ADimension As ClsFormTaille

    Public Overloads Function ShowDialog(vMouseButtons As Boolean, ByRef vFormat As ClsFormat,
          ByRef vParamètres As ClsParamètres, ByRef vClubs() As ClsClub) As DialogResult

        ADimension = New ClsFormTaille(Me)
        AMouseButtons = vMouseButtons
        AFormat = vFormat
        AParamètres = vParamètres
        AClubs = vClubs

        ' The fields must be set before this call because Me_Load reads them when the form loads.
        ShowDialog = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, EFormatSize.Height, Nothing)

        ' The ByRef arguments are overwritten from the controls whatever DialogResult is returned,
        ' including when the dialog is left through B_Quitter.
        vFormat = U_Formats.Get_Format
        vParamètres = U_Paramètres.Get_texte
        ' The result always holds two clubs, A then B; Me_Load likewise reads indexes 0 and 1, so
        ' the caller's array needs at least two entries.
        vClubs = {U_Club_A.Get_Club, U_Club_B.Get_Club}

    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        U_Formats.Set_Format = AFormat
        U_Paramètres.Texte_Initialisation = AParamètres
        U_Club_A.Initialisation(EEquipe.A) = AClubs(0)
        U_Club_B.Initialisation(EEquipe.B) = AClubs(1)

        ' The order matters: AListeR must be read before the grid is filled, the grid set up
        ' before it is filled, and AToolTip created before SP_Active sets it.
        SP_Lecture()                'Lecture du fichier ligue pour déterminer la division f[i] pour la compétition
        SP_Grille_Initialisation()  'Initialisation de la grille
        SP_Affichage()              'Remplissage de la grille
        SP_Positionnement()
        SP_ToolTip()                'Initialisation du ToolTip
        SP_Active()
        ADimension.SetFlag()

    End Sub

    ''' <summary>
    ''' vTagRow is the ClsRencontres that SP_Affichage attached to the row in AddNewRow.
    ''' </summary>
    Private Sub U_Liste_CellMouseUp(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object) Handles U_Liste.CellMouseUp

        Dim lRencontres As ClsRencontres = vTagRow
        Dim lParamètres As ClsParamètres = U_Paramètres.Get_texte
        Dim lClub As ClsClub
        Dim lTable As ClsTable

        lParamètres.ADivision = lRencontres.ADivision
        lParamètres.ANuméro = lRencontres.ANuméro
        lParamètres.ADate = lRencontres.ADate
        ' The time text is split on ":"; item 0 becomes the hour and item 1 the minute of the
        ' parameters.
        lTable = New ClsTable(lRencontres.AHeure, ":", 2)
        lParamètres.AHeure = lTable.ItemTrim(0)
        lParamètres.AMinute = lTable.ItemTrim(1)
        lTable = Nothing
        lParamètres.ALieu = lRencontres.ASalle
        U_Paramètres.Set_texte = lParamètres
        ' Only AEntité is replaced, so the other club fields keep what the user entered.
        lClub = U_Club_A.Get_Club
        lClub.AEntité = lRencontres.AEquipe_1
        U_Club_A.Set_Club = lClub
        lClub = U_Club_B.Get_Club
        lClub.AEntité = lRencontres.AEquipe_2
        U_Club_B.Set_Club = lClub
        SP_Positionnement()

    End Sub

    Private Sub U_Paramètres_ChangeTexte(ByVal vParamètres As ClsParamètres) Handles U_Paramètres.ChangeTexte
        SP_Positionnement()
    End Sub

    ''' <summary>
    ''' The grid is refilled because SP_Affichage takes its category and sex filters from the
    ''' format.
    ''' </summary>
    Private Sub U_Formats_ChangeTexte() Handles U_Formats.ChangeTexte
        SP_Affichage()
        SP_Positionnement()
    End Sub


#Region "Subroutines internes"

    '----------------------------------------------------------------------------
    'Subroutine de lecture :
    '   - des niveaux dans le document super calendrier
    '----------------------------------------------------------------------------
    Private Sub SP_Lecture()

        Dim lListeT As List(Of ClsTable)
        Dim lFichier As ClsFichier = CFichierRencontre

        'LECTURE DU FICHIER LISTE DES RENCONTRES
        If AMouseButtons OrElse lFichier Is Nothing OrElse Not (lFichier.ACodeF = EFichierCode.Existe OrElse lFichier.ACodeF = EFichierCode.OK) Then
            lFichier = New ClsFichier(Me, Répertoire_Document, CRechercheRencontre, "csv")
        End If

        ' Stored back so later openings of the form can reuse it without asking again.
        CFichierRencontre = lFichier

        ' A new list each time, so it stays empty when the file code is neither OK nor Existe or
        ' when reading fails.
        AListeR = New List(Of ClsRencontres)

        Select Case lFichier.ACodeF
            Case EFichierCode.OK, EFichierCode.Existe
                If lFichier.Lecture_Table(lListeT, CFichierEnum.Table_Rencontres) Then
                    For Each lTable As ClsTable In lListeT
                        AListeR.Add(New ClsRencontres(lTable))
                    Next lTable
                End If
        End Select

    End Sub

    '----------------------------------------------------------------------------
    'Subroutine d'initialisation de la grille de saisie
    '----------------------------------------------------------------------------
    Private Sub SP_Grille_Initialisation()

        With U_Liste

            ' Eight columns; the two ClsCache entries cover column indexes 4 to 5, the teams, and
            ' 6 to 7, the scores.
            Call .Paramètres_Init(ADimension,
                                   New ClsColumn() {New ClsColumn("Division", 80),
                                                    New ClsColumn("Numéro", 60),
                                                    New ClsColumn("Date", 80),
                                                    New ClsColumn("Heure", 50),
                                                    New ClsColumn("A", 280),
                                                    New ClsColumn("B", 280),
                                                    New ClsColumn("A", 45),
                                                    New ClsColumn("B", 45)},
                                   New ClsCache() {New ClsCache(0, 4, 5, "Equipe"),
                                                   New ClsCache(0, 6, 7, "Score")},
                                   EGrille.Sélect, 19)
            ' Indexes 2 and 3 are the date and time columns.
            Call .Column_Init(New ClsTriColumns({2, 3}), -1, 13 + CFormBounds.Delta_Height,
                              ScrollBars.Vertical, 1)
            .Column_HeaderAlignment({0, 1, 2, 3}) = DataGridViewContentAlignment.MiddleCenter
            Call .Column_Ajuste(1)

        End With

    End Sub

    '----------------------------------------------------------------------------
    'Subroutine d'affichage de la grille de saisie
    '----------------------------------------------------------------------------
    Private Sub SP_Affichage()

        Dim lFormat As ClsFormat = U_Formats.Get_Format
        Dim lColor As KnownColor
        Dim lListeR As ClsListeRow
        ' ACatégorie True selects CU09 and False selects CU11; ASexe True gives "F" and False
        ' gives "M".
        Dim lCatégorie As String = If(lFormat.ACatégorie, CU09, CU11)
        Dim lSexe As String = If(lFormat.ASexe, "F", "M")
        Dim lRow As ClsRow

        lListeR = New ClsListeRow(AListeR.Count)

        For Each lRencontres As ClsRencontres In AListeR

            'Affichage par catégorie d'âge
            lColor = If(lRencontres.AScore_1 = String.Empty AndAlso lRencontres.AScore_2 = String.Empty,
                                          KnownColor.Wheat,
                                          KnownColor.Transparent)
            ' A division must contain the category text; for CU09 the sex is not checked. For
            ' example, with ACatégorie False and ASexe True, only divisions containing CU11 and
            ' "F" are kept.
            If lRencontres.ADivision.Contains(lCatégorie) Then
                If lRencontres.ADivision.Contains(lSexe) OrElse
                    lCatégorie = CU09 Then

                    ' The row carries the ClsRencontres so U_Liste_CellMouseUp can get it back.
                    lRow = lListeR.AddNewRow(5, lRencontres, lRencontres Is Nothing)
                    lRow.Add(lRencontres.ADivision, lColor, DataGridViewContentAlignment.MiddleLeft)
                    lRow.Add(lRencontres.ANuméro, lColor)
                    lRow.Add(lRencontres.ADate, 0, lColor)
                    lRow.Add(lRencontres.AHeure, lColor)
                    lRow.Add(lRencontres.AEquipe_1, lColor, DataGridViewContentAlignment.MiddleLeft)
                    lRow.Add(lRencontres.AEquipe_2, lColor, DataGridViewContentAlignment.MiddleLeft)
                    lRow.Add(lRencontres.AScore_1, lColor)
                    lRow.Add(lRencontres.AScore_2, lColor)

                End If
            End If

        Next lRencontres

        ' The counter shows the number returned by Ecran_Affichage for the rows that passed the
        ' filter.
        U_Nombre.Set_Nombre = U_Liste.Ecran_Affichage(lListeR)

    End Sub

    '----------------------------------------------------------------------------
    'Subroutine de positionnement du formulaire à l'initialisation
    '                                           et à la modification
    '----------------------------------------------------------------------------
    Private Sub SP_Positionnement()

        ' Starts False and is handed to each control's Modifier in turn; the button takes whatever
        ' value it holds afterwards.
        Dim lModification As Boolean = False

        U_Paramètres.Modifier(lModification)
        U_Formats.Modifier(lModification)
        U_Club_A.Modifier(lModification)
        U_Club_B.Modifier(lModification)

        'Modification du générateur de fichiers ET VALIDATION POSSIBLE
        B_Valider.Enabled = lModification

    End Sub

    '----------------------------------------------------------------------------
    'Subroutine d'initialisation des ToolTip
    '----------------------------------------------------------------------------
    Private Sub SP_ToolTip()

        ' Created once per load; SP_Active relies on it existing.
        AToolTip = New ToolTip

        With AToolTip
            .IsBalloon = True
            .SetToolTip(B_Valider, "Validation des paramètres")
            .SetToolTip(B_Quitter, "Retour")
            U_Liste.SetToolTip = "Liste des rencontres"
            U_Nombre.SetToolTip = "Nombre de rencontre"
        End With

    End Sub

    '----------------------------------------------------------------------------
    'Subroutine de positionnement des ToolTip
    '----------------------------------------------------------------------------
    Private Sub SP_Active()

        ' The global CToolTip setting turns tooltips on or off for the form and every child
        ' control together.
        Dim lToolTip As Boolean = CToolTip

        AToolTip.Active = lToolTip
        U_Formats.Active = lToolTip
        U_Paramètres.Active = lToolTip
        U_Club_A.Active = lToolTip
        U_Club_B.Active = lToolTip
        U_Nombre.Active = lToolTip
        U_Liste.Active = lToolTip

    End Sub

#End Region

End Class
