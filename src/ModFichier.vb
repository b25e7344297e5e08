''' <summary>
''' Declares EFichierCode, numbered from OK 0 to Version 7; the blank line does not change the
''' numbering.
''' </summary>
Module ModFichier

	Public Enum EFichierCode

		OK
		Erreur
		Défaut
		Ouvert
		Cancel
		Absent
		Existe

		Version

	End Enum

End Module
