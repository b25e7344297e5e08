''' <summary>
''' Declares EFormatSize, whose six members are numbered from Normal 0 to Libre 5.
''' </summary>
Module ModBounds

#Region "Alignement"

    Enum EFormatSize
        Normal
        Height
        Width
        Maximized
        Attaché
        Libre
    End Enum

#End Region

End Module
