Class ClsRencontres
    '
    ' Nom du la partie
    Public ADivision As String
    '
    ' N° de la rencontre
    Public ANuméro As Integer
    '
    ' Noms des équipes
    Public AEquipe_1 As String
    Public AEquipe_2 As String
    '
    ' Date et horaire
    Public ADate As Date
    Public AHeure As String
    '
    Public ASalle As String
    '
    ' Compteur et scores
    Public AEMarque As String
    '
    Public AScore_1 As String
    Public AForfait_1 As String
    Public AScore_2 As String
    Public AForfait_2 As String
    '
    ' Constructeur
    Public Sub New(ByVal vTable As ClsTable)
        '
        ' lecture des zones utiles du tableau
        With vTable
            ' Fields are read by fixed column position, 0 to 11. Inserting a column shifts every
            ' later field.
            ADivision = .ItemTrim(0)
            ANuméro = .ItemInt(1)
            AEquipe_1 = .ItemTrim(2)
            AEquipe_2 = .ItemTrim(3)
            ADate = SPC_ConvDate(.ItemTrim(4), Date.Today)
            AHeure = .ItemTrim(5)
            ASalle = .ItemTrim(6)
            AEMarque = .ItemTrim(7)
            ' Scores and forfeits stay as trimmed text. Only the number and the date are
            ' converted.
            AScore_1 = .ItemTrim(8)
            AForfait_1 = .ItemTrim(9)
            AScore_2 = .ItemTrim(10)
            AForfait_2 = .ItemTrim(11)
        End With
    End Sub
End Class
