' Shows a modal list from which the user picks one licensee out of a supplied set. Rows can be
' filtered by licence number, surname, first name and club, and an option hides licences starting
' with "BC". ShowDialog stores its arguments in fields before the form loads, and Me_Load then
' builds the club choices, the grid, the rows and the tooltips in a fixed order. Every filter
' change reruns SP_Affichage and then SP_Positionnement, which enables Valider only while a row is
' selected. When the dialog closes, the grid's current selection is handed back through vRetour.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Friend Class FListeOfficiels
    'Définition des variables
    Private AToolTip As ToolTip
#Disable Warning IDE0044 ' Ajouter un modificateur readonly
    ''' <summary>
    ''' Category code received from ShowDialog; it sets the starting state of B_Majeurs and the
    ''' caption of B_Valider.
    ''' </summary>
    Private ACodeLicencié As ELicencié
    ''' <summary>
    ''' Licensee to mark in the grid; SP_Affichage compares rows with it by reference (Is), not by
    ''' value.
    ''' </summary>
    Private ALicencié As ClsLicencié
    Private AListeFichier As SortedSet(Of ClsLicencié)
    Private ATitre As String
    ''' <summary>
    ''' Stays False until Me_Load has finished, so that setting B_Majeurs.Checked during loading
    ''' does not refill the grid a second time.
    ''' </summary>
    Private AFlag As Boolean
    Private ADimension As ClsFormTaille 'Classe Form de la taille et du placement de la fenêtre.
