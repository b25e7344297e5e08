''' <summary>
''' Holds four public values, set either to zero, an empty size and False by default, or all at once
''' through the second constructor.
''' </summary>
Public Class ClsImprimeDessin
    Public AInteger As Integer
    Public ASize As Size
    Public ABoolean As Boolean
    Public ADécaleLeft As Integer
    Public Sub New()
        AInteger = 0
        ASize = Size.Empty
        ABoolean = False
        ADécaleLeft = 0
    End Sub
    Public Sub New(vInteger As Integer, vSize As Size, vFace As Boolean, vDécaleLeft As Integer)
        AInteger = vInteger
        ASize = vSize
        ABoolean = vFace
        ADécaleLeft = vDécaleLeft
    End Sub
End Class
