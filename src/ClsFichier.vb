''' <summary>
''' Describes one file by folder, optional sub-path, prefix, name, suffix and extension, and records
''' each outcome in ACodeF. Every read and write rebuilds the full name through SP_Create_File,
''' which also creates missing folders. Lecture loads the whole text into ATexte; Lecture_Table,
''' Lecture_Ligne and Lecture_Section call it first whenever ACodeF is not OK, then parse ATexte as
''' delimited rows or as bracketed sections of name=value lines. Ecriture_Codage stores the plain
''' text and writes it through SPC_Codage.
''' </summary>
Friend Class ClsFichier

	Public APath As String
	Public APostPath As String
	Public APréFile As String
	Public AFile As String
	Public APostFile As String
	Public AExtension As String
	Public ADate As DateTime
	Public ACodeF As EFichierCode
	Public ATexte As String

	Public Sub New(vPath As String, vFile As String, vExtension As String)
		APath = vPath : APostPath = String.Empty : APréFile = String.Empty : AFile = vFile : APostFile = String.Empty : AExtension = vExtension
		ADate = Nothing
		ATexte = String.Empty
		ACodeF = EFichierCode.Absent
		Dim vFileInfo As System.IO.FileInfo : Dim vFichier As String = String.Empty
		Try
			If Not String.IsNullOrEmpty(AFile) Then
				If Me.SP_Create_File(APostPath, vFichier) Then
					vFileInfo = New System.IO.FileInfo(vFichier)
					If vFileInfo.Exists Then
						' Opening and closing at once checks the file can be read; an IOException
						' such as a lock ends in Ouvert.
						vFileInfo.OpenRead().Close()
						ADate = vFileInfo.LastWriteTime
						ACodeF = EFichierCode.Existe
					Else
						ACodeF = EFichierCode.Absent
					End If
				Else
					ACodeF = EFichierCode.Défaut
				End If
			Else
				ACodeF = EFichierCode.Défaut
			End If
		Catch ex As System.IO.IOException
			ACodeF = EFichierCode.Ouvert
		Catch ex As Exception
			ACodeF = EFichierCode.Erreur
		End Try
	End Sub
	Public Sub New(vMe As Form, vPath As String, vFile As String, vExtension As String)
		APath = vPath : APostPath = String.Empty : APréFile = String.Empty : AFile = vFile : APostFile = String.Empty : AExtension = vExtension
		ADate = Nothing
		ATexte = String.Empty
		ACodeF = EFichierCode.Absent
		Dim vOpenFileDialog As OpenFileDialog = Nothing
		Try
			vOpenFileDialog = New OpenFileDialog() With {.InitialDirectory = APath, .FileName = AFile, .Filter = String.Format(CFiles, AExtension)}
			If vOpenFileDialog.ShowDialog(vMe) = DialogResult.OK Then
				Dim vFileInfo As New System.IO.FileInfo(vOpenFileDialog.FileName)
				Me.ADate = vFileInfo.LastWriteTime
				' The choice is split into folder, bare name and extension without dot, so
				' SP_Create_File rebuilds the same path: list.csv gives list and csv.
				APath = vFileInfo.DirectoryName : AFile = vFileInfo.Name : If AFile.Contains(".") Then AFile = AFile.Replace(vFileInfo.Extension, String.Empty)
				AExtension = vFileInfo.Extension.Replace(".", String.Empty)
				Me.Lecture(System.Text.Encoding.UTF8)
				' Text over three characters that begins with FEM passes through SPC_Décodage.
				If (ACodeF = EFichierCode.OK) AndAlso (ATexte.Length > 3) AndAlso (ATexte.Substring(0, 3) = "FEM") Then ATexte = SPC_Décodage(ATexte)
			Else
				ACodeF = EFichierCode.Cancel
			End If
		Catch ex As System.IO.IOException
			ACodeF = EFichierCode.Ouvert
		Catch ex As Exception
			ACodeF = EFichierCode.Erreur
		Finally
			If vOpenFileDialog IsNot Nothing Then vOpenFileDialog.Dispose()
		End Try
		If ACodeF <> EFichierCode.OK Then ATexte = String.Empty
	End Sub

	''' <summary>
	''' Succeeds when the first parsed row matches one of vTables in width and trimmed names; the
	''' header is then removed and each data row resized to that width. vListe receives whatever was
	''' parsed even on failure, header included, and mismatches go to SPC_Debugger.
	''' </summary>
	Public Function Lecture_Table(ByRef vListe As List(Of ClsTable), ParamArray vTables As ClsTable()) As Boolean

		'Gestion des double SCRLF
		'Validation Table
		If ACodeF <> EFichierCode.OK Then Lecture(System.Text.Encoding.UTF8)

		'Declaration
		Dim vSéparateur1 As Char : Dim vSéparateur2 As Char
		Dim vB As Boolean : Dim vBOK As Boolean
		Dim vTable As ClsTable : Dim vTableA As ClsTable
		Dim vI As Integer
		Dim vTableErreur As ClsTable
		Dim AListe As New List(Of ClsTable)
		vTableErreur = New ClsTable()

		'Vérification
		Dim ATexte = Me.ATexte
		If String.IsNullOrEmpty(ATexte) = False Then

			'Initialisation
			vSéparateur1 = SCR : vB = ATexte.Contains(CStr(vSéparateur1))
			' SCR is the row separator when present, otherwise SLF.
			If Not vB Then vSéparateur1 = SLF : vB = ATexte.Contains(CStr(vSéparateur1))

			'Décodage
			If vB Then

				'Remplacement désordonné
				If vSéparateur1 = SLF Then
					ATexte = ATexte.Replace(SCR, " ")
				Else
					ATexte = ATexte.Replace(SLF, " ")
				End If
				Dim ADoubleE As String : ADoubleE = Chr(32) + Chr(32)
				' Runs of spaces collapse by halving, four becoming two then one; spaces inside
				' fields shrink too.
				While ATexte.Contains(ADoubleE)
					ATexte = ATexte.Replace(ADoubleE, Chr(32))
				End While
				' A space after a row separator is dropped; the column separator is then ';' if
				' the first row has one, else ','.
				ATexte = ATexte.Replace(SLF + Chr(32), SLF).Replace(SCR + Chr(32), SCR)

				'Recherche séparateur
				vSéparateur2 = If(ATexte.Substring(0, ATexte.IndexOf(vSéparateur1)).Contains(";") = True, ";", ",")

				'Décodage Séparateur de ligne
				AListe = Me.SP_Décodage(ATexte, vSéparateur1, vSéparateur2)

				'Validation
				If AListe.Count Then

					'Validation Séparateur de colonne
					vTable = AListe(0)
					vI = vTable.Count : vBOK = False
					For Each vTableA In vTables
						If vTableA.Count = vI Then

							'Validation des noms
							vBOK = True
							For vI2 As Integer = 0 To vI - 1
								If vTableA.ItemTrim(vI2) <> vTable.ItemTrim(vI2) Then
									' Each mismatch records the expected name, then the found one.
									vTableErreur.Add(vTableA.ItemTrim(vI2) + SCRLF + vTable.ItemTrim(vI2) + SCRLF) : vBOK = False
								End If
							Next
							If vBOK Then

								'Gestion des tailles
								AListe.RemoveAt(0)
								For vI2 As Integer = AListe.Count - 1 To 0 Step -1
									vTable = AListe(vI2)
									' A blank line parses as one empty field and is dropped.
									If (vTable.Count = 1) AndAlso (vTable(0) = String.Empty) Then
										AListe.RemoveAt(vI2) : Continue For
									End If
									While vTable.Count < vI : vTable.Add(String.Empty) : End While
									' Rows are padded with empty fields or cut to the header
									' width; with 7 header columns a 5-field row gains two empties
									' and a 9-field row loses two.
									While vTable.Count > vI : vTable.RemoveAt(vTable.Count - 1) : End While
								Next

							End If

						Else
							vBOK = False
						End If
						If vBOK Then Exit For
					Next
					If vBOK Then
						ACodeF = EFichierCode.OK
					Else
						vTableErreur.Add("Erreur fichier taille : " + vI.ToString + " -> " + AFile) : ACodeF = EFichierCode.Défaut
					End If

				End If

			Else
				ACodeF = EFichierCode.Défaut
			End If

		Else
			ACodeF = EFichierCode.Défaut
		End If

		'Debugger
		If (ACodeF <> EFichierCode.OK) AndAlso (vTableErreur.Count <> 0) Then
			vTableErreur.Add(SCRLF) : SPC_Debugger = vTableErreur.Join(SCRLF)
		End If

		'Retour
		vListe = AListe
		Return ACodeF = EFichierCode.OK
	End Function
	Public Function Lecture_Ligne(vSection As String, vName As String, vDéfaut As String) As String

		'Validation Table
		If ACodeF <> EFichierCode.OK Then Lecture(System.Text.Encoding.UTF8)

		'Déclaration
		Dim vB As Boolean
		Dim vLigne As String = vDéfaut

		' A leading SCRLF lets a section on the first line split like the others, each piece
		' starting with its name and ].
		Dim vList As New ClsTable(SCRLF + Me.ATexte, SCRLF + "[")
		For Each vLine2 As String In vList.ToArray
			If vLine2.StartsWith(vSection + "]") Then
				Dim vLine3 = vLine2.Replace(vSection + "]", String.Empty)
				Dim vList2 As New ClsTable(vLine3, SCRLF)
				For Each vLine4 As String In vList2.ToArray
					If vLine4.StartsWith(vName + "=") Then
						vLigne = vLine4.Replace(vName + "=", String.Empty) : vB = True : Exit For
					End If
				Next
				If vB Then Exit For
			End If
		Next
		' A missing entry sets Erreur, so the next Lecture_* call rereads the file, and vDéfaut is
		' returned.
		Me.ACodeF = If(vB, EFichierCode.OK, EFichierCode.Erreur)

		'Retour du texte
		Return vLigne
	End Function
	Public Function Lecture_Section(vSection As String) As ClsTable

		'Validation Table
		If ACodeF <> EFichierCode.OK Then Lecture(System.Text.Encoding.UTF8)

		'Déclaration
		Dim vClsTable As New ClsTable()

		Dim vList As New ClsTable(Me.ATexte, "[")
		For Each vLine2 As String In vList.ToArray
			If vLine2.StartsWith(vSection + "]") Then
				' The first line, the rest of the header after ], is dropped; other lines are
				' returned raw, and a missing section gives an empty table.
				vClsTable = New ClsTable(vLine2, SCRLF) : vClsTable.RemoveAt(0)
				Exit For
			End If
		Next

		'Retour du texte
		Return vClsTable
	End Function

	Public Sub Lecture(vEncoding As System.Text.Encoding)
		Try
			Dim vFichier As String = String.Empty
			If Me.SP_Create_File(APostPath, vFichier) Then
				If System.IO.File.Exists(vFichier) Then
					Me.ATexte = System.IO.File.ReadAllText(vFichier, vEncoding)
					ACodeF = EFichierCode.OK
				Else
					ACodeF = EFichierCode.Absent
				End If
			Else
				ACodeF = EFichierCode.Défaut
			End If
		Catch ex As System.IO.IOException
			ACodeF = EFichierCode.Ouvert
		Catch ex As Exception
			ACodeF = EFichierCode.Erreur
		End Try
		If ACodeF <> EFichierCode.OK Then ATexte = String.Empty
	End Sub
	Public Function Ecriture_Fichier(vTexte As String) As EFichierCode
		Try
			Dim vFichier As String = String.Empty
			If Me.SP_Create_File(APostPath, vFichier) Then
				System.IO.File.WriteAllText(vFichier, vTexte, System.Text.Encoding.UTF8)
				Return EFichierCode.OK
			Else
				Return EFichierCode.Défaut
			End If
		Catch ex As System.IO.IOException
			Return EFichierCode.Ouvert
		Catch ex As Exception
			Return EFichierCode.Erreur
		End Try
	End Function
	Public Function Ecriture_Codage(vTexte As String) As EFichierCode
		If CTest Then
			SPC_Debugger_Ecriture(APostPath, "fem", CFeuille.APériodes.ToString) = String.Empty
			SPC_Debugger_Ecriture(APostPath, "fem", CFeuille.APériodes.ToString) = vTexte
		End If
		Try
			Dim vFichier As String = String.Empty
			If Me.SP_Create_File(APostPath, vFichier) Then
				ATexte = vTexte
				' ATexte is set before writing, so it holds the new plain text even if the write
				' fails; WriteAllText here writes UTF-8 by default.
				System.IO.File.WriteAllText(vFichier, SPC_Codage(vTexte))
				Return EFichierCode.OK
			Else
				Return EFichierCode.Défaut
			End If
		Catch ex As System.IO.IOException
			Return EFichierCode.Ouvert
		Catch ex As Exception
			Return EFichierCode.Erreur
		End Try
	End Function

	Private Function SP_Create_File(vPostPath As String, ByRef vFile As String) As Boolean
		Dim avignon As String : Dim vI As Integer
		Dim AChemin = CStr(If(APath.EndsWith("\"), APath, APath & "\") & vPostPath)
		If AChemin.EndsWith("\") = False Then AChemin = AChemin & "\"
		Dim vListe As New ClsTable(AChemin, "\")
		avignon = String.Empty
		For vI = 0 To vListe.Count - 1
			If (Not String.IsNullOrEmpty(avignon)) AndAlso (Not avignon.EndsWith("\")) Then avignon = avignon & "\"
			avignon = avignon & vListe.ItemTrim(vI)
			' Each growing prefix of the folder is created when missing, even on reads.
			If Not System.IO.Directory.Exists(avignon) Then System.IO.Directory.CreateDirectory(avignon)
		Next
		vFile = avignon & APréFile & AFile & APostFile & "." & AExtension
		' vFile always contains the dot, so True is returned whenever this line is reached;
		' failures surface as exceptions.
		Return Not String.IsNullOrEmpty(vFile)
	End Function
	''' <summary>
	''' Splits text into rows on vSéparateur1 and fields on vSéparateur2, honouring double quotes.
	''' vIndex is where the current field starts and vCpt1 its length; vGuillemet means inside
	''' quotes and vGuillemet2 that a quote, possibly closing, was just seen. For example "x,y",z
	''' gives the fields x,y and z.
	''' </summary>
	Private Function SP_Décodage(vTexte As String, vSéparateur1 As Char, vSéparateur2 As Char) As List(Of ClsTable)

		'Déclaration
		Dim vGuillemet As Boolean : Dim vGuillemet2 As Boolean
		Dim vClsList As ClsTable : Dim vIndex As Integer : Dim vCpt1 As Integer

		'Texte attendu
		Dim vAvignon = vTexte + CChar(vSéparateur1)
		Dim vList As New List(Of ClsTable)
		vClsList = New ClsTable()

		'Décodage
		For Each vChar As Char In vAvignon
			If vChar = vSéparateur1 Then ' Gestion des CR - LF
				If (vGuillemet = False) OrElse (vGuillemet2) Then

					vClsList.Add(CStr(vAvignon.Substring(vIndex, vCpt1)).Trim)
					' After a closing quote, both the quote and the separator are skipped.
					vIndex = vIndex + vCpt1 + If(vGuillemet2, 2, 1) : vCpt1 = 0 : vGuillemet = False : vGuillemet2 = False

					vList.Add(vClsList)
					vClsList = New ClsTable()

				Else
					vCpt1 = vCpt1 + 1
				End If

			ElseIf vChar = vSéparateur2 Then ' Gestion des ;

				If (vGuillemet = False) OrElse (vGuillemet2) Then

					vClsList.Add(CStr(vAvignon.Substring(vIndex, vCpt1)).Trim())
					vIndex = vIndex + vCpt1 + If(vGuillemet2, 2, 1) : vCpt1 = 0 : vGuillemet = False : vGuillemet2 = False

				Else
					vCpt1 = vCpt1 + 1
				End If

			ElseIf vChar = """"c Then 'Gestion des "

				If vGuillemet = False Then
					vIndex = vIndex + 1 : vGuillemet = True
				Else
					If vGuillemet2 Then
						vCpt1 = vCpt1 + 1
					Else
						vGuillemet2 = True
					End If
				End If

			Else 'Char normal

				' A quote inside quotes followed by an ordinary character was not closing, so it
				' joins the field.
				If vGuillemet2 Then vGuillemet2 = False : vCpt1 = vCpt1 + 1
				vCpt1 = vCpt1 + 1

			End If
		Next

		'Retour
		Return vList
	End Function

End Class