#Enable Warning IDE0044 ' Ajouter un modificateur readonly
    Public Overloads Function ShowDialog(ByVal vCodeLicencié As ELicencié, ByVal vLicencié As ClsLicencié, ByRef vRetour As ClsLicencié, ByVal vListeFichier As SortedSet(Of ClsLicencié), ByVal vTitre As String) As DialogResult
        'Définition des variables
        Dim ARetour As DialogResult

        ' Created first because Me_Load passes it to the club combo and to the grid.
        ADimension = New ClsFormTaille(Me)

        ACodeLicencié = vCodeLicencié
        ALicencié = vLicencié
        AListeFichier = vListeFichier
        ATitre = vTitre

        'Retour de la fenêtre
        ARetour = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, EFormatSize.Height, Nothing)
        ' Read after the dialog has closed, whatever DialogResult was returned, so vRetour
        ' reflects the grid's selection even on Cancel or Abort.
        vRetour = U_Liste.Row_Sélection(Of ClsLicencié)(True)
        ShowDialog = ARetour
    End Function

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Text = ATitre
        'Définition des variables
        Dim ABoutton As Boolean
        ' The SortedSet drops repeated club names and keeps them in order.
        Dim ADClub As SortedSet(Of String) = New SortedSet(Of String)

        'Définition des variables - Licencié
        For Each ALicencié As ClsLicencié In AListeFichier
            ADClub.Add(ALicencié.AGroupement)
        Next

        U_Licence.Texte_Initialisation = String.Empty
        U_Nom.Texte_Initialisation = String.Empty
        U_Prénom.Texte_Initialisation = String.Empty
        ' "Tous" is offered as the first entry only when there are zero or several clubs; with
        ' exactly one club an empty string is passed instead.
        U_Club(ADimension, New ClsCombos(If(ADClub.Count = 1, "", "Tous"), ADClub)) = "Tous"
        U_Nombre.Nombre_Initialisation = AListeFichier.Count

        Select Case ACodeLicencié
            ' Only these three categories open with B_Majeurs checked, which hides licences
            ' beginning with "BC".
            Case ELicencié.EntraineurA, ELicencié.EntraineurB, ELicencié.Délégué_de_club : ABoutton = True
            Case Else : ABoutton = False
        End Select
        B_Majeurs.Checked = ABoutton

        B_Valider.Text = "Valider" & SCRLF & CELicencié.ETexte(ACodeLicencié, 0)

        ' Order matters: the grid must exist before rows are displayed, and rows must be displayed
        ' before SP_Positionnement reads the selection.
        SP_Grille_Initialisation()
        SP_Affichage()
        SP_Positionnement()
        SP_ToolTip()
        SP_Active()

        AFlag = True
        ADimension.SetFlag()
    End Sub

    Private Sub B_Quitter_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles B_Quitter.MouseUp
        Select Case e.Button
            ' Left click cancels and right click aborts; any other mouse button leaves
            ' DialogResult unchanged, so the dialog stays open.
            Case MouseButtons.Left : Me.DialogResult = DialogResult.Cancel
            Case MouseButtons.Right : Me.DialogResult = DialogResult.Abort
        End Select
    End Sub

    Private Sub U_Liste_CellMouseUp(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object) Handles U_Liste.CellMouseUp
        SP_Positionnement()
    End Sub

    Private Sub B_Majeurs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles B_Majeurs.CheckedChanged
        If AFlag Then
            SP_Affichage()
            SP_Positionnement()
        End If
    End Sub

    ''' <summary>
    ''' Every text change in any search field filters the whole list again.
    ''' </summary>
    Private Sub U_TextChange() Handles U_Licence.ChangeTexte, U_Nom.ChangeTexte, U_Prénom.ChangeTexte, U_Club.ChangeTexte
        SP_Affichage()
        SP_Positionnement()
    End Sub

    Private Sub B_Raz_Click(sender As Object, e As EventArgs) Handles B_RAZ.Click
        ' The club combo is not reset here; only the three text fields are cleared.
        U_Licence.Set_Texte = String.Empty
        U_Nom.Set_Texte = String.Empty
        U_Prénom.Set_Texte = String.Empty
        SP_Affichage()
        SP_Positionnement()
    End Sub

    Private Sub SP_Grille_Initialisation()
        'Définition des variables
        Dim ARetour(3) As ClsColumn
        Dim APosition As Integer

        ARetour(0) = New ClsColumn("N° Licence", 80, False, True)
        ARetour(1) = New ClsColumn("Nom", 220, False, True)
        ARetour(2) = New ClsColumn("Prénom", 200, False, True)
        ARetour(3) = New ClsColumn("Groupement", 320, False, True)

        With P_Commande1
            .Top = 20
            With U_Liste
                .Top = P_Commande1.Bottom + 1
                .Paramètres_Init(ADimension, ARetour, New ClsCache() {}, EGrille.Sélect, 19, SortOrder.None, False, True, True)
                .Column_Init(New ClsTriColumns({1}), -1, 30 + CFormBounds.Delta_Height(), ScrollBars.Vertical, 0, -1, -1, True, False)
                .Column_Ajuste(1)
                ' Each call receives the x position returned by the previous one plus its column
                ' width, so every search field lines up under its column and B_RAZ lands after the
                ' last one.
                APosition = U_Licence.Position(0, .Column_Largueur(0, -1))
                APosition = U_Nom.Position(APosition, .Column_Largueur(1, -1))
                APosition = U_Prénom.Position(APosition, .Column_Largueur(2, -1))
                APosition = U_Club.Position(APosition, .Column_Largueur(3, -1))
                B_RAZ.Left = APosition
            End With
        End With

        With P_Commande1
            .Width = U_Liste.Width + 5
        End With
    End Sub

    Private Sub SP_Affichage()
        'Définition des variables
        Dim AFlag As Boolean
        Dim ALibellé As String
        Dim ANLicence As String
        Dim ANom As String
        Dim APrénom As String
        Dim ABMajeur As Boolean
        Dim AListe As ClsListeRow

        ALibellé = U_Club.Get_Texte
        ANLicence = U_Licence.Get_Texte
        ANom = U_Nom.Get_Texte
        APrénom = U_Prénom.Get_Texte
        ABMajeur = B_Majeurs.Checked

        AListe = New ClsListeRow(AListeFichier.Count)
        For Each ALicenciéFichier As ClsLicencié In AListeFichier
            ' A row passes the club test when "Tous" is chosen or when its group exactly equals
            ' the chosen label.
            AFlag = If(ALibellé = "Tous" OrElse ALibellé = ALicenciéFichier.AGroupement, True, False)
            ' For example, with B_Majeurs checked, licence "BC123" is excluded even if all three
            ' text searches match; otherwise all three searches must succeed.
            AFlag = AFlag _
                    AndAlso (Not (ABMajeur AndAlso ALicenciéFichier.ALicence.StartsWith("BC"))) _
                    AndAlso SPC_Recherche_Texte(ALicenciéFichier.ALicence, ANLicence, True) _
                    AndAlso SPC_Recherche_Texte(ALicenciéFichier.ANom, ANom, True) _
                    AndAlso SPC_Recherche_Texte(ALicenciéFichier.APrénom, APrénom, True)
            If AFlag Then
                ' The third argument flags the row whose object is the same reference as
                ' ALicencié.
                With AListe.AddNewRow(4, ALicenciéFichier, ALicenciéFichier Is ALicencié)
                    .Add(ALicenciéFichier.ALicence)
                    .Add(ALicenciéFichier.ANom, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                    .Add(ALicenciéFichier.APrénom, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                    .Add(ALicenciéFichier.AGroupement, KnownColor.Transparent, DataGridViewContentAlignment.MiddleLeft)
                End With
            End If
        Next

        ' The counter shows the value returned by Ecran_Affichage after the rows are loaded.
        U_Nombre.Set_Nombre = U_Liste.Ecran_Affichage(AListe, 0, 0, EAffichage.SélectionDébut)
    End Sub

    Private Sub SP_Positionnement()
        ' Called after every refill and every click so that validation is only possible while a
        ' row is selected.
        B_Valider.Enabled = U_Liste.Row_SélectionPrésence(True)
    End Sub

    Private Sub SP_ToolTip()
        AToolTip = New ToolTip

        With AToolTip
            .IsBalloon = True
            .SetToolTip(B_RAZ, "Efface les zones de recherche")
            .SetToolTip(B_Majeurs, "Affichage des licenciés majeur")
            .SetToolTip(B_Valider, "Validation de la sélection")
            .SetToolTip(B_Quitter, "Retour")
            U_Liste.SetToolTip = "Liste des licenciés"
            U_Nombre.SetToolTip = "Nombre de licenciés dans la liste"

            U_Licence.SetToolTip = "Recherche numéro de licence"
            U_Nom.SetToolTip = "Recherche nom"
            U_Prénom.SetToolTip = "Recherche prénom"
            U_Club.SetToolTip = "Sélection du club"
        End With
    End Sub

    Private Sub SP_Active()
        'Définition des variables
        Dim AFlag As Boolean = CToolTip

        AToolTip.Active = AFlag
        U_Liste.Active = AFlag
        U_Nombre.Active = AFlag

        U_Licence.Active = AFlag
        U_Nom.Active = AFlag
        U_Prénom.Active = AFlag
        U_Club.Active = AFlag
    End Sub
End Class
