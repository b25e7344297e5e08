''' <summary>
''' Shows a modal dialog for editing a foul's class, reason and report, and writes the edited values
''' back to the given ClsFaute only when the result is OK. ShowDialog stores the title and foul
''' before showing the form, and Me_Load reads them, so the form must be opened through this
''' overload. Technical player or coach fouls show the class selector and hide the report choice;
''' other fouls do the reverse. Every text change rechecks whether the validate button is enabled.
''' </summary>
Friend Class FSaisieRapport
	Private ATitre As String
	Private AFaute As ClsFaute
	Private ATechnique As Boolean
	Private ADimension As ClsFormTaille

	Public Function ShowDialog(vTitre As String, vFaute As ClsFaute) As DialogResult
		ADimension = New ClsFormTaille(Me)
		ATitre = vTitre
		AFaute = vFaute

		Dim mResultat As DialogResult = ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, EFormatSize.Libre, Nothing)
		Select Case mResultat
			Case DialogResult.OK
				' A technical foul keeps the chosen class and forces the report to Sans; any other
				' foul gets class 0 and the chosen report.
				AFaute.AFClasse = If(ATechnique, U_Classe.Get_Enum(Of EFauteClasse), 0)
				AFaute.AFMotif = U_Motif.Valeur
				AFaute.AFRapport = If(ATechnique, ERapport.Sans, U_Rapport.Get_Enum(Of ERapport))

			Case DialogResult.Cancel

		End Select
		Return mResultat
	End Function

	Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
		'Titre
		U_Texte.Texte_Initialisation = ATitre

		Dim mRapport As ERapport
		Select Case AFaute.AFTypeFaute
			Case EFaute.Technique_Joueur, EFaute.Technique_Coach
				ATechnique = True
				mRapport = ERapport.Sans
			Case Else
				ATechnique = False
				mRapport = AFaute.AFRapport
		End Select

		'Classe
		Dim mCombos As New ClsCombos([Enum].GetValues(GetType(EFauteClasse)).Length)
		For Each mEnum In [Enum].GetValues(GetType(EFauteClasse))
			mCombos.Add(New ClsCombo(mEnum, CFauteClasse(CInt(mEnum)).ToString, CInt(mEnum)))
		Next
		Dim mPosition As Rectangle
		With U_Classe
			.Enum_Initialisation(ADimension, mCombos) = AFaute.AFClasse
			.Visible = ATechnique
			mPosition = .Bounds
		End With

		'Motif
		With U_Motif
			.ValeurCadre = "Motif de la faute"
			.Valeur = AFaute.AFMotif
			If ATechnique = True Then
				' The reason box moves below the class selector and shrinks by the same amount, so
				' its bottom edge stays fixed.
				.Top = mPosition.Bottom + 15
				.Height -= mPosition.Height + 15
			End If
		End With

		'Rapport
		With U_Rapport
			.Tag_Enum(GetType(ERapport)) = mRapport
			.Visible = Not ATechnique
		End With

		'Position des éléments
		SP_Positionnement()

		ADimension.SetFlag()
	End Sub

	Private Sub U_ChangeTexte() Handles U_Rapport.ChangeTexte, U_Classe.ChangeTexte, U_Motif.ChangeTexte
		SP_Positionnement()
	End Sub

	Private Sub SP_Positionnement()
		Dim mPrésent As Boolean = True
		Dim mModifier As Boolean = False

		U_Classe.Modifier(mModifier)
		U_Motif.Modifier(mModifier)

		U_Rapport.PrésentModifier(mPrésent, mModifier)

		' mPrésent starts True and mModifier False, and both are passed to the controls before
		' this test.
		B_Valider.Enabled = mPrésent And mModifier
	End Sub
End Class
