' Edits the text of one kind of anomaly (reserve, claim or incident) held by a sheet. ShowDialog
' stores the sheet and the kind, shows the form, then writes back according to the dialog result.
' Load fills the motif control from the sheet, and the validate button is enabled only while that
' text is marked as modified.
Option Strict On
Option Explicit On 
Option Infer Off


Friend Class FSaisieAnomalie

    Private AFeuille As ClsFeuille
    Private AType As ModEnumération.EAnomalie
    Private ADimension As ClsFormTaille

    '********************************************************************************************
    Public Overloads Function ShowDialog(vFeuille As ClsFeuille, vType As ModEnumération.EAnomalie) As DialogResult
        ADimension = New ClsFormTaille(Me)
        AFeuille = vFeuille
        AType = vType
        Dim vRep As DialogResult = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, ModBounds.EFormatSize.Libre, Nothing)
        ' OK stores the typed text and Abort clears the entry, while any other result leaves the
        ' sheet unchanged.
        Select Case vRep
            Case Windows.Forms.DialogResult.OK
                AFeuille.AAnomalie(AType) = U_Motif.Valeur
            Case Windows.Forms.DialogResult.Abort
                AFeuille.AAnomalie(AType) = String.Empty
            Case Else
        End Select
        Return vRep
    End Function

    '********************************************************************************************
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim vTitre As String
        Select Case AType
            Case ModEnumération.EAnomalie.Réserves
                vTitre = "Saisie d'une réserve"
            Case ModEnumération.EAnomalie.Réclamations
                vTitre = "Saisie d'une réclamation"
            ' Any kind other than reserves or claims gets the incident title.
            Case Else
                vTitre = "Motif de l'incident"
        End Select
        With U_Motif
            .ValeurCadre = vTitre
            .Valeur = AFeuille.AAnomalie(AType)
        End With
        SP_Positionnement()
        ADimension.SetFlag()
    End Sub

    Private Sub U_Motif_ChangeTexte() Handles U_Motif.ChangeTexte
        SP_Positionnement()
    End Sub

    Private Sub SP_Positionnement()
        ' This runs on Load and on every text change, so the button always tracks
        ' U_Motif.Modifier.
        B_Valider.Enabled = U_Motif.Modifier
    End Sub

End Class
