' Draws a two-tone etched frame around its child controls, with a caption label on the top line
' placed left, centred or right. Caption and alignment changes call OnResize, and the Resize
' handler then recomputes the frame rectangles from the current size and invalidates the control.
' Paint positions the label and draws both rectangles.
Imports System.ComponentModel

Friend Class UCadre
    Inherits ContainerControl

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ACadre = String.Empty
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre2 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)

        ABoutonAlign = HorizontalAlignment.Left
        AFlag = True
    End Sub

#Region "Div Properties"

    ''' <summary>
    ''' Re-entrancy guard. Setting Size in the Resize handler raises Resize again, and the cleared
    ''' flag makes that nested call return immediately.
    ''' </summary>
    Private AFlag As Boolean

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If AFlag Then
            AFlag = False 'Empêche le tracé
            SuspendLayout()

            Dim W As Integer = Width
            Dim H As Integer = Height

            V_Cadre.Text = ACadre

            ' The frame starts 7 px down so the caption label crosses the top line; for a 200 by
            ' 100 control both rectangles measure 198 by 91.
            ARecCadre1 = New Rectangle(0, 7, W - 2, H - 9)
            ARecCadre2 = New Rectangle(1, 8, W - 2, H - 9)
            Size = New Size(W, H)

            ResumeLayout()
            Invalidate()
            AFlag = True
        End If
    End Sub
#End Region

#Region "Dessin Access Property"
    Private ACadre As String
    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen

#End Region

#Region "Events"

    Public Event Debugger(vTexte As String)
    Public Event EtatChange(vEtat As Boolean)
#End Region

#Region "Public Properties"

    <DefaultValue("")>
    Public Overloads Property Text As String
        Get
            Return ACadre
        End Get
        Set(value As String)
            Dim AChanged As Boolean = (ACadre <> value)
            ACadre = value
            If AChanged Then
                MyBase.OnResize(Nothing)
            End If
        End Set
    End Property

    Private ABoutonAlign As HorizontalAlignment
    <DefaultValue(0)>
    Public Property ValeurAlign As HorizontalAlignment
        Get
            Return ABoutonAlign
        End Get
        Set(value As HorizontalAlignment)
            Dim AChanged As Boolean = Not ABoutonAlign = value
            ABoutonAlign = value
            If AChanged Then
                MyBase.OnResize(Nothing)
            End If
        End Set
    End Property
#End Region


    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim AAvecCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        With V_Cadre
            .Visible = AAvecCadre

            If AAvecCadre Then
                ' Right alignment keeps the full remaining space, Left uses a fixed 5 px and
                ' Center halves the remaining space. Example: a width of 200 and a label of 60
                ' give 140 for Right and 70 for Center.
                Dim ALeft As Integer = (Width - .Width)
                Select Case ABoutonAlign
                    Case HorizontalAlignment.Left : ALeft = 5
                    Case HorizontalAlignment.Center : ALeft \= 2
                End Select
                .Left = ALeft
            End If
        End With

        ' Unlike the label, the frame is drawn even when the caption is empty.
        e.Graphics.DrawRectangle(APen1, ARecCadre1)
        e.Graphics.DrawRectangle(APen2, ARecCadre2)
    End Sub

End Class
