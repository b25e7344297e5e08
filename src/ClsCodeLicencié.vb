''' <summary>
''' Packs a licence holder's index, team and function into one ELicencié value and splits it back
''' out, so both constructors end up filling the same three fields that Data combines.
''' </summary>
Friend Class ClsCodeLicencié
    Public AIndex As Integer
    Public AEquipe As ModEnumération.EEquipe
    Public AFonction As ModEnumération.EFonctions

    Public Sub New(vData As ModEnumération.ELicencié)
        ' Goes through the Data setter, whose masks drop any bits above bit 6.
        Data = vData
    End Sub

    Public Sub New(vIndex As Integer, vEquipe As ModEnumération.EEquipe, vFonction As ModEnumération.EFonctions)
        AIndex = vIndex
        AEquipe = vEquipe
        AFonction = vFonction
    End Sub

    ''' <summary>
    ''' Index uses bits 0-3 (0-15), team bit 4 and function bits 5-6. Index 5, team 1 and function 2
    ''' give 5+16+64 = 85.
    ''' </summary>
    Public Property Data As ModEnumération.ELicencié
        Get
            ' Nothing is 0 for an Integer, so the ORs start from an empty value.
            Dim R As Integer = Nothing
            R = R Or (AIndex << 0)
            R = R Or (AEquipe << 4)
            R = R Or (AFonction << 5)
            Return R
        End Get
        Set(value As ModEnumération.ELicencié)
            ' Decoding 85 gives 85 And 15 = 5, (85 >> 4) And 1 = 1 and (85 >> 5) And 3 = 2.
            AIndex = (value >> 0) And &HF
            AEquipe = (value >> 4) And &H1
            AFonction = (value >> 5) And &H3
        End Set
    End Property
End Class
