''' <summary>
''' A user control that records a signature drawn with the left mouse button on V_Image, storing
''' each stroke as a list of points inside AListeI. Valeur loads strokes by copying them point by
''' point into AListeI, and hands back that same working collection. Me_Resize lays out the
''' captions, the clear button and the drawing area from CSignatureSize. V_Image_Paint draws strokes
''' of three or more points as curves, or a red cross when the control is disabled. ChangeTexte is
''' raised after each mouse release and after clearing.
''' </summary>
Friend Class USignature

    Public Event ChangeTexte()
    Public Event Debugger(vTexte As String)

    Private ATexte1 As String
    Private ATexte2 As String

    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen

    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen

    ''' <summary>
    ''' AOrigine holds the collection given to Valeur. AListeI is the separate working copy that the
    ''' mouse handlers and the clear button change.
    ''' </summary>
    Private AOrigine As ClsSignature
    Private AListeI As ClsSignature
    ''' <summary>
    ''' AListeP is the stroke being drawn. It is the same list object held in AListeI, so adding
    ''' points to it lengthens that stroke.
    ''' </summary>
    Private AListeP As List(Of Point)
    ''' <summary>
    ''' Point.Empty here means that no stroke is in progress.
    ''' </summary>
    Private ADernier As Point
    Private ReadOnly APenB As Pen
    Private ReadOnly APenR As Pen
    ''' <summary>
    ''' Setting Size inside Me_Resize raises Resize again. AFlag is false during the layout, so that
    ''' nested call does nothing.
    ''' </summary>
    Private AFlag As Boolean

    Public Sub New()

        InitializeComponent()

        ATexte1 = "Fonction"
        ATexte2 = String.Empty

        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre2 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)

        AOrigine = New ClsSignature
        AListeI = New ClsSignature
        AListeP = New List(Of Point)
        ADernier = Point.Empty
        APenB = New Pen(Color.Black, 2)
        APenR = New Pen(Color.OrangeRed, 2)

        AFlag = True

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If AFlag Then


            AFlag = False

            SuspendLayout()

            ' Définir la valeur des constantes
            Const PH1 As Integer = 40  ' Hauteur zones "Effacer" et Signature
            Const PH2 As Integer = 19  ' Hauteur zones V_texte1 & V_texte2
            Const PL1 As Integer = 80  ' Largeur zone "Effacer"
            Const PM1 As Integer = 2   ' Marge gauche et droite en pixel
            Const PM2 As Integer = 1   ' Marge pour l'effacement du cadre ; bug VB6 ?

            ' Déterminer la taille de l'UserControl
            Dim vL As Integer = CSignatureSize.Width + (2 * PM1)
            ' Example: a signature height of 100 gives vH = 102 and a picture box 100 high at y =
            ' 40. After adding PH1, the control is 142 high.
            Dim vH As Integer = CSignatureSize.Height + PM1
            ' With no second text, label 1 takes the whole 38-pixel band instead of 19 pixels.
            Dim vT As Boolean = String.IsNullOrEmpty(ATexte2)

            ' Redimensionner le PictureBox
            V_Image.Bounds = New Rectangle(PM1, PH1, vL - (2 * PM1), vH - PM1)

            ' Redimensionner la zone "Effacer"
            B_Effacer.Bounds = New Rectangle(vL - PL1 - PM2, PM2, PL1, PH1)

            ' Redimensionner le(s) mini étiquette(s)
            With V_Texte1
                .Bounds = New Rectangle(PM1, PM1, vL - PL1 - PM1, If(vT, PH1 - PM1, PH2))
                .Text = ATexte1
            End With

            With V_Texte2
                .Bounds = New Rectangle(PM1, PM1 + PH2, vL - PL1 - PM1, PH2)
                .Text = ATexte2
            End With

            ' Ajuster la hauteur
            vH += PH1

            ' Redimensionner le cadre de l'UserControl pour le tracé
            ARecCadre1 = New Rectangle(0, 0, vL - 2, vH - 2)
            ARecCadre2 = New Rectangle(PM2, PM2, vL - 2, vH - 2)

            Size = New Size(vL, vH)

            ResumeLayout()

            AFlag = True

        End If

    End Sub

    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        ' The first caption is hidden whenever its text is empty.
        Dim vBool As Boolean = Not String.IsNullOrEmpty(ATexte1)

        V_Texte1.Visible = vBool
        e.Graphics.DrawRectangle(APen1, ARecCadre1)
        e.Graphics.DrawRectangle(APen2, ARecCadre2)

    End Sub

    ''' <summary>
    ''' The getter returns the live working collection, so the caller sees later drawing and
    ''' clearing. In the setter, Nothing disables the control and starts with no strokes.
    ''' </summary>
    Public Property Valeur As ClsSignature

        Get
            Return AListeI
        End Get
        Set(value As ClsSignature)
            If value Is Nothing Then
                AOrigine = New ClsSignature
                Enabled = False
            Else
                AOrigine = value
            End If

            AListeI = New ClsSignature()
            For Each vListeO As List(Of Point) In AOrigine
                Dim vListeI As New List(Of Point)(vListeO.Count)
                For Each vCoord As Point In vListeO
                    vListeI.Add(New Point(vCoord.X, vCoord.Y))
                Next
                AListeI.Add(vListeI)
            Next

            V_Image.Invalidate()

        End Set

    End Property

    <ComponentModel.DefaultValue("")>
    Public Property ValeurTexte1 As String

        Get
            Return ATexte1
        End Get
        Set(value As String)

            ' Trimmed text is compared and stored. Layout is redone only when it actually changed.
            Dim vBool As Boolean = (ATexte1 <> value.Trim())
            ATexte1 = value.Trim()
            If vBool Then
                OnResize(Nothing)
            End If

        End Set

    End Property

    <ComponentModel.DefaultValue("")>
    Public Property ValeurTexte2 As String

        Get
            Return ATexte2
        End Get
        Set(value As String)

            Dim vBool As Boolean = (ATexte2 <> value.Trim())
            ATexte2 = value.Trim()
            If vBool Then
                OnResize(Nothing)
            End If

        End Set

    End Property

    Public Function Taille() As Size

        Return V_Image.ClientRectangle.Size

    End Function

    ''' <summary>
    ''' In/out flag: the value is recomputed only when the control is enabled and the caller passes
    ''' True. It becomes True if any stroke has at least three points, the same threshold used for
    ''' drawing. Otherwise it is left as passed.
    ''' </summary>
    Public Sub Présent(ByRef vPrésent As Boolean)

        If Enabled Then
            If vPrésent Then
                vPrésent = False
                For Each vListe As List(Of Point) In AListeI
                    If vListe.Count >= 3 Then
                        vPrésent = True
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub B_Effacer_Click(sender As Object, e As EventArgs) Handles B_Effacer.Click

        ADernier = Point.Empty
        AListeP.Clear()
        AListeI.Clear()
        V_Image.Invalidate()
        RaiseEvent ChangeTexte()

    End Sub

    ''' <summary>
    ''' A press inside the area starts a new stroke with that point and adds it to AListeI at once.
    ''' </summary>
    Private Sub V_Image_MouseDown(sender As Object, e As MouseEventArgs) Handles V_Image.MouseDown

        If e.Button = MouseButtons.Left Then
            If V_Image.DisplayRectangle.Contains(e.Location) Then
                ADernier = e.Location
                AListeP = New List(Of Point) From {
                    ADernier
                }
                AListeI.Add(AListeP)
            End If
        End If

    End Sub

    Private Sub V_Image_MouseMove(sender As Object, e As MouseEventArgs) Handles V_Image.MouseMove

        If e.Button = MouseButtons.Left Then
            Dim vLoc = e.Location
            ' Leaving the area ends the stroke. The fresh empty list is only added to AListeI by
            ' the next accepted point, so re-entry starts a separate curve.
            If Not V_Image.DisplayRectangle.Contains(e.Location) Then
                ADernier = Point.Empty
                AListeP = New List(Of Point)
            ElseIf (ADernier = Point.Empty) OrElse (Math.Sqrt((vLoc.X - ADernier.X) ^ 2 + (vLoc.Y - ADernier.Y) ^ 2) > 1.5) Then
                If AListeP.Count = 0 Then AListeI.Add(AListeP)
                ADernier = vLoc
                AListeP.Add(ADernier)
            End If
        End If

        ' Repaints on every move, even with no button pressed.
        V_Image.Invalidate()

    End Sub

    Private Sub V_Image_MouseUp(sender As Object, e As MouseEventArgs) Handles V_Image.MouseUp

        RaiseEvent ChangeTexte()

    End Sub

    Private Sub V_Image_Paint(sender As Object, e As PaintEventArgs) Handles V_Image.Paint

        Dim vBool As Boolean = False

        With e.Graphics
            .CompositingQuality = Drawing2D.CompositingQuality.AssumeLinear
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            If Enabled Then
                For Each vListe As List(Of Point) In AListeI
                    ' Shorter strokes are neither drawn nor counted. This leaves the clear button
                    ' disabled until a drawable stroke exists.
                    If vListe.Count >= 3 Then
                        .DrawCurve(APenB, vListe.ToArray(), 0.5F)
                        vBool = True
                    End If
                Next
            Else
                ' When disabled, two diagonals are drawn across the client area, inset 2 pixels at
                ' the start and 4 pixels at the end.
                Dim vRect As Rectangle = V_Image.ClientRectangle
                .DrawLine(APenR, 2, 2, vRect.Width - 4, vRect.Height - 4)
                .DrawLine(APenR, 2, vRect.Height - 4, vRect.Width - 4, 2)
            End If
        End With

        B_Effacer.Enabled = vBool

    End Sub

End Class
