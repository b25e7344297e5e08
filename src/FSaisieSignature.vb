Friend Class FSaisieSignature
	Private ALocation As Point
	Private ALicencié As ClsLicencié
	Private ADimension As ClsFormTaille

	''' <summary>
	''' Fields are set before the dialog opens because Me_Load reads ALicencié and ALocation while
	''' the form is being shown.
	''' </summary>
	Public Function ShowDialog(vLocation As Point, vLicencié As ClsLicencié) As DialogResult
		ADimension = New ClsFormTaille(Me)
		ALocation = vLocation
		ALicencié = vLicencié

		Dim mResultat As DialogResult = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, EFormatSize.Libre, Nothing)
		Select Case mResultat
			Case DialogResult.OK
				' The signature is written back only on OK; Cancel leaves the licencié unchanged.
				ALicencié.ASignature = U_Signature.Valeur

			Case DialogResult.Cancel

		End Select
		Return mResultat
	End Function

	Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
		'Positionnement de la feuille 
		If ALicencié.ACodeL.AEquipe = EEquipe.B Then ALocation.X -= Me.Width
		Me.Location = ALocation

		'Signature
		With U_Signature 'USignature
			.ValeurTexte1 = "Entraineur " & ALicencié.ACodeL.AEquipe.ToString
			.ValeurTexte2 = ALicencié.ANom & " " & ALicencié.APrénom
			.Valeur = ALicencié.ASignature
		End With

		'Position des éléments
		SP_Positionnement()

		' Called last in Me_Load, after the form has been positioned and the signature control
		' filled.
		ADimension.SetFlag()
	End Sub

	''' <summary>
	''' Every text change re-runs SP_Positionnement, so the validate button stays in step with the
	''' signature.
	''' </summary>
	Private Sub U_Signature_ChangeTexte() Handles U_Signature.ChangeTexte
		SP_Positionnement()
	End Sub

	Private Sub SP_Positionnement()
		Dim mPrésent As Boolean = True
		U_Signature.Présent(mPrésent)

		' The validate button is enabled only when mPrésent is True after the U_Signature.Présent
		' call.
		B_Valider.Enabled = mPrésent
	End Sub
End Class
