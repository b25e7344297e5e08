''' <summary>
''' Turns a series of widths into running totals, each passed through SPC_Pouce, and reads them back
''' either as single positions with AMargin added or as a scaled distance between two positions.
''' </summary>
Friend Class ClsImprimePosition
    Public AListe As List(Of Integer)
    Public AMargin As Integer = 0
    Public ATailles As Double = 0.0
    Public Sub New(ParamArray vLargeurs As Double())
        AListe = New List(Of Integer)(vLargeurs.Length)
        For Index As Integer = 0 To vLargeurs.Length - 1
            ATailles += vLargeurs(Index)
            AListe.Add(SPC_Pouce(ATailles))
        Next
    End Sub
    Public ReadOnly Property Item(vIndex As Integer) As Integer
        Get
            Select Case vIndex
                Case -3
                    ' Index -3 returns the last position without AMargin, and an index past the
                    ' end returns AMargin alone.
                    Return AListe.Item(AListe.Count - 1)
                Case Else
                    Return If(vIndex < AListe.Count, AListe(vIndex) + AMargin, AMargin)
            End Select
        End Get
    End Property
    Public ReadOnly Property Position(vDébut As Integer, vFin As Integer) As Integer
        Get
            ' With positions {100, 250, 400}, Position(0, 2) is (400 - 100) * 0.254 = 76.2, which
            ' CInt rounds to 76. A vFin of -1 takes the last position, and an index past the end
            ' counts as 0.
            Return CInt(((If(vFin = -1, AListe.Item(AListe.Count - 1), If(vFin < AListe.Count, AListe(vFin), 0)) - If(vDébut < AListe.Count, AListe(vDébut), 0)) * 0.254))
        End Get
    End Property
End Class
