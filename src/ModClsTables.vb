''' <summary>
''' Declares ECompare, whose four members are numbered from Texte 0 to Décimal 3.
''' </summary>
Module ModClsTables
    Public Enum ECompare

        Texte
        Nombre
        Numéro
        Décimal

    End Enum

End Module
