' Shows a vertical column of fixed-width buttons built from a semicolon-separated caption list,
' optionally surrounded by a two-tone frame with a caption label. Each property that affects
' layout calls OnResize, and the Resize handler detaches the buttons, reuses, trims or extends the
' button list, stacks the buttons top to bottom and sizes the control to fit them. Buttons can be
' bound by index to the values of an enum type, and the public setters and lookups then find a
' button by the text of that enum value. Clicks are reported through the MouseUp event. With
' confirmation on, the event is raised only after a second, confirming click. In selection mode
' the chosen button is disabled so that Get_Enum can read it back.
Imports System.ComponentModel

Friend Class UButtons
    Inherits UserControl

    ''' <summary>
    ''' Button that remembers its plain caption, its bound enum value and its pending-confirmation
    ''' state, with its own timer that ends either the confirmation window or the busy display.
    ''' </summary>
    Private Class ClsButton
        Inherits Button

        ''' <summary>
        ''' Caption to restore when the timer ends, because the button text is temporarily replaced
        ''' by the confirmation and busy captions.
        ''' </summary>
        Public ATexte As String
        Public AEnum As Object
        ''' <summary>
        ''' True between the first click and either the confirming click or the timer's expiry.
        ''' </summary>
        Public AClick As Boolean
        ''' <summary>
        ''' Records whether the first click of a confirmation was a right click; the later MouseUp
        ''' event reports this value, not the mouse button of the confirming click.
        ''' </summary>
        Public AMouse As Boolean

        Public ATimer As Timer

        Public Sub New(vIndex As Integer)
            Name = "B_Button " & vIndex
            TabStop = True
            ATexte = String.Empty
            AEnum = Nothing
            AClick = False
            AMouse = False
            ATimer = New Timer With {.Tag = Me}
            AddHandler ATimer.Tick, AddressOf Timer_Tick
        End Sub

        ''' <summary>
        ''' Fires either when the 1000 ms confirmation window lapses without a second click or 400
        ''' ms after a confirmed click. In both cases it cancels the pending state, restores the
        ''' saved caption with the default color and re-enables the button.
        ''' </summary>
        Private Sub Timer_Tick(sender As Object, e As EventArgs)
            ' Stopping first makes the tick run once per Start.
            ATimer.Stop()
            AClick = False
            ModTables.CCouleurs.Button(CType(Me, Button), ATexte, ModTables.CKnBackButton)
            Enabled = True
        End Sub
    End Class

    ''' <summary>
    ''' Frame caption; an empty string means no frame, no margins and a hidden caption label.
    ''' </summary>
    Private ACadre As String
    ''' <summary>
    ''' A dark gray rectangle and a white one offset by one pixel together give the etched frame
    ''' look.
    ''' </summary>
    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen

    Private ReadOnly AButton As List(Of ClsButton)
    Private ATextes As String
    Private AHeights As String
    ''' <summary>
    ''' Extra vertical gap in pixels added between consecutive buttons, never after the last one.
    ''' </summary>
    Private AEspace As Integer
    ''' <summary>
    ''' Confirmation mode: a first click only arms the button, and a second click raises MouseUp.
    ''' </summary>
    Private ATempo As Boolean
    Private AFlipFlop As Boolean
    Private AToolTip As ToolTip

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ACadre = String.Empty
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre2 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)

        AButton = New List(Of ClsButton)
        ATextes = String.Empty
        AHeights = String.Empty
        AEspace = 0
        ATempo = False
        AFlipFlop = False

        AToolTip = New ToolTip With {.IsBalloon = True}
        AFlag = True
    End Sub

    ''' <summary>
    ''' Re-entrancy guard. Setting Size inside the Resize handler raises Resize again, and the
    ''' cleared flag makes that nested call do nothing. Tag_Enum also clears it while it runs.
    ''' </summary>
    Private AFlag As Boolean

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If AFlag Then
            AFlag = False

            SuspendLayout()

            Dim Bouton As ClsButton
            ' Every button is detached first, so the re-add below never attaches a second MouseUp
            ' handler to a reused button.
            For Each Bouton In AButton.ToArray
                RemoveHandler Bouton.MouseUp, AddressOf ButtonChanged
                If Controls.Contains(Bouton) Then
                    Controls.Remove(Bouton)
                End If
            Next


            ' An empty caption list falls back to the single caption Bouton.
            Dim LESButton As New ClsTable(If(String.IsNullOrEmpty(ATextes), "Bouton", ATextes), ";", 0, "", "")
            Dim AnButtonAffect As Integer = LESButton.Count
            ' The height list is read against the button count; for each button a true item gives
            ' 25 pixels and anything else gives 40.
            Dim lesHeights As New ClsTable(AHeights, ";", AnButtonAffect, "", "")
            Dim lAvecCadre = Not String.IsNullOrEmpty(ACadre)

            Dim AWidth As Integer = 100
            Dim ALargeur As Integer
            Dim AMarge As Integer
            Dim AMargeB As Integer
            Dim AMargeBas As Integer

            ' With a frame the sides get 10 px margins, the space above the first button is 20 px
            ' to clear the caption, and the space below the last button is 10 px.
            If lAvecCadre Then
                AMarge = 10
                AMargeB = 20
                AMargeBas = 10
                ALargeur = AMarge + AWidth + AMarge
            Else
                AMarge = 0
                AMargeB = 0
                AMargeBas = 0
                ALargeur = AWidth
            End If

            ' A positive difference means surplus buttons, which are disposed with their timers
            ' from the end of the list; a negative one means new buttons are appended. Existing
            ' buttons are reused, so they keep their enum binding, tooltip and state.
            Dim AnButtons As Integer = AButton.Count - AnButtonAffect
            If AnButtons <> 0 Then
                If AnButtons > 0 Then
                    While AnButtonAffect < AButton.Count
                        Bouton = AButton(AButton.Count - 1)
                        Bouton.ATimer.Dispose()
                        Bouton.Dispose()
                        AButton.RemoveAt(AButton.Count - 1)
                    End While
                ElseIf AnButtons < 0 Then
                    ' The loop bounds are evaluated once at the start, so appending inside the
                    ' loop still adds exactly the missing count, and each new name uses the index
                    ' the button will occupy.
                    For i As Integer = AButton.Count To AnButtonAffect - 1
                        Bouton = New ClsButton(AButton.Count)
                        AButton.Add(Bouton)
                    Next
                End If
            End If

            For i As Integer = 0 To AnButtonAffect - 1
                Dim AHeight As Integer = If(lesHeights.ItemBool(CInt(i)), 25, 40)
                Bouton = AButton(i)
                Bouton.Bounds = New Rectangle(AMarge, AMargeB, AWidth, AHeight)
                Bouton.TabIndex = i
                Bouton.Text = LESButton.Item(i)
                Bouton.ATexte = LESButton.Item(i)
                ' The Tag refers to the button itself so that ButtonChanged can recover the
                ' ClsButton from its sender.
                Bouton.Tag = Bouton
                Controls.Add(Bouton)
                AddHandler Bouton.MouseUp, AddressOf ButtonChanged
                Bouton.BringToFront()

                ' Running top edge. Example with a frame, two 40 px buttons and a gap of 5: 20,
                ' then 20+40+5=65, then 65+40=105, and 115 with the bottom margin, so the control
                ' becomes 120 by 115.
                AMargeB += AHeight + If(i = AnButtonAffect - 1, 0, AEspace)
            Next

            AMargeB += AMargeBas

            ' The rectangles start 7 px down so the caption label sits across the top line, and
            ' they end 2 px short of the right and bottom edges so both pen strokes stay visible;
            ' for 120 by 115 they measure 118 by 106.
            ARecCadre1 = New Rectangle(0, 7, ALargeur - 2, AMargeB - 9)
            ARecCadre2 = New Rectangle(1, 8, ALargeur - 2, AMargeB - 9)
            V_Cadre.Text = ACadre
            Size = New Size(ALargeur, AMargeB)
            ResumeLayout()

            AFlag = True
        End If
    End Sub

    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim AAvecCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        V_Cadre.Visible = AAvecCadre
        If AAvecCadre Then
            e.Graphics.DrawRectangle(APen1, ARecCadre1)
            e.Graphics.DrawRectangle(APen2, ARecCadre2)
        End If
    End Sub

    Public WriteOnly Property SetToolTip() As String()
        Set(value As String())
            ' Texts and buttons are paired by index; extra items on either side are ignored.
            For i As Integer = 0 To Math.Min(value.Length, AButton.Count) - 1
                AToolTip.SetToolTip(AButton(i), value(i))
            Next
        End Set
    End Property

    Public WriteOnly Property Active As Boolean
        Set(value As Boolean)
            AToolTip.Active = value
        End Set
    End Property


#Region "Events"
    Public Event Debugger(vTexte As String)
    Public Event MouseUp(vMouseButtons As Boolean, vTagRow As Object)
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Frame caption; changing it rebuilds the layout through OnResize.
    ''' </summary>
    <DefaultValue("")>
    Public Property ValeurCadre As String
        Get
            Return ACadre
        End Get
        Set(value As String)
            Dim AChanged As Boolean = ACadre <> value
            ACadre = value
            If AChanged Then
                OnResize(Nothing)
            End If
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurHeights As String
        Get
            Return AHeights
        End Get
        Set(value As String)
            ' Colons and commas are accepted as separators and normalised to semicolons before the
            ' comparison, so an equivalent string does not trigger a rebuild.
            Dim A As String = value.Replace(":", ";").Replace(",", ";")
            Dim AChanged As Boolean = AHeights <> A
            AHeights = A
            If AChanged Then
                OnResize(Nothing)
            End If
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurTextes As String
        Get
            Return ATextes
        End Get
        Set(value As String)
            Dim A As String = value.Replace(":", ";").Replace(",", ";")
            Dim AChanged As Boolean = ATextes <> A
            ATextes = A
            If AChanged Then
                OnResize(Nothing)
            End If
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ValeurConfirmation As Boolean
        Get
            Return ATempo
        End Get
        Set(value As Boolean)
            Dim AChanged As Boolean = Not ATempo = value
            ATempo = value
            If AChanged Then
                OnResize(Nothing)
            End If
        End Set
    End Property

    <DefaultValue(0)>
    Public Property ValeurEspace As Integer
        Get
            Return AEspace
        End Get
        Set(value As Integer)
            Dim AChanged As Boolean = Not AEspace = value
            AEspace = value
            If AChanged Then
                OnResize(Nothing)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Selection mode; it is read only on click, so changing it does not trigger a rebuild.
    ''' </summary>
    <DefaultValue(False)>
    Public Property ValeurFliFlop As Boolean
        Get
            Return AFlipFlop
        End Get
        Set(value As Boolean)
            AFlipFlop = value
        End Set
    End Property
#End Region

#Region "Public Write Properties"
    ''' <summary>
    ''' Applies only to the first button.
    ''' </summary>
    <DefaultValue(CType(5, KnownColor))>
    Public WriteOnly Property BackColor As KnownColor
        Set(ByVal value As KnownColor)
            ModTables.CCouleurs.Button(AButton(0), value)
        End Set
    End Property

    <DefaultValue(True)>
    Public WriteOnly Property Enabled As Boolean
        Set(value As Boolean)
            For Each B As ClsButton In AButton.ToArray
                B.Enabled = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Like the other enum lookups below, it compares the text of the enum value with each button's
    ''' bound value and changes only the first match; a value bound to no button changes nothing.
    ''' </summary>
    Public Sub Texte_Enabled(vEnum As [Enum], vTexte As String, vEnabled As Boolean)

        Dim vString As String = vEnum.ToString
        For Each B As ClsButton In AButton.ToArray
            If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                B.Text = vTexte
                B.ATexte = vTexte
                B.Enabled = vEnabled
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each given enum value is looked up separately.
    ''' </summary>
    Public WriteOnly Property Enabled(ParamArray vEnum() As [Enum]) As Boolean
        Set(value As Boolean)
            For Each E As [Enum] In vEnum
                Dim vString As String = E.ToString
                For Each B As ClsButton In AButton.ToArray
                    If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                        B.Enabled = value
                        Exit For
                    End If
                Next
            Next

        End Set
    End Property
    Public WriteOnly Property Enabled(vEnum As [Enum], vTexte As String) As Boolean
        Set(value As Boolean)
            Dim vString As String = vEnum.ToString
            For Each B As ClsButton In AButton.ToArray
                If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                    B.Text = vTexte
                    B.ATexte = vTexte
                    B.Enabled = value
                    Exit For
                End If
            Next

        End Set
    End Property
    Public WriteOnly Property Enabled(vEnum As [Enum]) As Boolean
        Set(value As Boolean)
            Dim vString As String = vEnum.ToString
            For Each B As ClsButton In AButton.ToArray
                If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                    B.Enabled = value
                    Exit For
                End If
            Next
        End Set
    End Property
    Public WriteOnly Property Texte(vEnum As [Enum]) As String
        Set(value As String)
            Dim vString As String = vEnum.ToString
            For Each B As ClsButton In AButton.ToArray
                If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                    B.Text = value
                    B.ATexte = value
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' ATexte is set as well, so the new caption survives the timer's restore. A zero color is
    ''' replaced by Transparent.
    ''' </summary>
    Public Sub Texte_BackColor(vEnum As [Enum], vTexte As String, vBackColor As KnownColor)
        Dim vString As String = vEnum.ToString
        For Each B As ClsButton In AButton.ToArray
            If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                B.ATexte = vTexte
                ModTables.CCouleurs.Button(B, vTexte, If(vBackColor = 0, KnownColor.Transparent, vBackColor))
                Exit For
            End If
        Next
    End Sub
    Public Sub Texte_BackColor(vTexte As String, vBackColor As KnownColor)
        Dim B As ClsButton = AButton(0)
        B.ATexte = vTexte
        ModTables.CCouleurs.Button(B, vTexte, If(vBackColor = 0, KnownColor.Transparent, vBackColor))
    End Sub
    Public WriteOnly Property BackColor(vEnum As [Enum]) As KnownColor
        Set(value As KnownColor)
            Dim vString As String = vEnum.ToString
            For Each B As ClsButton In AButton.ToArray
                If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                    ModTables.CCouleurs.Button(B, If(value = 0, KnownColor.Transparent, value))
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Only the first button gets the image, placed before its text.
    ''' </summary>
    Public WriteOnly Property Image As Bitmap
        Set(value As Bitmap)
            AButton(0).Image = value
            AButton(0).TextImageRelation = TextImageRelation.ImageBeforeText
        End Set
    End Property
