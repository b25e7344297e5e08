' Dialog for the four end-of-match signatures, linking each signature control to the licensee
' found for its code in the current sheet. Load pairs the controls in the order of
' ACodeSignaturesRecto, fills each from its licensee, and sets the OK button from the controls'
' state, which is recomputed whenever any control's text changes. Only when the dialog returns OK
' are the entered signatures written back to the licensees.
Imports ElvaNor.ModEnumération
Imports ElvaNor.ModTables

Imports ElvaNor.ModEnumération.CELicencié

Friend Class FSaisieSignatureFin
    ''' <summary>
    ''' Pairs one signature control with its licensee, which is Nothing when the sheet has no
    ''' licensee for that code; the constructor shows the licensee's code and name and preloads any
    ''' stored signature.
    ''' </summary>
    Private Class ClsComposant
        Public ALicencié As ClsLicencié
        Public ASignature As USignature

        Public Sub New(vLicencié As ClsLicencié, vSignature As USignature)
            ALicencié = vLicencié
            ASignature = vSignature

            With vSignature
                If ALicencié IsNot Nothing Then
                    .ValeurTexte1 = CELicencié.EString(ALicencié.ACodeL.Data)
                    .ValeurTexte2 = ALicencié.ANom & " " & ALicencié.APrénom

                    .Valeur = ALicencié.ASignature
                Else
                    .Valeur = Nothing
                End If
            End With
        End Sub
    End Class

    Private AComposant As List(Of ClsComposant)
    Private ADimension As ClsFormTaille

    Public Shadows Function ShowDialog() As DialogResult
        Dim ARésultat As DialogResult

        ADimension = New ClsFormTaille(Me)
        ' ADimension must be created here before the form loads, because Me_Load calls SetFlag on
        ' it; opening the form another way leaves it Nothing.
        ARésultat = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, ModBounds.EFormatSize.Libre, Nothing)

        If ARésultat = DialogResult.OK Then
            ' Any result other than OK leaves every licensee's stored signature untouched.
            For Each AComp As ClsComposant In AComposant
                If AComp.ALicencié IsNot Nothing Then
                    AComp.ALicencié.ASignature = AComp.ASignature.Valeur
                End If
            Next
        End If

        Return ARésultat
    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ALicenciés As ClsListeLicenciés
        Dim ALicencié As ClsLicencié
        Dim I As Integer
        Dim AUSignature() As USignature
        Dim AListe As List(Of ELicencié)

        ' The order of these controls must match the first four codes of ACodeSignaturesRecto,
        ' since both are read by the same index I.
        AUSignature = {U_Marqueur, U_Chronométreur, U_Arbitre2, U_Arbitre1}
        AComposant = New List(Of ClsComposant)

        AListe = CELicencié.ACodeSignaturesRecto
        ALicenciés = CFeuille.ALicenciés
        ALicencié = Nothing
        For I = 0 To AUSignature.Length - 1
            ' A missing code yields Nothing rather than a stale value left in ALicencié from a
            ' previous pass.
            AComposant.Add(New ClsComposant(If(ALicenciés.TryGetValue(AListe(I), ALicencié), ALicencié, Nothing), AUSignature(I)))
        Next

        SP_Positionnement()

        ADimension.SetFlag()
    End Sub

    Private Sub U_ChangeTexte() Handles U_Marqueur.ChangeTexte, U_Chronométreur.ChangeTexte, U_Arbitre1.ChangeTexte, U_Arbitre2.ChangeTexte
        SP_Positionnement()
    End Sub

    Private Sub SP_Positionnement()
        Dim AOk As Boolean = True
        For Each AComp As ClsComposant In AComposant
            ' Every control receives the same flag, and the button is enabled only from its value
            ' after all four have been checked.
            AComp.ASignature.Présent(AOk)
        Next
        B_Valider.Enabled = AOk
    End Sub
End Class
