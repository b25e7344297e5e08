''' <summary>
''' Shows a list of bitmaps as pages stacked top to bottom, all sized like the first one, scaled so
''' one dimension fills the control while the other is scrolled with the two scroll bars.
''' SP_Scroll_Ajuste runs when a list is assigned through the default property and on each resize;
''' it derives the scale AMulti, the viewport AChange and the scroll range ADelta. The Paint handler
''' then draws the page under the vertical scroll value and, when needed, the page after it. Mouse
''' drag, wheel and side buttons move the scroll values through SP_Déplacement or page jumps, and
''' each value change repaints. In zoom mode the wheel sets an integer zoom from 1 to 10 and a left
''' drag pans, on top of the fit scaling.
''' </summary>
Friend Class UImage

    Private AImage As List(Of Bitmap)
    ''' <summary>
    ''' Scroll range in bitmap pixels: how far the content reaches beyond the viewport. Scroll
    ''' values are clamped to it.
    ''' </summary>
    Private ADelta As Size
    Private ALocation As Point
    ''' <summary>
    ''' Viewport size of V_Image in screen pixels after fitting.
    ''' </summary>
    Private AChange As Size
    Private ABZoom As Boolean
    ''' <summary>
    ''' Bitmap-to-screen scale factor applied in Paint.
    ''' </summary>
    Private AMulti As Double
    ''' <summary>
    ''' ACurrent is the zoom pan offset in unzoomed panel pixels. AStart keeps it when a left drag
    ''' starts, so the drag distance is added to a fixed base.
    ''' </summary>
    Private ACurrent As SizeF, AStart As SizeF
    ''' <summary>
    ''' Kept in 1..10 by the wheel handler and reset to 1 when zoom mode is turned off.
    ''' </summary>
    Private AZoom As Integer
    Private ANombrePage As Integer
    Private ASizePage As Size

    Private ReadOnly AFontDéfaut As Font
    Private ReadOnly ASFormat As StringFormat

    ''' <summary>
    ''' False while the constructor runs and during a resize. It blocks nested resize handling,
    ''' relayout in Affichage and the repaint on each scroll value change.
    ''' </summary>
    Private AFlag As Boolean
    Public Event Debugger(ByVal vTexte As String)

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        SPC_Buffered(V_Image)

        AImage = Nothing
        ADelta = Size.Empty
        ALocation = Point.Empty
        AChange = New Size(10, 10)
        ABZoom = False
        AMulti = 1R
        ACurrent = SizeF.Empty
        AStart = SizeF.Empty
        AZoom = 1
        ANombrePage = 1
        ASizePage = APageSize

        AFontDéfaut = New Font(CArial, 24)
        ASFormat = New StringFormat(StringFormat.GenericTypographic) With {
            .LineAlignment = StringAlignment.Center,
            .Alignment = StringAlignment.Center
                        }

        With V_Scroll_Vertical
            .Bounds = New Rectangle(V_Image.Width, 0, 17, V_Image.Height)
            .Minimum = 0
            .Maximum = 0
            .SmallChange = V_Image.Height
            .LargeChange = V_Image.Height
            .Value = 0
            .Visible = True
        End With
        With V_Scroll_Horizontal
            .Bounds = New Rectangle(0, V_Image.Height, V_Image.Width, 17)
            .Minimum = 0
            .Maximum = 0
            .SmallChange = V_Image.Width
            .LargeChange = V_Image.Width
            .Value = 0
            .Visible = True
        End With

        AFlag = True

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Not AFlag Then Exit Sub
        ' Clearing the flag stops the scroll value changes made by SP_Scroll_Ajuste from each
        ' invalidating. SP_Scroll_Ajuste invalidates once at its end.
        AFlag = False

        Me.SuspendLayout()

        With V_Image
            .Location = New Point(0, 0)
            ' 21 pixels leave room for the 17-pixel scroll bars. SP_Scroll_Ajuste then resizes
            ' V_Image to AChange.
            .Size = Me.Size - New Size(21, 21)
        End With

        Call SP_Scroll_Ajuste()

        Me.ResumeLayout()

        AFlag = True

    End Sub

    ''' <summary>
    ''' The list is the one passed in through Affichage, held by reference, so the caller's list is
    ''' emptied too.
    ''' </summary>
    Public Sub Clear()
        If AImage Is Nothing Then Exit Sub
        ' Each bitmap is disposed and the list is emptied, but the list itself is kept.
        For Index As Integer = 0 To AImage.Count - 1
            AImage(Index).Dispose()
        Next Index
        AImage.Clear()
    End Sub

    ''' <summary>
    ''' Stores the list by reference and relayouts unless a resize is under way. Turning zoom mode
    ''' off resets the zoom to 1 but keeps ACurrent.
    ''' </summary>
    Default Public WriteOnly Property Affichage(ByVal vPage As Integer, ByVal vZoom As Boolean, ByVal vSizePage As Size) As List(Of Bitmap)
        Set(value As List(Of Bitmap))
            ANombrePage = vPage
            ABZoom = vZoom
            If Not ABZoom Then AZoom = 1
            ASizePage = vSizePage
            AImage = value
            If AFlag Then
                Me.SuspendLayout()

                Call SP_Scroll_Ajuste()

                Me.ResumeLayout()
            End If
        End Set
    End Property

    Public Function Image() As List(Of Bitmap)
        Return AImage
    End Function

    Private Sub SP_Scroll_Ajuste()
        Dim TSize As Size
        Dim TMulti As Double

        ' With no pages the viewport keeps V_Image's size, and an ADelta of 1 by 1 leaves both
        ' bars shown with a one-step range.
        If AImage Is Nothing OrElse AImage.Count = 0 Then
            AChange = V_Image.Size
            ADelta = New Size(1, 1)
            TSize = New Size(1, 1)
        Else

            ' TSize is the whole document: page width by page height times page count.
            TSize = AImage(0).Size
            TSize.Height *= AImage.Count

            Dim TDeltaWidth As Double = Me.ClientSize.Width - TSize.Width
            Dim TDeltaHeight As Double = Me.ClientSize.Height - TSize.Height

            ' TMulti only carries a sign: negative fits the height, positive fits the width, zero
            ' keeps scale 1. When both sides have room or both overflow, the smaller relative
            ' spare decides. Example: client 200 by 400 and content 100 by 100 give 1 < 3, so the
            ' height is fitted.
            Select Case TDeltaHeight
                Case Is > 0
                    If TDeltaWidth > 0 Then
                        TMulti = If(TDeltaWidth / TSize.Width < TDeltaHeight / TSize.Height, -1, 1)
                    Else
                        TMulti = -1R
                    End If
                Case 0 '<=>
                    ' When the height matches exactly, the sign of the width difference chooses.
                    ' If the width matches as well, the scale stays 1.
                    TMulti = TDeltaWidth
                Case Else '<
                    If TDeltaWidth < 0 Then
                        TMulti = If(TDeltaWidth / TSize.Width < TDeltaHeight / TSize.Height, -1, 1)
                    Else
                        TMulti = 1R
                    End If
            End Select

            Select Case TMulti
                Case Is < 0
                    ' Fit height: 17 pixels are kept for the horizontal bar. ADelta.Width is the
                    ' content width minus the visible width converted back to bitmap pixels.
                    AChange = Me.ClientSize - New Size(0, 17)
                    AMulti = AChange.Height / TSize.Height
                    ADelta = New Size(TSize.Width - AChange.Width / AMulti, 0)
                Case 0 '<=>
                    AChange = TSize
                    AMulti = 1R
                    ADelta = Size.Empty
                Case Else '>
                    ' Fit width example: client 500 by 400 with two 300 by 400 pages gives TSize
                    ' 300 by 800. AChange is 483 by 400, AMulti is about 1.61, and ADelta.Height
                    ' is 800 minus 400/1.61, about 552.
                    AChange = Me.ClientSize - New Size(17, 0)
                    AMulti = AChange.Width / TSize.Width
                    ADelta = New Size(0, TSize.Height - AChange.Height / AMulti)
            End Select

        End If

        With V_Scroll_Vertical
            .Visible = False
            If ADelta.Height > 0 Then
                .Bounds = New Rectangle(AChange.Width, 0, 17, AChange.Height)
                ' A WinForms scroll bar can only reach Maximum - LargeChange + 1 by user input.
                ' With LargeChange equal to AChange.Height, that limit equals ADelta.Height.
                .Maximum = ADelta.Height + AChange.Height - 1
                .SmallChange = AChange.Height
                .LargeChange = AChange.Height
                .Visible = True
            Else
                .Value = 0
                .Visible = False
            End If
        End With

        With V_Scroll_Horizontal
            .Visible = False
            If ADelta.Width > 0 Then
                .Bounds = New Rectangle(0, AChange.Height, AChange.Width, 17)
                .Maximum = ADelta.Width + AChange.Width - 1
                .SmallChange = AChange.Width
                .LargeChange = AChange.Width
                .Visible = True
            Else
                .Value = 0
                .Visible = False
            End If
        End With

        ' Re-clamps the current scroll values into the new range before V_Image is resized and
        ' repainted.
        Call SP_Déplacement(Point.Empty)

        With V_Image
            .Size = AChange
            .Invalidate()
        End With

    End Sub

    ''' <summary>
    ''' Adds an offset to both scroll values and clamps each to 0..ADelta. A changed value repaints
    ''' through the ValueChanged handlers.
    ''' </summary>
    Private Sub SP_Déplacement(ByVal vValue As Point)
        With V_Scroll_Horizontal
            .Value = Math.Max(Math.Min(.Value + vValue.X, ADelta.Width), 0)
        End With
        With V_Scroll_Vertical
            .Value = Math.Max(Math.Min(.Value + vValue.Y, ADelta.Height), 0)
        End With
    End Sub

    Private Sub V_Image_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles V_Image.Paint
        Dim g As Graphics = e.Graphics

        If AImage Is Nothing OrElse AImage.Count = 0 Then
            g.FillRectangle(Brushes.Azure, V_Image.ClientRectangle)
            g.DrawString("Pas d'image", AFontDéfaut, Brushes.Red, V_Image.ClientRectangle,
                     ASFormat)
            Exit Sub
        End If

        If ABZoom Then
            ' Keeps the pan offset between panel size/AZoom - panel size and 0. For example, width
            ' 400 at zoom 2 gives -200..0, so the zoomed view stays inside the panel.
            ACurrent.Width = Math.Max(Math.Min(ACurrent.Width, 0), CSng(V_Image.Width / AZoom) - V_Image.Width)
            ACurrent.Height = Math.Max(Math.Min(ACurrent.Height, 0), CSng(V_Image.Height / AZoom) - V_Image.Height)

            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            ' The transforms prepend, so the translation by ACurrent is applied first in panel
            ' pixels and the zoom after it.
            g.ScaleTransform(AZoom, AZoom)
            g.TranslateTransform(ACurrent.Width, ACurrent.Height)
        End If

        Dim TMulti As Single = AMulti
        g.ScaleTransform(TMulti, TMulti)

        Dim TReste As Integer
        ' Page index and offset within it. For example, page height 400 and value 950 give page 2,
        ' 150 pixels down.
        Dim TPage As Integer = Math.DivRem(V_Scroll_Vertical.Value, AImage(0).Height, TReste)
        g.DrawImage(AImage(TPage), -V_Scroll_Horizontal.Value, -TReste)

        ' The next page is drawn right below when the rest of the current page (250 in that
        ' example) is shorter than the client height in bitmap pixels. At most two pages are
        ' drawn.
        If AImage.Count > TPage + 1 Then
            If AImage(TPage).Height - TReste - Me.ClientSize.Height / TMulti < 0 Then
                g.TranslateTransform(0, AImage(TPage).Height - TReste)
                g.DrawImage(AImage(TPage + 1), -V_Scroll_Horizontal.Value, 0)
            End If
        End If

    End Sub

    Private Sub V_Image_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles V_Image.MouseEnter
        With V_Image
            ' Taking focus lets V_Image receive MouseWheel events, which go to the focused
            ' control.
            If .CanFocus AndAlso Not .Focused Then .Focus()
        End With
    End Sub

    Private Sub V_Image_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles V_Image.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                ' Left press records the pointer and the pan base for a zoom pan or a scroll drag.
                ' Right press records only the pointer.
                ALocation = e.Location
                AStart = New SizeF(ACurrent)
            Case MouseButtons.Right
                ALocation = e.Location
        End Select
    End Sub

    Private Sub V_Image_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles V_Image.MouseUp
        ' Side-button page jumps work only at zoom 1.
        If AImage Is Nothing OrElse AImage.Count() = 0 OrElse AZoom <> 1 Then Exit Sub
        Select Case e.Button
            Case MouseButtons.XButton1, MouseButtons.XButton2
                Dim THeight As Integer = AImage(0).Height
                Dim TReste As Integer
                Dim TPage As Integer = Math.DivRem(V_Scroll_Vertical.Value, THeight, TReste)
                Select Case e.Button
                    Case MouseButtons.XButton1
                        ' Example with page height 400 and value 950 (page 2, rest 150): XButton1
                        ' goes to 1200; XButton2 stays on page 2, giving 800. From 800, XButton2
                        ' gives 400. The result is clamped to 0..ADelta.Height.
                        If TReste >= 0 Then TPage += 1
                    Case MouseButtons.XButton2
                        If TReste = 0 Then TPage -= 1
                End Select
                V_Scroll_Vertical.Value = Math.Max(Math.Min(TPage * THeight, ADelta.Height), 0)
        End Select
    End Sub

    Private Sub V_Image_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles V_Image.MouseMove
        Dim TLocation As Point = e.Location
        ' Once Me_Resize has placed V_Image at 0,0, its Bounds share coordinates with e.Location.
        If Not V_Image.Bounds.Contains(TLocation) Then Exit Sub

        If ABZoom Then
            Select Case e.Button
                Case MouseButtons.Left
                    ' ACurrent is applied before the zoom scale, so the drag distance is divided
                    ' by the zoom.
                    ACurrent = SizeF.Add(AStart, New SizeF((TLocation.X - ALocation.X) / AZoom,
                                                           (TLocation.Y - ALocation.Y) / AZoom))
                    V_Image.Invalidate()
                Case MouseButtons.Right
                    ' Subtracting the new point from the previous one makes the content follow the
                    ' pointer. ALocation then moves, so each event applies only the latest step.
                    Call SP_Déplacement(Point.Subtract(ALocation, TLocation))
                    ALocation = TLocation
            End Select
        Else
            Select Case e.Button
                Case MouseButtons.Left
                    Call SP_Déplacement(Point.Subtract(ALocation, TLocation))
                    ALocation = TLocation
            End Select
        End If
    End Sub

    Private Sub V_Image_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles V_Image.MouseWheel
        Dim TLocation As Point = e.Location
        ' Only the wheel direction is used, one step per event.
        Dim TDelta As Integer = Math.Max(Math.Min(e.Delta, 1), -1)

        If Not V_Image.Bounds.Contains(TLocation) Then Exit Sub

        If ABZoom Then
            Dim TZoomX As Integer = AZoom
            AZoom = Math.Max(Math.Min(AZoom + TDelta, 10), 1) 'lim: [1, 10]

            ' Keeps the bitmap point under the pointer fixed, since screen p = AZoom × (x +
            ' ACurrent). Example: p 100, zoom 1 to 2, ACurrent 0 gives -50, and 100/2 + 50 is
            ' still 100.
            ACurrent = SizeF.Add(ACurrent, New SizeF(TLocation.X / AZoom - TLocation.X / TZoomX,
                                                     TLocation.Y / AZoom - TLocation.Y / TZoomX))
            V_Image.Invalidate()
        Else
            ' Without zoom, one wheel step scrolls one viewport height converted to bitmap pixels,
            ' upward for a positive delta.
            Call SP_Déplacement(New Point(0, CInt(TDelta * -AChange.Height / AMulti)))
        End If
    End Sub

    Private Sub V_Scroll_Vertical_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_Scroll_Vertical.ValueChanged
        ' Skipped while AFlag is false, because SP_Scroll_Ajuste invalidates once at its end.
        If Not AFlag Then Exit Sub
        V_Image.Invalidate()
    End Sub

    Private Sub V_Scroll_Horizontal_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles V_Scroll_Horizontal.ValueChanged
        ' Same guard as the vertical bar.
        If Not AFlag Then Exit Sub
        V_Image.Invalidate()
    End Sub

End Class