#End Region

    Public Sub Fond()
        ModTables.CCouleurs.Button(AButton(0))
    End Sub

#Region "Public Write Property"

    ''' <summary>
    ''' Binds the enum type's values, in the order GetValues returns them, to the buttons by index;
    ''' surplus values or buttons stay unbound. Clearing the guard suppresses layout during the
    ''' assignment, and the previous guard state is restored afterwards.
    ''' </summary>
    Public WriteOnly Property Tag_Enum As Type
        Set(value As Type)
            Dim AFlagppp As Boolean = AFlag
            AFlag = False ' Empêche le tracé

            Dim vEnumValues = [Enum].GetValues(value)
            For i As Integer = 0 To Math.Min(vEnumValues.Length, AButton.Count) - 1
                AButton(i).AEnum = vEnumValues.GetValue(i)
            Next

            AFlag = AFlagppp
        End Set
    End Property


    ''' <summary>
    ''' Reads back the selection left by selection mode: returns the bound value of the first
    ''' disabled button, or the default of T when every button is enabled.
    ''' </summary>
    Public Function Get_Enum(Of T)() As T
        Dim AEnum As T
        For Each B As ClsButton In AButton.ToArray
            If Not B.Enabled Then
                AEnum = CType(B.AEnum, T)
                Exit For
            End If
        Next
        Return AEnum
    End Function
#End Region


    ''' <summary>
    ''' MouseUp handler for every button. All buttons are first repainted with the default color.
    ''' Left and right clicks are then reported, while other mouse buttons only cause that repaint.
    ''' </summary>
    Public Sub ButtonChanged(sender As Object, e As MouseEventArgs)
        For Each B As ClsButton In AButton
            ModTables.CCouleurs.Button(B, ModTables.CKnBackButton)
        Next

        Select Case e.Button
            Case MouseButtons.Left, MouseButtons.Right
                Dim B As Button = sender
                Dim BClass As ClsButton = CType(B.Tag, ClsButton)
                If ATempo Then
                    With BClass.ATimer
                        ' The running timer is stopped so that the window cannot expire in the
                        ' middle of handling a confirming click; it restarts below with the new
                        ' interval.
                        .Stop()

                        ' A second click inside the window disables the button, shows the busy
                        ' caption, raises MouseUp, and lets the 400 ms tick restore the button.
                        If BClass.AClick Then
                            B.Enabled = False
                            ModTables.CCouleurs.Button(B, "En cours", KnownColor.LightGreen)
                            .Interval = 400
                            ' Lets the busy caption paint before the MouseUp handlers run.
                            Application.DoEvents()
                            RaiseEvent MouseUp(BClass.AMouse, BClass.AEnum)

                            BClass.AClick = False
                        Else
                            ' A first click arms the button for 1000 ms; if no second click
                            ' arrives, Timer_Tick disarms it and restores its caption.
                            ModTables.CCouleurs.Button(B, "Confirmer", KnownColor.OrangeRed)
                            .Interval = 1000
                            BClass.AMouse = e.Button = MouseButtons.Right
                            BClass.AClick = True
                        End If
                        .Start()
                    End With
                Else
                    ' Without confirmation the event is raised at once; True means a right click.
                    RaiseEvent MouseUp(e.Button = MouseButtons.Right, BClass.AEnum)
                End If
        End Select

        ' Selection mode: the clicked button is disabled to mark it chosen and all others are
        ' enabled. Focus ends on the last enabled one. Skipped while a confirmation is pending.
        If AFlipFlop AndAlso Not CType(CType(sender, Button).Tag, ClsButton).AClick Then
            For Each Button As Button In AButton
                Button.Enabled = Not (Button Is sender)
                If Button.Enabled Then Button.Focus()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when no button is bound to the value.
    ''' </summary>
    Public Function Get_Bouton(vEnum As [Enum]) As Button
        Dim vString As String = vEnum.ToString
        Dim Bouton = DirectCast(Nothing, Button)
        For Each B As ClsButton In AButton.ToArray
            If B.AEnum IsNot Nothing AndAlso B.AEnum.ToString = vString Then
                Bouton = B
                Exit For
            End If
        Next
        Return Bouton
    End Function


End Class
