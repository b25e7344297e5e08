' Edits a sheet's forfeit through a sizing helper's modal loop. ShowDialog stores the sheet and
' the helper before showing, because Load reads both; after the dialog closes, OK copies team and
' reason back, Abort from the delete button resets the reason to Sans, and Cancel changes nothing.
Imports ElvaNor.ModEnumération

Friend Class FSaisieForfait

    Private AFeuille As ClsFeuille 'Feuille de référence
    Private ADimension As ClsFormTaille

    Public Overloads Function ShowDialog(ByVal vFeuille As ClsFeuille) As DialogResult
        'Retour possible : Cancel / OK / Abort
        ADimension = New ClsFormTaille(Me)

        AFeuille = vFeuille
        Dim aReponse As DialogResult = ADimension.ShowDialog(Me, V_Fond, B_Valider, B_Quitter, ModBounds.EFormatSize.Libre, Nothing)

        With AFeuille
            Select Case aReponse
                Case DialogResult.OK
                    .AForfaitEquipe = U_Equipe.Get_Enum(Of EEquipe)
                    .AForfaitMotif = U_Motif.Get_Enum(Of EForfait)

                Case DialogResult.Abort 'Bouton supprimer
                    .AForfaitMotif = EForfait.Sans
            End Select
        End With

        Return aReponse
    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With AFeuille
            Dim aEquipe As EEquipe = .AForfaitEquipe
            Dim aMotif As EForfait = .AForfaitMotif
            ' A zero (unset) reason means there is no forfeit yet, so the team picker starts on B.
            If aMotif = Nothing Then aEquipe = EEquipe.B

            U_Equipe.Tag_Enum(GetType(EEquipe)) = aEquipe
            U_Motif.Tag_Enum(GetType(EForfait)) = aMotif
            ' Delete only applies to an existing forfeit, and it closes the dialog with Abort.
            B_Supprimer.Visible = aMotif <> Nothing
        End With
        SP_Positionnement()
        ADimension.SetFlag()
    End Sub

    Private Sub B_Supprimer_MouseUp(vMouseButtons As Boolean, vTagRow As Object) Handles B_Supprimer.MouseUp
        DialogResult = DialogResult.Abort
    End Sub

    Private Sub U_Equipe_ChangeTexte() Handles U_Equipe.ChangeTexte, U_Motif.ChangeTexte
        SP_Positionnement()
    End Sub
    Private Sub SP_Positionnement()
        Dim aPremier As Boolean = True
        Dim aPresent As Boolean = False

        U_Motif.PrésentModifier(aPremier, aPresent)
        ' A nonzero reason converts to True, so the team only counts once a reason is chosen.
        If U_Motif.Get_Enum(Of EForfait) Then U_Equipe.PrésentModifier(aPremier, aPresent)
        ' Validation follows the presence flag filled in by the calls above.
        B_Valider.Enabled = aPresent
    End Sub

End Class
