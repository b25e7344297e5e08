''' <summary>
''' Draws a fixed 310 by 24 strip holding two opposing triangles, and fills in yellow the triangle
''' named in the A slot of AEquipes. A click on the left half puts EEquipe.A in that slot and a
''' click anywhere else puts EEquipe.B there, and the B slot then gets the other value. Clicks,
''' Initialisation and Inversion each raise ChangePossession with the array and then repaint.
''' </summary>
Friend Class UPossession

    Private ASize As Size
    Private ARectangle As Rectangle
    Private ReadOnly APoint()() As Point
    Private AEquipes() As EEquipe
    Private AFlag As Boolean

    Public Event Debugger(vTexte As String)

    Public Delegate Sub ChangePossessionEventHandler(vEquipe() As EEquipe)
    Public Event ChangePossession As ChangePossessionEventHandler

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ASize = New Size(310, 24)
        ARectangle = New Rectangle(0, 0, ASize.Width \ 2, ASize.Height)

        ReDim AEquipes(1)

        Dim lCentre As Integer = ASize.Width >> 1 ' \ 2
        ' With lCentre 155 and lPointe 11, the first triangle runs from (0,11) to x 153 and the
        ' second runs from (310,11) back to x 159, leaving a gap around the middle.
        Dim lPointe As Integer = (ASize.Height >> 1) - 1  ' \ 2

        APoint = New Point()() {
            New Point() {New Point(0, lPointe), New Point(lCentre - 2, 0), New Point(lCentre - 2, lPointe + lPointe), New Point(0, lPointe)},
            New Point() {New Point(lCentre + lCentre, lPointe), New Point(lCentre + 4, lPointe + lPointe), New Point(lCentre + 4, 0), New Point(lCentre + lCentre, lPointe)}
        }

        AFlag = True

    End Sub

#Region "Initialisations"

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        ' La taille ne peut être autre que celle spécifiée

        If AFlag Then
            AFlag = False
            ' Setting Size raises Resize again, so AFlag is cleared first and that nested call
            ' does nothing.
            Size = ASize ' L'action de redimensionner la fenêtre déclenche Me_Resize imédiatement en mode pas à pas
            AFlag = True
        End If

    End Sub

#End Region

    Private Sub Me_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick

        AEquipes(CInt(EEquipe.A)) = If(ARectangle.Contains(e.Location), EEquipe.A, EEquipe.B)
        AEquipes(CInt(EEquipe.B)) = CType(1 - AEquipes(CInt(EEquipe.A)), EEquipe)

        RaiseEvent ChangePossession(AEquipes)
        Invalidate()

    End Sub

    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        Dim lGraphics As Graphics = e.Graphics

        ' When both slots are equal, as after construction where ReDim leaves both at zero, both
        ' triangles are filled.
        If AEquipes(CInt(EEquipe.A)) = AEquipes(CInt(EEquipe.B)) Then
            lGraphics.FillPolygon(Brushes.Yellow, APoint(CInt(EEquipe.B))) ' Locale avant visiteur
        End If
        lGraphics.FillPolygon(Brushes.Yellow, APoint(CInt(AEquipes(CInt(EEquipe.A)))))

        lGraphics.DrawLines(Pens.Black, APoint(CInt(EEquipe.A)))
        lGraphics.DrawLines(Pens.Black, APoint(CInt(EEquipe.B)))

        lGraphics = Nothing

    End Sub

    Public WriteOnly Property Initialisation As EEquipe()
        Set(value As EEquipe())

            AEquipes = value

            RaiseEvent ChangePossession(AEquipes)
            Invalidate()

        End Set
    End Property

    Public Sub Inversion()
        ' A new array is built, so an array handed in through Initialisation is not swapped.
        AEquipes = {AEquipes(CInt(EEquipe.B)), AEquipes(CInt(EEquipe.A))}
        RaiseEvent ChangePossession(AEquipes)
        Invalidate()
    End Sub

End Class
