''' <summary>
''' Exposes three public integer constants: CImageRow and CImageCol are 4, and CImageScroll is 17.
''' </summary>
Module ModImage

    Public Const CImageRow As Integer = 4
    Public Const CImageCol As Integer = 4
    Public Const CImageScroll As Integer = 17

End Module
