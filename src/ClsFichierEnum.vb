''' <summary>
''' Enumerations give the column order of several licensee file layouts and of a match file. The
''' constructor turns each into a header row, overwrites selected column texts, and groups the rows
''' into the candidate arrays Table_Joueur, Table_Licencié and Table_Rencontres, in the form
''' Lecture_Table takes as vTables.
''' </summary>
Friend Class ClsFichierEnum

	Public Enum ELicencié_1
		Numéro
		Nom
		Prénom
		Catégorie
		Sexe
		Surc
		Maillot
	End Enum

	Public Enum ELicencié_2
		Numéro
		Nom
		Prénom
		Groupement
	End Enum

	Public Enum ELicencié_3
		National
		Numéro
		Nom
		Prénom
		Naissance
		Groupement
		Licence
		Catégorie
		Qualification
		Sexe
		Surc
		Fonctions
	End Enum

	Public Enum ELicencié_6
		National
		Numéro
		Nom
		Prénom
		Naissance
		Groupement
		Licence
		Catégorie
		Qualification
		Sexe
		Fonctions
	End Enum

	Public Enum ERencontre
		Division
		N_de_match
		Equipe_1
		Equipe_2
		Date_de_rencontre
		Heure
		Salle
		e_Marque_V2
		Score_1
		Forfait_1
		Score_2
		Forfait_2
	End Enum

	Public Table_Joueur As ClsTable()
	Public Table_Licencié As ClsTable()
	Public Table_Rencontres As ClsTable()

	Public Taille_Licencié_1 As Integer
	Public Taille_Licencié_2 As Integer
	Public Taille_Licencié_3 As Integer
	Public Taille_Licencié_6 As Integer

	Public Sub New()
		' Each Taille field records the column count of its header row.
		Dim vListe1 As New ClsTable(GetType(ELicencié_1)) : vListe1.Item(ELicencié_1.Surc) = "Surc." : Me.Taille_Licencié_1 = vListe1.Count
		Dim vListe2 As New ClsTable(GetType(ELicencié_2)) : Me.Taille_Licencié_2 = vListe2.Count
		Dim vListe3 As New ClsTable(GetType(ELicencié_3)) : vListe3.Item(ELicencié_3.National) = "N° national" : vListe3.Item(ELicencié_3.Naissance) = "Né(e) le" : vListe3.Item(ELicencié_3.Surc) = "Surc." : Me.Taille_Licencié_3 = vListe3.Count
		' vListe3A matches vListe3 plus one more column with an empty name.
		Dim vListe3A As New ClsTable(GetType(ELicencié_3)) : vListe3A.Item(ELicencié_3.National) = "N° national" : vListe3A.Item(ELicencié_3.Naissance) = "Né(e) le" : vListe3A.Item(ELicencié_3.Surc) = "Surc." : vListe3A.Add(String.Empty)
		' vListe3B has vListe3's width but names its last column Maillot.
		Dim vListe3B As New ClsTable(GetType(ELicencié_3)) : vListe3B.Item(ELicencié_3.National) = "N° national" : vListe3B.Item(ELicencié_3.Naissance) = "Né(e) le" : vListe3B.Item(ELicencié_3.Surc) = "Surc." : vListe3B.Item(ELicencié_3.Fonctions) = "Maillot"
		Dim vListe6 As New ClsTable(GetType(ELicencié_6)) : Me.Taille_Licencié_6 = vListe6.Count : vListe6.Item(ELicencié_6.National) = "N° national" : vListe6.Item(ELicencié_6.Naissance) = "Né(e) le"
		' ERencontre columns get their spaced, accented or hyphenated header texts, such as N° de
		' match and e-Marque V2.
		Dim vListeR As New ClsTable(GetType(ERencontre)) : vListeR.Item(ERencontre.N_de_match) = "N° de match" : vListeR.Item(ERencontre.e_Marque_V2) = "e-Marque V2" : vListeR.Item(ERencontre.Equipe_1) = "Equipe 1" : vListeR.Item(ERencontre.Equipe_2) = "Equipe 2" : vListeR.Item(ERencontre.Date_de_rencontre) = "Date de rencontre" : vListeR.Item(ERencontre.Score_1) = "Score 1" : vListeR.Item(ERencontre.Forfait_1) = "Forfait 1" : vListeR.Item(ERencontre.Score_2) = "Score 2" : vListeR.Item(ERencontre.Forfait_2) = "Forfait 2"
		' Table_Joueur holds every licensee layout except vListe2.
		Me.Table_Joueur = New ClsTable() {vListe1, vListe3, vListe3A, vListe3B, vListe6}
		Me.Table_Licencié = New ClsTable() {vListe1, vListe2, vListe3, vListe3A, vListe3B, vListe6}
		Me.Table_Rencontres = New ClsTable() {vListeR}
	End Sub

End Class
