' Combines a text date field (U_Texte), a date picker (V_Date), a reset button (B_Raz) and an
' optional framed caption (V_Cadre) into one control and keeps their dates in step. Me_Resize
' computes the whole layout and the control's own size from the caption, title, alignment offset
' and reset flag, and Me_Paint draws the frame from the rectangles it stores. One of the
' Initialisation setters must run first: it fixes the picker's range and the restore date, then
' sets AFlagChecked, without which Set_Date, Set_Texte and every child handler do nothing. Each
' handler clears AFlagChecked while it writes to the children, then calls SP_ChangeTexte to clamp
' the date into range, colour the field and raise ChangeTexte.
Imports System.ComponentModel

Partial Friend Class UDate
    Inherits UserControl

    ''' <summary>
    ''' Frame caption; an empty string means no frame, no frame offsets and no border painting.
    ''' </summary>
    Private ACadre As String
    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen
    ''' <summary>
    ''' Only when False is the title alignment offset added to the layout widths and positions.
    ''' </summary>
    Private ASens As Boolean
    Private ATitre As String
    Private ATitreAlign As Integer
    Private ARAZ As Boolean
    ''' <summary>
    ''' Date restored by a right click on B_Raz; MinValue when the last Initialisation received no
    ''' date.
    ''' </summary>
    Private ADate As Date
    ''' <summary>
    ''' Dates applied by clicks on the frame caption or the text field header; either one equal to
    ''' MinValue disables both handlers.
    ''' </summary>
    Private AMinButton As Date
    Private AMaxButton As Date
    Private AToolTip As ToolTip
    ''' <summary>
    ''' Re-entry guard for Me_Resize, which sets Me.Size and so raises Resize again.
    ''' </summary>
    Private AFlag As Boolean
    ''' <summary>
    ''' False until an Initialisation setter completes, then also cleared around every internal
    ''' update so events raised by those writes are ignored.
    ''' </summary>
    Private AFlagChecked As Boolean

    Public Event Debugger(ByVal vTexte As String)
    Public Event ChangeTexte()
    Public Event EnterDate(ByVal sender As UDate)
    Public Event EnterTab(ByVal vXButton As Boolean)
    Public Event MouseUpEnTête(ByVal vMouseButtons As Boolean)

    Sub New()

        ' Cet appel est requis pour le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ACadre = String.Empty
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)
        ASens = False
        ATitre = String.Empty
        ATitreAlign = 0
        ARAZ = False
        ADate = Nothing
        AMinButton = DateTimePicker.MinDateTime
        AMaxButton = DateTimePicker.MaxDateTime

        AToolTip = New ToolTip With {.IsBalloon = True}
        AFlagChecked = False
        AFlag = True

    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        ' The nested Resize raised by the Me.Size assignment below finds AFlag False and returns
        ' at once.
        If AFlag Then
            AFlag = False
            Me.SuspendLayout()

            Dim vWithCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
            Dim vWithTitre As Boolean = Not String.IsNullOrEmpty(ATitre)
            Dim vWithRAZ As Boolean = ARAZ

            Dim vAHDate As Integer = 22
            Dim vAHTexte As Integer = vAHDate
            Dim vAWDate As Integer = V_Date.Width
            Dim vASPC3 As Integer = 33
            Dim vACadre As Integer
            Dim vAWTexte As Integer
            Dim vAHTitre As Integer
            Dim vATexte As Integer
            Dim vW As Integer
            Dim vDateWTitre As Integer
            Dim vACadreDateXGauche As Integer
            Dim vDateXGauche As Integer
            Dim vDateXDroit As Integer
            Dim vRAZAWWidth As Integer

            ' The text field is 31 pixels narrower than the picker, so the picker's last 31 pixels
            ' lie outside the text field's bounds.
            vAWTexte = vAWDate - (vASPC3 - 2)
            ' With a frame everything is inset 10 pixels from the left, and the top offset leaves
            ' room for the caption: 23 pixels, or 15 when ASens is True with a title.
            If vWithCadre Then
                vDateXGauche = 10
                vACadreDateXGauche = vDateXGauche
                vDateXDroit = vDateXGauche + vAWDate
                If Not vWithTitre Then
                    vDateWTitre = 23
                ElseIf ASens Then
                    vDateWTitre = 15
                Else
                    vDateWTitre = 23
                    vAWTexte += ATitreAlign
                    vACadreDateXGauche += ATitreAlign
                    vDateXDroit += ATitreAlign
                End If
                vACadre = vDateWTitre
            Else
                vDateXGauche = 0
                vDateWTitre = 0
                vACadre = 0
                vDateXDroit = vAWDate
                If Not vWithTitre Then
                    vACadreDateXGauche = 0
                ElseIf ASens Then
                    vACadreDateXGauche = 0
                Else
                    vAWTexte += ATitreAlign
                    vACadreDateXGauche = ATitreAlign
                    vDateXDroit += ATitreAlign
                End If
            End If

            ' The reset button is square, as tall as the picker, and takes no width when disabled.
            vRAZAWWidth = If(vWithRAZ, vAHDate, 0)
            V_Cadre.Text = ACadre
            With U_Texte
                .Bounds = New Rectangle(vDateXGauche, vDateWTitre, vAWTexte, vAHTexte)
                .ValeurAlign = ATitreAlign
                .ValeurSens = ASens
                .ValeurTitre = ATitre
                vATexte = .Height
                ' Moves the picker down by however much taller than 22 pixels the text field
                ' became after its title was set, so both share the same bottom edge.
                vACadre += (vATexte - vAHDate)

            End With
            ' Example with a frame, no title, reset on, picker width 120 and text field height 22:
            ' vDateXDroit 130, width 130 + 22 + 10 = 162, height 23 + 0 + 22 + 10 = 55, border
            ' rectangles (0,7,160,46) and (1,8,160,46).
            vW = vDateXDroit + vRAZAWWidth + vDateXGauche
            vAHTitre = vACadre + vAHDate + vDateXGauche

            V_Date.Bounds = New Rectangle(vACadreDateXGauche, vACadre, vAWDate, vAHDate)
            B_Raz.Bounds = New Rectangle(vDateXDroit, vACadre, vRAZAWWidth, vRAZAWWidth)

            ' Two outlines one pixel apart, dark grey then white, drawn by Me_Paint.
            ARecCadre1 = New Rectangle(0, 7, vW - 2, vAHTitre - 9)
            ARecCadre2 = New Rectangle(1, 8, vW - 2, vAHTitre - 9)

            Me.Size = New Size(vW, vAHTitre)
            Me.ResumeLayout()
            AFlag = True

        End If

    End Sub

    Private Sub Me_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint

        Dim vWithCadre As Boolean = Not String.IsNullOrEmpty(ACadre)

        ' Caption and reset button visibility are refreshed on each paint rather than in the
        ' property setters.
        V_Cadre.Visible = vWithCadre
        If vWithCadre Then
            e.Graphics.DrawRectangle(APen1, ARecCadre1)
            e.Graphics.DrawRectangle(APen2, ARecCadre2)
        End If
        B_Raz.Visible = ARAZ

    End Sub

    <DefaultValue(True)>
    Public Overloads Property Enabled As Boolean
        Get
            ' Reads only the text field; the setter below applies the value to all three children.
            Enabled = U_Texte.Enabled
        End Get
        Set
            U_Texte.Enabled = Value
            V_Date.Enabled = Value
            B_Raz.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)>
    Public Overloads Property Enabled_Entête As Boolean
        Get
            Enabled_Entête = U_Texte.Enabled_Entête
        End Get
        Set
            U_Texte.Enabled_Entête = Value
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurCadre As String
        Get
            ValeurCadre = ACadre
        End Get
        Set
            ' Re-layout happens only on a real change, through OnResize which raises Resize and
            ' reruns Me_Resize.
            Dim vRefresh As Boolean = (ACadre <> Value)

            ACadre = Value
            If vRefresh Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurTitre As String
        Get
            ValeurTitre = ATitre
        End Get
        Set
            Dim vRefresh As Boolean = (ATitre <> Value)

            ATitre = Value
            If vRefresh Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(0)>
    Public Property ValeurAlign As Integer
        Get
            ValeurAlign = ATitreAlign
        End Get
        Set
            Dim vRefresh As Boolean = (ATitreAlign <> Value)

            ATitreAlign = Value
            If vRefresh Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ValeurSens As Boolean
        Get
            ValeurSens = U_Texte.ValeurSens
        End Get
        Set
            Dim vRefresh As Boolean = (ASens <> Value)

            ASens = Value
            If vRefresh Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(5)>
    Public Property ValeurTitreColor As KnownColor
        Get
            ValeurTitreColor = U_Texte.ValeurTitreColor
        End Get
        Set
            ' A zero value is stored as KnownColor.Window.
            U_Texte.ValeurTitreColor = If(Value = 0, KnownColor.Window, Value)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ValeurRAZ As Boolean
        Get
            ValeurRAZ = ARAZ
        End Get
        Set
            Dim vRefresh As Boolean = (ARAZ <> Value)

            ARAZ = Value
            If vRefresh Then OnResize(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Gives the picker and the text field the same tip text; the picker's tip is a balloon from
    ''' the control's own ToolTip.
    ''' </summary>
    Public WriteOnly Property SetToolTip As String
        Set
            AToolTip.SetToolTip(V_Date, Value)
            U_Texte.SetToolTip = Value
        End Set
    End Property

    Public WriteOnly Property Active As Boolean
        Set
            AToolTip.Active = Value
            U_Texte.Active = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the range around the given date, or around today when it is MinValue, using
    ''' SPC_Date_Minimum and SPC_Date_Maximum, then delegates to the three-argument form.
    ''' </summary>
    Public WriteOnly Property Initialisation(ByVal vDéfaut As Date) As Date
        Set
            Dim vDateDéfaut As Date
            Dim vDateRéférence As Date

            vDateDéfaut = Value.Date
            vDateRéférence = If(vDateDéfaut.Equals(Date.MinValue), Date.Today, vDateDéfaut)
            Initialisation(SPC_Date_Minimum(vDateRéférence), SPC_Date_Maximum(vDateRéférence), vDéfaut) = vDateDéfaut

        End Set
    End Property

    Public WriteOnly Property Initialisation(ByVal vYear As Integer) As Date
        Set
            ' Range runs from 1 July of vYear to 30 June of the following year, with the same date
            ' used as default and initial value.
            Initialisation(New Date(vYear, 7, 1), New Date(vYear + 1, 6, 30), Value) = Value
        End Set
    End Property

    Public WriteOnly Property Initialisation(ByVal vDateMin As Date, ByVal vDateMax As Date, ByVal vDéfaut As Date) As Date
        Set
            Dim vDateSaisie As Date
            Dim vDateValeur As Date
            Dim vDateMinimum As Date
            Dim vDateMaximum As Date

            vDateSaisie = Value.Date
            vDateMinimum = vDateMin.Date
            vDateMaximum = vDateMax.Date
            ' Each bound outside the picker's supported range is replaced by the picker's own
            ' limit, and an inverted range collapses onto the maximum.
            If vDateMinimum.CompareTo(DateTimePicker.MinDateTime) < 0 OrElse vDateMinimum.CompareTo(DateTimePicker.MaxDateTime) > 0 Then
                vDateMinimum = DateTimePicker.MinDateTime
            End If
            If vDateMaximum.CompareTo(DateTimePicker.MinDateTime) < 0 OrElse vDateMaximum.CompareTo(DateTimePicker.MaxDateTime) > 0 Then
                vDateMaximum = DateTimePicker.MaxDateTime
            End If
            If vDateMinimum > vDateMaximum Then vDateMinimum = vDateMaximum

            ' An empty or out-of-range initial date is shown as the maximum; for example a date
            ' past vDateMax becomes vDateMax.
            vDateValeur = If(vDateSaisie.Equals(Date.MinValue), vDateMaximum, vDateSaisie)
            ADate = If(vDateValeur.CompareTo(vDateMinimum) < 0 OrElse vDateValeur.CompareTo(vDateMaximum) > 0, vDateMaximum, vDateValeur)

            With V_Date
                .SuspendLayout()
                ' Widening the picker to its full range first means the new MaxDate and MinDate
                ' can be assigned without ever crossing the picker's current opposite bound, which
                ' the picker rejects.
                .MinDate = DateTimePicker.MinDateTime
                .MaxDate = DateTimePicker.MaxDateTime
                .MaxDate = vDateMaximum
                .MinDate = vDateMinimum
                .Value = ADate
                .ResumeLayout()
            End With
            ' The picker still shows the maximum, but the text field and the reset restore date
            ' receive MinValue, that is an empty field.
            If vDateSaisie.Equals(Date.MinValue) Then ADate = Nothing
            With U_Texte
                ' The date is highlighted yellow when the text field's date is today.
                .Date_Initialisation(vDéfaut, CDateLong) = ADate
                .BackColor = If(.Get_Date().Equals(Date.Today), KnownColor.Yellow, KnownColor.Window)
            End With

            ' From here on public setters and child events are processed.
            AFlagChecked = True
        End Set
    End Property

    ''' <summary>
    ''' Stores the dates used by header and caption clicks; a bound outside the picker's supported
    ''' range falls back to the picker's current MinDate or MaxDate.
    ''' </summary>
    Public Sub Set_MinMax(vMinDate As Date, vMaxDate As Date)
        Dim vDate As Date

        vDate = vMinDate.Date
        vDate = If(vDate.CompareTo(DateTimePicker.MinimumDateTime) < 0 OrElse vDate.CompareTo(DateTimePicker.MaximumDateTime) > 0, V_Date.MinDate, vDate)
        AMinButton = vDate

        vDate = vMaxDate.Date
        vDate = If(vDate.CompareTo(DateTimePicker.MinimumDateTime) < 0 OrElse vDate.CompareTo(DateTimePicker.MaximumDateTime) > 0, V_Date.MaxDate, vDate)
        AMaxButton = vDate

    End Sub

    Public Function Get_DateMax() As Date
        Get_DateMax = V_Date.MaxDate
    End Function

    Public WriteOnly Property Set_DateMax As Date
        Set
            With V_Date
                ' A value below the current MinDate or beyond the picker's limit is ignored
                ' without error; the time part is dropped.
                If Value.CompareTo(.MinDate) >= 0 AndAlso Value.CompareTo(DateTimePicker.MaxDateTime) <= 0 Then
                    .MaxDate = Value.Date
                End If
            End With
        End Set
    End Property

    Public Function Get_DateMin() As Date
        Get_DateMin = V_Date.MinDate
    End Function

    Public WriteOnly Property Set_DateMin As Date
        Set
            With V_Date
                If Value.CompareTo(DateTimePicker.MinDateTime) >= 0 AndAlso Value.CompareTo(.MaxDate) <= 0 Then
                    .MinDate = Value.Date
                End If
            End With
        End Set
    End Property

#Region "Date"

    ''' <summary>
    ''' Returns the text field's date as is, without clamping and without touching the picker.
    ''' </summary>
    Public Function Get_Dates() As Date
        Get_Dates = U_Texte.Get_Date
    End Function

    ''' <summary>
    ''' Clamps the text field's date into the picker's range and pushes it to the picker; that can
    ''' raise ValueChanged, which V_Date_TextChanged turns into a write back to the text field when
    ''' the two differ.
    ''' </summary>
    Public Function Get_Date() As Date
        Dim vDate As Date

        With V_Date
            vDate = U_Texte.Get_Date
            vDate = If(vDate.CompareTo(.MinDate) < 0, .MinDate, vDate)
            vDate = If(vDate.CompareTo(.MaxDate) > 0, .MaxDate, vDate)
            .Value = vDate
        End With
        Get_Date = vDate
    End Function

    Public WriteOnly Property Set_Date As Date
        Set
            ' Skipped before initialisation; the flag is cleared so the child events caused by
            ' this write are ignored, and SP_ChangeTexte is told not to raise ChangeTexte for this
            ' call.
            If AFlagChecked Then
                AFlagChecked = False
                U_Texte.Set_Date = Value.Date
                SP_ChangeTexte(False)
                AFlagChecked = True
            End If
        End Set
    End Property

    Public Function Get_Fichier() As String
        Get_Fichier = U_Texte.Get_Date.ToString(CDateFichier)
    End Function

    Public Function Get_Texte(ByVal vFormat As String) As String
        Get_Texte = U_Texte.Get_Date.ToString(vFormat)
    End Function

    Public Function Get_Texte() As String
        Get_Texte = U_Texte.Get_Date.ToString(CDateCourt)
    End Function

    Public WriteOnly Property Set_Texte As String
        Set
            If AFlagChecked Then
                AFlagChecked = False
                ' Text that SPC_ConvDate cannot turn into a date is passed with MinValue as the
                ' fallback.
                U_Texte.Set_Date = SPC_ConvDate(Value, Date.MinValue)
                SP_ChangeTexte(False)
                AFlagChecked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Can only turn True into False, so one variable can be passed through several controls to
    ''' check that all of them hold a date.
    ''' </summary>
    Public Sub Présent(ByRef vPrésent As Boolean)

        If vPrésent Then vPrésent = (Not U_Texte.Get_Date().Equals(Date.MinValue))
    End Sub

    Public Sub PrésentModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)
        Dim vDate As Date
        Dim vPrésentLocal As Boolean
        Dim vModifierLocal As Boolean
        Dim vBackColor As KnownColor

        vDate = U_Texte.Get_Date()
        vPrésentLocal = (Not vDate.Equals(Date.MinValue))
        vModifierLocal = U_Texte.Modifier()
        ' Colour priority: wheat for an empty field when colour-text is on, then yellow for today,
        ' lavender for a modified value, else the window colour.
        If Not vPrésentLocal AndAlso U_Texte.Get_ColorText() Then
            vBackColor = KnownColor.Wheat
        ElseIf vDate.Equals(Date.Today) Then
            vBackColor = KnownColor.Yellow
        ElseIf vModifierLocal Then
            vBackColor = KnownColor.Lavender
        Else
            vBackColor = KnownColor.Window
        End If
        U_Texte.BackColor = vBackColor

        If vPrésent Then vPrésent = vPrésentLocal
        ' vModifier is only ever raised to True, and only while vPrésent is still True.
        If vPrésent AndAlso Not vModifier Then vModifier = vModifierLocal

    End Sub

    Public Function Modifier() As Boolean

        Modifier = U_Texte.Modifier
    End Function

    Public Sub Modifier(ByRef vModifier As Boolean)
        Dim vDate As Date
        Dim vDateMin As Date
        Dim vDateMax As Date
        Dim vBackColor As KnownColor

        ' The modified flag itself is handled by the text field; this method only recomputes the
        ' background.
        U_Texte.Modifier(vModifier)

        vDate = U_Texte.Get_Date()

        With V_Date
            vDateMin = .MinDate
            vDateMax = .MaxDate
        End With
        ' Clamping only changes the colour: a text date before MinDate is coloured yellow when
        ' MinDate is today.
        vDate = If(vDate.CompareTo(vDateMin) < 0, vDateMin, vDate)
        vDate = If(vDate.CompareTo(vDateMax) > 0, vDateMax, vDate)

        If vDate.Equals(Date.Today) Then
            vBackColor = KnownColor.Yellow
        ElseIf U_Texte.Modifier Then
            vBackColor = KnownColor.Lavender
        Else
            vBackColor = KnownColor.Window
        End If

        U_Texte.BackColor = vBackColor
    End Sub

    Public Sub PresenceModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)
        Dim vDate As Date
        Dim vPrésentLocal As Boolean
        Dim vModifierLocal As Boolean
        Dim vBackColor As KnownColor

        vDate = U_Texte.Get_Date()
        ' Unlike PrésentModifier, a date outside the picker's range also counts as absent.
        vPrésentLocal = (Not vDate.Equals(Date.MinValue)) AndAlso (vDate.CompareTo(V_Date.MinDate) >= 0 AndAlso vDate.CompareTo(V_Date.MaxDate) <= 0)
        vModifierLocal = U_Texte.Modifier()
        If Not vPrésentLocal AndAlso U_Texte.Get_ColorText() Then
            vBackColor = KnownColor.Wheat
        ElseIf vDate.Equals(Date.MinValue) Then
            vBackColor = KnownColor.Red
        ElseIf vDate.Equals(Date.Today) Then
            vBackColor = KnownColor.Yellow
        ElseIf vModifierLocal Then
            vBackColor = KnownColor.Lavender
        Else
            vBackColor = KnownColor.Window
        End If
        U_Texte.BackColor = vBackColor

        If vPrésent Then vPrésent = vPrésentLocal
        If vPrésent AndAlso Not vModifier Then vModifier = vModifierLocal

    End Sub

#End Region

#Region "ColorText"

    Public Function Get_ColorText() As Boolean

        Get_ColorText = U_Texte.Get_ColorText
    End Function

    Public WriteOnly Property Set_ColorText As Boolean
        Set
            U_Texte.Set_ColorText = Value
        End Set
    End Property

#End Region

#Region "Private sub"

    ''' <summary>
    ''' An empty text date leaves the picker unchanged and colours the field red; a date outside the
    ''' range is replaced by the nearest bound in both controls.
    ''' </summary>
    Private Sub SP_ChangeTexte(ByVal vRaise As Boolean)
        Dim vDateTexte As Date
        Dim vDateValide As Date
        Dim vBackColor As KnownColor
        Dim vMinDate As Date
        Dim vMaxDate As Date

        vDateTexte = U_Texte.Get_Date()
        vDateValide = vDateTexte

        With V_Date
            If Not vDateTexte.Equals(Date.MinValue) Then
                vMinDate = .MinDate
                vMaxDate = .MaxDate
                If vDateTexte.CompareTo(vMinDate) < 0 Then vDateValide = vMinDate
                If vDateTexte.CompareTo(vMaxDate) > 0 Then vDateValide = vMaxDate
                .Value = vDateValide
            End If
        End With
        With U_Texte
            ' Written back only when clamping changed the date, so an in-range value causes no
            ' extra write.
            If Not vDateTexte.Equals(vDateValide) Then .Set_Date = vDateValide
            ' Equality cases, so a date must be exactly today or exactly MinValue to match.
            Select Case vDateValide
                Case Date.Today
                    vBackColor = KnownColor.Yellow
                Case Date.MinValue
                    vBackColor = KnownColor.Red
                Case Else
                    vBackColor = KnownColor.Window
            End Select

            .BackColor = vBackColor
        End With
        If vRaise Then RaiseEvent ChangeTexte()
    End Sub

#End Region

    Private Sub U_TitreTexte_EnterTab(ByVal vXButton As Boolean) Handles U_Texte.EnterTab

        RaiseEvent EnterTab(vXButton)
    End Sub

    Private Sub U_TitreTexte_EnterUTexte(ByVal sender As UTexte) Handles U_Texte.EnterUTexte

        ' EnterDate is passed this control as sender, not the inner text field.
        If AFlagChecked Then RaiseEvent EnterDate(Me)
    End Sub

    Private Sub U_TitreTexte_ChangeTexte() Handles U_Texte.ChangeTexte

        ' The guard stops the picker and text field writes inside SP_ChangeTexte from re-entering
        ' this handler.
        If AFlagChecked Then
            AFlagChecked = False
            SP_ChangeTexte(True)
            AFlagChecked = True
        End If
    End Sub

    Private Sub U_TitreTexte_MouseUpEnTête(ByVal vMouseButtons As Boolean) Handles U_Texte.MouseUpEnTête
        Dim vDate As Date

        If AFlagChecked AndAlso (Not AMinButton.Equals(Date.MinValue)) AndAlso (Not AMaxButton.Equals(Date.MinValue)) Then
            AFlagChecked = False

            ' True selects the maximum, False the minimum; when the text field already holds that
            ' date the click is forwarded as MouseUpEnTête instead.
            vDate = If(vMouseButtons, AMaxButton, AMinButton)

            If U_Texte.Get_Date() = vDate Then
                RaiseEvent MouseUpEnTête(vMouseButtons)
            Else
                U_Texte.Set_Date = vDate
                SP_ChangeTexte(True)
            End If

            AFlagChecked = True
        End If
    End Sub

    Private Sub B_Raz_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles B_Raz.MouseUp

        If AFlagChecked Then
            AFlagChecked = False

            ' Left click empties the field, right click restores the date kept by the last
            ' Initialisation; other buttons do nothing.
            Select Case e.Button
                Case MouseButtons.Left
                    U_Texte.Set_Texte = String.Empty
                    SP_ChangeTexte(True)
                Case MouseButtons.Right
                    U_Texte.Set_Date = ADate
                    SP_ChangeTexte(True)
            End Select

            AFlagChecked = True

        End If
    End Sub

    Private Sub V_Cadre_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles V_Cadre.MouseUp

        If AFlagChecked AndAlso (Not AMinButton.Equals(Date.MinValue)) AndAlso (Not AMaxButton.Equals(Date.MinValue)) Then
            AFlagChecked = False

            ' Left click sets the minimum, any other button the maximum.
            U_Texte.Set_Date = If(e.Button = MouseButtons.Left, AMinButton, AMaxButton)
            SP_ChangeTexte(True)

            AFlagChecked = True
        End If
    End Sub

    ''' <summary>
    ''' Handles both TextChanged and ValueChanged; the comparison below skips the second one once
    ''' the text field already matches.
    ''' </summary>
    Private Sub V_Date_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles V_Date.TextChanged, V_Date.ValueChanged
        Dim vDateValue As Date

        If AFlagChecked Then
            vDateValue = V_Date.Value

            If vDateValue <> U_Texte.Get_Date Then
                AFlagChecked = False

                U_Texte.Set_Date = vDateValue
                SP_ChangeTexte(True)

                AFlagChecked = True
            End If
        End If
    End Sub
End Class
