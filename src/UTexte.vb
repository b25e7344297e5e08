' A labelled text-entry control: an optional etched frame with a caption, a title label, an
' editable text box with a read-only label twin, and optional reset and copy buttons. The ASCII
' category filters keystrokes, sets letter casing and decides how the text is read back as a
' number, amount, date or time. Layout setters call OnResize so that Me_Resize rebuilds every
' child's bounds and the control height from its width. Me_Paint applies visibility. An
' Initialisation setter stores the baseline text (AOrigine) and an optional default, then arms the
' enter and change events. Présent, Modifier and their ByRef variants compare the text with that
' baseline, colour the box and fold results into caller accumulators.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Friend Class UTexte

    ''' <summary>
    ''' Frame caption; when it is non-empty, Me_Resize adds 10-pixel margins and Me_Paint draws the
    ''' frame.
    ''' </summary>
    Private ACadre As String = String.Empty
    ''' <summary>
    ''' Two frame rectangles one pixel apart, drawn dark gray then white to look etched; Me_Resize
    ''' recomputes both.
    ''' </summary>
    Private ARecCadre1 As New Drawing.Rectangle(0, 0, 0, 0)
    Private ReadOnly APen1 As New Pen(Color.DarkGray)
    Private ARecCadre2 As New Drawing.Rectangle(0, 0, 0, 0)
    Private ReadOnly APen2 As New Pen(Color.White)
    ''' <summary>
    ''' With a title present, True stacks the title above the box instead of placing it to the left.
    ''' </summary>
    Private ASens As Boolean = False
    Private ATitre As String = String.Empty
    ''' <summary>
    ''' Pixel width of the title when it sits beside the box; the box is shifted right by this
    ''' amount.
    ''' </summary>
    Private ATitreAlign As Integer = 0
    ''' <summary>
    ''' Number of text lines, kept at 1 or more by its setter; each extra line adds 16 pixels of
    ''' height, and more than one line makes the box multiline.
    ''' </summary>
    Private ATitreLigne As Integer = 1
    Private AASCII As EASCII = EASCII.Tous
    Private AEnabled As Boolean = True
    Private AEntête As Boolean = True
    Private ARAZ As Boolean = False
    Private ACopie As Boolean = False
    ''' <summary>
    ''' Trimmed text at initialisation; Modifier, the reset button and the title click all measure
    ''' against it.
    ''' </summary>
    Private AOrigine As String = String.Empty
    ''' <summary>
    ''' Fallback text shown when the baseline is empty; Recharge(True) reloads it.
    ''' </summary>
    Private ADéfaut As String = String.Empty
    ''' <summary>
    ''' Text remembered by the title click so left and right clicks can swap between it and the
    ''' baseline.
    ''' </summary>
    Private AActuel As String = String.Empty
    ''' <summary>
    ''' Date format from the last date initialiser, used by Set_Date; non-date initialisers empty
    ''' it.
    ''' </summary>
    Private AFormat As String = CDateLong
    Private AToolTip As New ToolTip() With {.IsBalloon = True}
    ''' <summary>
    ''' Stays False until an Initialisation setter runs, so text loaded before then raises no enter
    ''' or change events.
    ''' </summary>
    Private AFlagChecked As Boolean = False
    ''' <summary>
    ''' Set in KeyDown for + or - in PlusMoins mode so the following KeyPress is dropped without a
    ''' beep.
    ''' </summary>
    Private AFlagChar As Boolean = False
    ''' <summary>
    ''' Set by the date initialisers and never cleared in this class; while set, a title click
    ''' leaves the text unchanged.
    ''' </summary>
    Private AFlagDate As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard for Me_Resize, which sets Me.Size itself and would otherwise recurse
    ''' through Resize.
    ''' </summary>
    Private AFlag As Boolean = True

    ''' <summary>
    ''' Keeps the current width and derives everything else from it: title and box bounds, button
    ''' bounds, frame rectangles, and finally the control height.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If AFlag Then AFlag = False Else Exit Sub
        Me.SuspendLayout()
        ' ------------------------------------------------------------

        Dim vCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        Dim vTitre As Boolean = Not String.IsNullOrEmpty(ATitre)
        Dim vRAZ As Boolean = ARAZ
        Dim vCopie As Boolean = ACopie
        Dim vWidth As Integer = Me.Width
        ' Box height: 22 pixels for one line plus 16 per extra line, e.g. 3 lines gives 22 + 32 =
        ' 54.
        Dim vSaut As Integer = 22 + (ATitreLigne - 1) * 16

        Dim vTailleTitre As Integer
        Dim vBox As New Drawing.Rectangle
        Dim vHeight As Integer
        Dim vTitreLeft As Integer
        Dim vTitreTop As Integer
        Dim vTitleBottom As Integer
        Dim vTitreHeight As Integer
        Dim vBoxLeft As Integer
        Dim vBoxTop As Integer
        Dim vBoxWidth As Integer
        Dim vTailleRight As Integer

        ' vTailleTitre is both the button width and the stacked title height: 23 for one line, 22
        ' for two, 21 for more. Only the two-line case adds 2 pixels of box height when there is
        ' no frame.
        Select Case ATitreLigne
            Case Is < 2
                vTailleTitre = 23
                vTailleRight = 0
            Case 2
                vTailleTitre = 22
                vTailleRight = 2
            Case Is > 2
                vTailleTitre = 21
                vTailleRight = 0
        End Select

        ' Width reserved on the right for the buttons, one vTailleTitre each; e.g. reset and copy
        ' on a one-line box reserve 46 pixels.
        Dim vTailleCopie As Integer = If(vRAZ, vTailleTitre, 0) + If(vCopie, vTailleTitre, 0)

        If vCadre Then

            ' vHeight serves as the frame margin on each side here and is 0 in the frameless
            ' branch.
            vHeight = 10

            If Not vTitre Then

                ' With no title, the title gets zero height and the box drops below the frame
                ' caption by vTailleTitre.
                vTitreTop = vTailleTitre
                vTitreLeft = 0
                vTitreHeight = 0
                vBoxLeft = vHeight
                vBoxTop = vTailleTitre

            ElseIf ASens Then

                ' Stacked layout: the title starts 15 pixels down and spans the inner width
                ' (vTitreLeft is passed as the title width), and the box sits right under it.
                vTitreTop = 15
                vTitreLeft = vWidth - vHeight - vHeight
                vTitreHeight = vTailleTitre
                vBoxLeft = vHeight
                vBoxTop = vTitreTop + vTitreHeight

            Else

                ' Side-by-side layout: ATitreAlign is the title width, and the box starts after it
                ' plus the margin.
                vTitreTop = vTailleTitre
                vTitreLeft = ATitreAlign
                vTitreHeight = vSaut
                vBoxLeft = vHeight + ATitreAlign
                vBoxTop = vTailleTitre

            End If

            ' The box takes what is left; e.g. width 300, frame, ATitreAlign 100, no buttons: left
            ' 110, width 300 - 110 - 0 - 10 = 180.
            vBoxWidth = vWidth - vBoxLeft - vTailleCopie - vHeight
            ' Control height is box bottom plus bottom margin, e.g. one line with a frame and no
            ' title: 23 + 22 + 10 = 55.
            vTitleBottom = vBoxTop + vSaut + vHeight

        Else

            vHeight = 0
            vTitreTop = 0

            If Not vTitre Then

                vTitreLeft = ATitreAlign
                vTitreHeight = 0
                vBoxLeft = vHeight
                vBoxTop = 0
                ' Adds the two-line extra (2 pixels, 0 otherwise) to the box height when there is
                ' neither frame nor title.
                vSaut = vSaut + vTailleRight

            ElseIf ASens Then

                ' Without a frame vHeight is 0, so the stacked title spans the full control width.
                vTitreLeft = vWidth - vHeight - vHeight
                vTitreHeight = vTailleTitre
                vBoxLeft = vHeight
                vBoxTop = vTailleTitre

            Else

                vTitreLeft = ATitreAlign
                ' The side-by-side title matches the box height so both rows line up.
                vTitreHeight = vSaut + vTailleRight
                vBoxLeft = ATitreAlign
                vBoxTop = 0
                vSaut = vSaut + vTailleRight

            End If

            vBoxWidth = vWidth - vBoxLeft - vTailleCopie - vHeight
            vTitleBottom = vBoxTop + vSaut

        End If

        ' Right edge of the box, where the reset button starts; the copy button starts after the
        ' reset width only when reset is shown.
        Dim vTailleBox As Integer = vBoxLeft + vBoxWidth
        Dim vTailleTotale As Integer = vTailleBox + If(vRAZ, vTailleTitre, 0)

        With V_Titre
            .Text = ATitre
            ' Rectangle arguments are x, y, width, height, so vTitreLeft is the title width, not
            ' its left edge.
            .Bounds = New Rectangle(vHeight, vTitreTop, vTitreLeft, vTitreHeight)
        End With

        vBox = New Rectangle(vBoxLeft, vBoxTop, vBoxWidth, vSaut)
        With V_Texte
            .Bounds = vBox
            .Multiline = (ATitreLigne <> 1)
            .WordWrap = (ATitreLigne <> 1)
        End With
        ' The read-only label shares the box bounds; Me_Paint shows exactly one of the two.
        V_Fixe.Bounds = vBox

        B_RAZ.Bounds = New Rectangle(vTailleBox, vBoxTop, vTailleTitre, vSaut)
        B_Copie.Bounds = New Rectangle(vTailleTotale, vBoxTop, vTailleTitre, vSaut)

        V_Cadre.Text = ACadre

        ARecCadre1 = New Rectangle(0, 7, vWidth - 2, vTitleBottom - 9)
        ARecCadre2 = New Rectangle(1, 8, vWidth - 2, vTitleBottom - 9)

        ' This raises Resize again, and the still-cleared AFlag makes that call exit at once.
        Me.Size = New Drawing.Size(vWidth, vTitleBottom)

        ' ------------------------------------------------------------
        Me.ResumeLayout()
        AFlag = True
    End Sub

    ''' <summary>
    ''' Visibility of each child is applied on every paint from the current fields, not in the
    ''' setters, so a repaint brings it in line.
    ''' </summary>
    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        Dim vCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        V_Cadre.Visible = vCadre
        If vCadre Then
            e.Graphics.DrawRectangle(APen1, ARecCadre1)
            e.Graphics.DrawRectangle(APen2, ARecCadre2)
        End If

        V_Titre.Visible = Not String.IsNullOrEmpty(ATitre)

        ' Fixe mode or a disabled control swaps the box for the read-only label and drops the tab
        ' stop.
        Dim vFixe As Boolean = AASCII = EASCII.Fixe OrElse Not AEnabled
        V_Texte.Visible = Not vFixe
        V_Fixe.Visible = vFixe

        B_RAZ.Visible = ARAZ
        B_Copie.Visible = ACopie

        Me.TabStop = Not vFixe

    End Sub

    ''' <summary>
    ''' Does not grey the control itself: it disables the reset button and invalidates, so the next
    ''' paint swaps in the read-only label.
    ''' </summary>
    <DefaultValue(True)>
    Public Property Enabled As Boolean
        Get
            Return AEnabled
        End Get
        Set(ByVal vEnabled As Boolean)
            AEnabled = vEnabled
            B_RAZ.Enabled = AEnabled
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Read only by the title click, where it decides whether MouseUpEnTête is raised when the text
    ''' did not change.
    ''' </summary>
    <DefaultValue(True)>
    Public Property Enabled_Entête As Boolean
        Get
            Return AEntête
        End Get
        Set(ByVal vEntête As Boolean)
            AEntête = vEntête
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurCadre As String
        Get
            Return ACadre
        End Get
        Set(ByVal vCadre As String)
            ' Layout setters compare first and relayout only on a real change; OnResize(Nothing)
            ' raises Resize, which runs Me_Resize.
            Dim vModif As Boolean = ACadre <> vCadre
            ACadre = vCadre
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ValeurSens As Boolean
        Get
            Return ASens
        End Get
        Set(ByVal vSens As Boolean)
            Dim vModif As Boolean = ASens <> vSens
            ASens = vSens
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurTitre As String
        Get
            Return ATitre
        End Get
        Set(ByVal vTitre As String)
            Dim vModif As Boolean = ATitre <> vTitre
            ATitre = vTitre
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Goes straight to the title label and needs no relayout.
    ''' </summary>
    <DefaultValue(ContentAlignment.MiddleLeft)>
    Public Property ValeurTitreAlign As ContentAlignment
        Get
            Return CType(V_Titre.TextAlign, ContentAlignment)
        End Get
        Set(ByVal vTitreAlign As ContentAlignment)
            V_Titre.TextAlign = vTitreAlign
        End Set
    End Property

    <DefaultValue(0)>
    Public Property ValeurAlign As Integer
        Get
            Return ATitreAlign
        End Get
        Set(ByVal vAlign As Integer)
            Dim vModif As Boolean = ATitreAlign <> vAlign
            ATitreAlign = vAlign
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(1)>
    Public Property ValeurLigne As Integer
        Get
            Return ATitreLigne
        End Get
        Set(ByVal vLigne As Integer)
            Dim vModif As Boolean = (ATitreLigne <> vLigne)
            ' Values below 1 become 1, so 0 or negative counts lay out as one line.
            ATitreLigne = Math.Max(1, vLigne)
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(KnownColor.Control)>
    Public Property ValeurTitreColor As KnownColor
        Get
            Return V_Titre.BackColor.ToKnownColor
        End Get
        Set(ByVal vColor As KnownColor)
            ' A zero KnownColor is replaced by Window.
            V_Titre.BackColor = Color.FromKnownColor(If(vColor = 0, KnownColor.Window, vColor))
        End Set
    End Property

    <DefaultValue(EASCII.Tous)>
    Public Property ValeurASCII As EASCII
        Get
            Return AASCII
        End Get
        Set(ByVal vASCII As EASCII)
            Dim vModif As Boolean = AASCII <> vASCII
            AASCII = vASCII
            With V_Texte
                Select Case vASCII

                    ' Upper-case categories also set casing on the box, so pasted text is
                    ' converted too; KeyPress uppercases typed characters separately.
                    Case EASCII.AlphaMaj, EASCII.AlphaNumMaj, EASCII.Hexa, EASCII.Majuscule
                        .CharacterCasing = CharacterCasing.Upper

                    Case EASCII.Minuscule
                        .CharacterCasing = CharacterCasing.Lower

                    Case Else
                        .CharacterCasing = CharacterCasing.Normal

                End Select
            End With
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(HorizontalAlignment.Left)>
    Public Property ValeurTextAlign As HorizontalAlignment
        Get
            Return V_Texte.TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            ' The box takes a HorizontalAlignment and the label a ContentAlignment; mapping to the
            ' top row keeps label text where the box would show it.
            Dim vValue As ContentAlignment
            Select Case value
                Case HorizontalAlignment.Left : vValue = ContentAlignment.TopLeft
                Case HorizontalAlignment.Center : vValue = ContentAlignment.TopCenter
                Case HorizontalAlignment.Right : vValue = ContentAlignment.TopRight
            End Select
            V_Texte.TextAlign = value
            V_Fixe.TextAlign = vValue
        End Set
    End Property

    <DefaultValue(10)>
    Public Property ValeurLengthMax As Integer
        Get
            Return V_Texte.MaxLength
        End Get
        Set(ByVal vValue As Integer)
            V_Texte.MaxLength = vValue
        End Set
    End Property

    <DefaultValue(KnownColor.Window)>
    WriteOnly Property BackColor As KnownColor
        Set(ByVal vColor As KnownColor)
            ' The weights 2125, 7154 and 721 sum to 10000, so the threshold of 1,280,000 is a
            ' weighted average of 128 on the 0–255 scale. Darker backgrounds get the Window colour
            ' as text; e.g. white gives 2,550,000 and keeps WindowText.
            Dim vBackColor As Color = Color.FromKnownColor(If(vColor = 0, KnownColor.Window, vColor))
            Dim vForeColor As Color = If((2125 * vBackColor.R + 7154 * vBackColor.G + 721 * vBackColor.B <= 1280000),
                                          SystemColors.Window, SystemColors.WindowText)
            With V_Texte
                .BackColor = vBackColor
                .ForeColor = vForeColor
            End With
            With V_Fixe
                .BackColor = vBackColor
                .ForeColor = vForeColor
            End With
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ValeurCopie As Boolean
        Get
            Return ACopie
        End Get
        Set(ByVal vCopie As Boolean)
            Dim vModif As Boolean = ACopie <> vCopie
            ACopie = vCopie
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ValeurRAZ As Boolean
        Get
            Return ARAZ
        End Get
        Set(ByVal vRAZ As Boolean)
            Dim vModif As Boolean = ARAZ <> vRAZ
            ARAZ = vRAZ
            If vModif Then OnResize(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Focus goes to the inner box only when it can take it, e.g. not while it is hidden in Fixe or
    ''' disabled mode.
    ''' </summary>
    Public Shadows Sub Focus()
        With V_Texte
            If .CanFocus Then .Focus()
        End With
    End Sub

    ''' <summary>
    ''' The same tip is attached to the title, the box and the read-only label.
    ''' </summary>
    WriteOnly Property SetToolTip As String
        Set(ByVal vTexte As String)
            AToolTip.SetToolTip(Me.V_Titre, vTexte)
            AToolTip.SetToolTip(Me.V_Texte, vTexte)
            AToolTip.SetToolTip(Me.V_Fixe, vTexte)
        End Set
    End Property

    WriteOnly Property Active As Boolean
        Set(ByVal vBoolean As Boolean)
            AToolTip.Active = vBoolean
        End Set
    End Property

    Event Debugger(ByVal vTexte As String)
    ''' <summary>
    ''' ChangeTexte and ChangeUTexte are raised together; the second passes the control so one
    ''' handler can serve many of them.
    ''' </summary>
    Event ChangeTexte()
    Event ChangeUTexte(ByVal sender As UTexte)
    Event ChangeClipboard()
    Event EnterTexte()
    Event EnterUTexte(ByVal sender As UTexte)
    ''' <summary>
    ''' True for the XButton1 side mouse button and False for XButton2; MouseUp and MouseUpEnTête
    ''' pass True for the right button.
    ''' </summary>
    Event EnterTab(ByVal vXButton As Boolean)
    Event MouseUp(ByVal vMouseButtons As Boolean)
    Event MouseUpEnTête(ByVal vMouseButtons As Boolean)

    WriteOnly Property Texte_Initialisation As String
        Set(ByVal vOrigine As String)
            ' The trimmed value becomes the baseline, so Modifier ignores leading and trailing
            ' spaces from the caller. Default and date format are cleared, and setting
            ' AFlagChecked arms the events.
            AOrigine = vOrigine.Trim
            ADéfaut = String.Empty
            AActuel = String.Empty
            AFormat = String.Empty
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Texte_Initialisation(ByVal vDéfaut As String) As String
        Set(ByVal vOrigine As String)
            AOrigine = vOrigine.Trim
            ADéfaut = vDéfaut.Trim
            AActuel = ADéfaut
            AFormat = String.Empty
            ' The default is shown only when the baseline is empty and the default is not; AActuel
            ' starts as the default so a title click can bring it back.
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine) AndAlso Not String.IsNullOrEmpty(ADéfaut), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Nombre_Initialisation As Integer
        Set(ByVal vOrigine As Integer)
            ' Zero means no value and is stored as empty, so the box shows blank rather than "0".
            AOrigine = If(vOrigine = 0, String.Empty, vOrigine.ToString.Trim)
            ADéfaut = String.Empty
            AActuel = String.Empty
            AFormat = String.Empty
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Nombre_Initialisation(ByVal vDéfaut As Integer) As Integer
        Set(ByVal vOrigine As Integer)
            Dim vTexte As String = If(vOrigine = 0, String.Empty, vOrigine.ToString.Trim)
            ' A zero default is also treated as empty, in which case an empty baseline leaves the
            ' box blank.
            Dim vTextx As String = If(vDéfaut = 0, String.Empty, vDéfaut.ToString.Trim)
            AOrigine = vTexte
            ADéfaut = vTextx
            AActuel = vTextx
            AFormat = String.Empty
            Dim vTxtX As String = If(String.IsNullOrEmpty(AOrigine) AndAlso Not String.IsNullOrEmpty(ADéfaut), ADéfaut, AOrigine)
            V_Texte.Text = vTxtX
            V_Fixe.Text = vTxtX
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Décimal_Initialisation As Decimal
        Set(ByVal vOrigine As Decimal)
            AOrigine = SPC_FormatDécimal(vOrigine).Trim
            ADéfaut = String.Empty
            AActuel = String.Empty
            AFormat = String.Empty
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Décimal_Initialisation(ByVal vVirgule As Integer) As Decimal
        Set(ByVal vOrigine As Decimal)
            ' vVirgule is passed through to SPC_FormatDécimal with the value; the formatted text
            ' becomes the baseline.
            AOrigine = SPC_FormatDécimal(vOrigine, vVirgule).Trim
            ADéfaut = String.Empty
            AActuel = String.Empty
            AFormat = String.Empty
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Date_Initialisation(ByVal vFormat As String) As Date
        Set(ByVal vOrigine As Date)
            AFlagDate = True
            ' Date.MinValue stands for no date; the default is today in the same format, so an
            ' empty baseline shows today's date.
            AOrigine = If(vOrigine.Equals(Date.MinValue), String.Empty, vOrigine.ToString(vFormat))
            ADéfaut = Date.Today.ToString(vFormat)
            AActuel = ADéfaut
            AFormat = vFormat
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine) AndAlso Not String.IsNullOrEmpty(ADéfaut), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    WriteOnly Property Date_Initialisation(ByVal vDéfaut As Date, ByVal vFormat As String) As Date
        Set(ByVal vOrigine As Date)
            AFlagDate = True
            AOrigine = If(vOrigine.Equals(Date.MinValue), String.Empty, vOrigine.ToString(vFormat))
            ' A MinValue default also becomes empty, so with both empty the box starts blank.
            ADéfaut = If(vDéfaut.Equals(Date.MinValue), String.Empty, vDéfaut.ToString(vFormat))
            AActuel = ADéfaut
            AFormat = vFormat
            Dim vTexte As String = If(String.IsNullOrEmpty(AOrigine) AndAlso Not String.IsNullOrEmpty(ADéfaut), ADéfaut, AOrigine)
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            AFlagChecked = True
        End Set
    End Property

    ''' <summary>
    ''' Moves and sizes the control with AFlag cleared, so Resize raised by Left and Width exits
    ''' early, then lays out once. It returns vLeft + vWith; since the width is vWith + 1, a control
    ''' placed at that value overlaps this one by one pixel.
    ''' </summary>
    Public Function Position(ByVal vLeft As Integer, ByVal vWith As Integer) As Integer
        Dim vFlag As Boolean = AFlag
        AFlag = False
        Me.Left = vLeft
        Me.Width = vWith + 1
        AFlag = vFlag
        OnResize(Nothing)
        Return vLeft + vWith
    End Function

    Function Get_Taille() As Integer
        Return V_Texte.Text.Trim.Length
    End Function

    Function Get_Texte() As String
        Select Case AASCII
            Case EASCII.FormatHeure
                ' Rebuilds the time as two two-digit fields split on ':' through ClsTable, e.g.
                ' "9:5" gives "09:05" when the items read as 9 and 5.
                With New ClsTable(V_Texte.Text.Trim, ":", 2, "", "")
                    Return .ItemInt(0).ToString("00") & ":" & .ItemInt(1).ToString("00")
                End With
            Case EASCII.Fixe : Return V_Fixe.Text.Trim
            Case Else : Return V_Texte.Text.Trim
        End Select
    End Function

    WriteOnly Property Set_Texte As String
        Set(ByVal vValue As String)
            ' Updates both box and label but not the baseline, so Modifier then reports the
            ' change.
            Dim vTexte As String = vValue.Trim
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
        End Set
    End Property

    Function Get_Nombre() As Integer
        Return SPC_ConvInteger(V_Texte.Text.Trim)
    End Function

    WriteOnly Property Set_Nombre As Integer
        Set(ByVal vValue As Integer)
            Dim vTexte As String = vValue.ToString.Trim
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
        End Set
    End Property

    Function Get_Long() As Long
        Dim vValue As Long
        ' Text that does not parse as a Long reads as 0.
        If Not Long.TryParse(V_Texte.Text.Trim, vValue) Then vValue = 0
        Return vValue
    End Function

    Function Get_Décimal() As Decimal
        Return SPC_ConvDécimal(V_Texte.Text.Trim)
    End Function

    WriteOnly Property Set_Décimal As Decimal
        Set(ByVal vValue As Decimal)
            Dim vTexte As String = vValue.ToString.Trim
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
        End Set
    End Property

    ''' <summary>
    ''' Minutes since midnight from the first two ':'-separated items, e.g. "12:30" gives 750;
    ''' unlike Get_Texte it does not trim first.
    ''' </summary>
    Function Get_Heure() As Integer
        With New ClsTable(V_Texte.Text, ":", 2, "", "")
            Return .ItemInt(0) * 60 + .ItemInt(1)
        End With
    End Function

    Function Get_Date() As Date
        Return SPC_ConvDate(V_Texte.Text.Trim, Date.MinValue)
    End Function

    WriteOnly Property Set_Date As Date
        Set(ByVal vValue As Date)
            ' Uses the format from the last date initialiser; when that is empty, ToString falls
            ' back to the general date format.
            Dim vTexte As String = vValue.ToString(AFormat).Trim
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
        End Set
    End Property

    Function Get_ColorText() As Boolean
        ' True while the text has the normal colour, i.e. not flagged red.
        Return V_Texte.ForeColor = SystemColors.WindowText
    End Function

    WriteOnly Property Set_ColorText As Boolean
        Set(ByVal vOuiNon As Boolean)
            ' Red is applied only when vOuiNon is False and the field has a value; an empty field
            ' always keeps the normal colour.
            Dim vColor As Color = If(vOuiNon OrElse Not Présent(), SystemColors.WindowText, Color.Red)
            V_Texte.ForeColor = vColor
            V_Fixe.ForeColor = vColor
        End Set
    End Property

    Sub PrésentColor(ByRef vPrésent As Boolean)
        ' ANDs into a caller accumulator: it is cleared if this field is currently shown red, so a
        ' caller can chain it over many fields.
        vPrésent = vPrésent AndAlso V_Texte.ForeColor = SystemColors.WindowText
    End Sub

    Sub Présent(ByRef vPrésent As Boolean)
        ' Chains presence into an accumulator; once it is False, later fields are not checked.
        If vPrésent Then vPrésent = Présent()
    End Sub

    ''' <summary>
    ''' A zero amount or zero number counts as absent, and so does a date that converts to the
    ''' MinValue fallback. A time is present when it falls in 0–1439 minutes, so "24:00" (1440) is
    ''' absent.
    ''' </summary>
    Function Présent() As Boolean
        Select Case AASCII
            Case EASCII.Monétaire : Return Get_Décimal() <> Decimal.Zero
            Case EASCII.Numérique : Return Get_Nombre() <> 0
            Case EASCII.FormatDate
                Return Get_Date() <> Date.MinValue
            Case EASCII.FormatHeure
                Dim vHeure As Integer = Get_Heure()
                Return vHeure >= 0 AndAlso vHeure < 1440
            Case Else : Return Not String.IsNullOrEmpty(V_Texte.Text.Trim)
        End Select
    End Function

    ''' <summary>
    ''' Compares by value per category rather than as text; e.g. for a time, "9:05" against a
    ''' baseline of "09:05" gives 545 both ways and is not a change.
    ''' </summary>
    Function Modifier() As Boolean
        Select Case AASCII
            Case EASCII.Monétaire
                Return SPC_ConvDécimal(V_Texte.Text.Trim) <> SPC_ConvDécimal(AOrigine)
            Case EASCII.Numérique
                Return SPC_ConvInteger(V_Texte.Text.Trim) <> SPC_ConvInteger(AOrigine)
            Case EASCII.Fixe
                Return V_Fixe.Text.Trim <> AOrigine
            Case EASCII.FormatDate
                Return SPC_ConvDate(V_Texte.Text.Trim, Date.MinValue) <> SPC_ConvDate(AOrigine, Date.MinValue)
            Case EASCII.FormatHeure
                Dim vHeure As Integer
                With New ClsTable(AOrigine, ":", 2, "", "")
                    vHeure = .ItemInt(0) * 60 + .ItemInt(1)
                End With
                Return Get_Heure() <> vHeure
            Case Else : Return V_Texte.Text.Trim <> AOrigine
        End Select
    End Function

    Sub Modifier(ByRef vModifier As Boolean)

        ' Wheat marks an absent or red field, Lavender a present and changed one, and Window a
        ' present and unchanged one.
        Dim vPrésent As Boolean = Présent()
        Dim vModifie As Boolean = Modifier()
        Dim vColör As KnownColor

        If vPrésent AndAlso V_Texte.ForeColor = SystemColors.WindowText Then
            If vModifie Then
                vColör = KnownColor.Lavender
            Else
                vColör = KnownColor.Window
            End If
        Else
            vColör = KnownColor.Wheat
        End If

        V_Texte.BackColor = Color.FromKnownColor(vColör)

        ' ORs this field's change into the accumulator without ever clearing it.
        If Not vModifier Then vModifier = vModifie

    End Sub

    ''' <summary>
    ''' Same colouring as Modifier. A change is counted only while presence is still True after this
    ''' field, so once any field is absent, changes in later fields are ignored.
    ''' </summary>
    Sub PrésentModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)

        Dim vPrésence As Boolean = Présent()
        Dim vModifie As Boolean = Modifier()
        Dim vColör As KnownColor

        If vPrésence AndAlso V_Texte.ForeColor = SystemColors.WindowText Then
            If vModifie Then
                vColör = KnownColor.Lavender
            Else
                vColör = KnownColor.Window
            End If
        Else
            vColör = KnownColor.Wheat
        End If

        V_Texte.BackColor = Color.FromKnownColor(vColör)

        If vPrésent Then vPrésent = vPrésence

        If vPrésent AndAlso Not vModifier Then vModifier = vModifie

    End Sub

    Sub Recharge(ByVal vType As Boolean)
        ' True reloads the default and False the baseline; neither changes AOrigine.
        Dim vTexte As String = If(vType, ADéfaut, AOrigine)
        V_Texte.Text = vTexte
        V_Fixe.Text = vTexte
    End Sub

    Sub Clear()
        Dim vTexte As String = String.Empty
        V_Texte.Text = vTexte
        V_Fixe.Text = vTexte
    End Sub

    Sub Origine()
        ' Makes the current text the new baseline, so Modifier reports no change until the next
        ' edit.
        AOrigine = V_Texte.Text.Trim
    End Sub

    Private Sub V_Texte_MouseUp(sender As Object, e As MouseEventArgs) Handles V_Texte.MouseUp

        Select Case e.Button
            Case Windows.Forms.MouseButtons.XButton1
                RaiseEvent EnterTab(True)
            Case Windows.Forms.MouseButtons.XButton2
                RaiseEvent EnterTab(False)
        End Select
    End Sub

    Private Sub V_Texte_Enter(sender As Object, e As EventArgs) Handles V_Texte.GotFocus, V_Texte.Enter

        ' Raised only after initialisation and only when the box really holds focus.
        If AFlagChecked AndAlso V_Texte.Focused Then
            RaiseEvent EnterTexte()
            RaiseEvent EnterUTexte(Me)
        End If

    End Sub

    Private Sub V_Texte_TextChanged(sender As Object, e As EventArgs) Handles V_Texte.TextChanged

        ' Only edits made while the box has focus, after initialisation, raise change events; text
        ' set from code while it is unfocused stays silent. The label copy keeps the read-only
        ' twin in step.
        If AFlagChecked AndAlso V_Texte.Focused Then
            Dim vTexte As String = V_Texte.Text
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            RaiseEvent ChangeTexte()
            RaiseEvent ChangeUTexte(Me)
        End If

    End Sub

    Private Sub V_Texte_KeyDown(sender As Object, e As KeyEventArgs) Handles V_Texte.KeyDown

        ' In PlusMoins mode, numeric-keypad + and - flag the next KeyPress to be dropped, and Ctrl
        ' shortcuts below are skipped.
        If AASCII = EASCII.PlusMoins Then
            Select Case e.KeyValue
                Case Keys.Add, Keys.Subtract
                    AFlagChar = True
            End Select
            Exit Sub
        End If

        ' Ctrl+A, C, V and X are handled on the box explicitly and marked handled.
        If e.Control Then

            With V_Texte
                Select Case e.KeyCode
                    Case Keys.A : .SelectAll() : e.Handled = True
                    Case Keys.C : .Copy() : e.Handled = True
                    Case Keys.V : .Paste() : e.Handled = True
                    Case Keys.X : .Cut() : e.Handled = True
                End Select
            End With

        End If

    End Sub

    Private Sub V_Texte_KeyPress(sender As Object, e As KeyPressEventArgs) Handles V_Texte.KeyPress

        Dim vRegEx As String

        ' Once the text is longer than MaxLength, only backspace passes; inside each character
        ' class, \b means backspace, so backspace passes in every case.
        If V_Texte.Text.Length > V_Texte.MaxLength Then

            vRegEx = "[\b]"

        Else
            Select Case AASCII

                Case EASCII.AlphaMaj
                    e.KeyChar = Char.ToUpper(e.KeyChar)
                    vRegEx = "[A-Z *^|'\b-]"

                Case EASCII.Numérique
                    vRegEx = "[0-9\b]"

                Case EASCII.Décimal
                    ' A typed '.' is entered as ',', the only decimal separator these filters
                    ' accept.
                    If e.KeyChar = Chr(46) Then e.KeyChar = Chr(44)
                    vRegEx = "[,0-9\b]"

                Case EASCII.Hexa
                    e.KeyChar = Char.ToUpper(e.KeyChar)
                    vRegEx = "[0-9 A-F\b]"

                ' Allows one comma with at most two digits after it. With no comma yet, a comma is
                ' refused unless at most two characters follow the caret. With a comma present,
                ' e.g. "12,5" (length 4, comma at 2) still takes digits. "12,50" with the caret at
                ' 4 takes only backspace, while the caret at 1 takes digits.
                Case EASCII.Monétaire

                    If e.KeyChar = Chr(46) Then e.KeyChar = Chr(44)

                    With V_Texte
                        If Not .Text.Contains(",") Then
                            If e.KeyChar <> Chr(44) Then
                                vRegEx = "[,0-9\b]"
                            ElseIf .Text.Length - .SelectionStart <= 2 Then
                                vRegEx = "[,0-9\b]"
                            Else
                                vRegEx = "[0-9\b]"
                            End If
                        ElseIf .Text.Length - .Text.IndexOf(",") <= 2 Then
                            vRegEx = "[0-9\b]"
                        ElseIf .Text.Length - .SelectionStart <= 2 Then
                            vRegEx = "[\b]"
                        Else
                            vRegEx = "[0-9\b]"
                        End If
                    End With

                ' Same walk as the amount case but with a single digit allowed after the comma.
                Case EASCII.Km

                    If e.KeyChar = Chr(46) Then e.KeyChar = Chr(44)

                    With V_Texte
                        If Not .Text.Contains(",") Then
                            If e.KeyChar <> Chr(44) Then
                                vRegEx = "[,0-9\b]"
                            ElseIf .Text.Length - .SelectionStart <= 2 Then
                                vRegEx = "[,0-9\b]"
                            Else
                                vRegEx = "[0-9\b]"
                            End If
                        ElseIf .Text.Length - .Text.IndexOf(",") <= 1 Then
                            vRegEx = "[0-9\b]"
                        ElseIf .Text.Length - .SelectionStart <= 1 Then
                            vRegEx = "[\b]"
                        Else
                            vRegEx = "[0-9\b]"
                        End If
                    End With

                Case EASCII.AlphaNum
                    vRegEx = "[0-9 A-Za-z\b]"

                Case EASCII.AlphaNumMaj
                    e.KeyChar = Char.ToUpper(e.KeyChar)
                    vRegEx = "[0-9 A-Z*^|'\b-]"

                Case EASCII.Majuscule
                    e.KeyChar = Char.ToUpper(e.KeyChar)
                    ' After uppercasing, the range runs from space through '}', so any printable
                    ' character except '~' passes.
                    vRegEx = "[ -}\b]"

                Case EASCII.FormatDate
                    vRegEx = "[0-9/\b]"

                Case EASCII.FormatHeure
                    vRegEx = "[0-9:\b]"

                Case Else
                    ' Printable ASCII plus a chosen set of Latin-1 letters and symbols and the
                    ' euro sign; anything else beeps.
                    vRegEx = "[ -~¡-£¥ª-" & ChrW(&HAD) & "°±µ·»¼¿Ä-ÇÉÑÖÜß-âä-ïñ-ôö-øú-üÿ€\b]"


            End Select

        End If

        ' A rejected key beeps and is swallowed; a flagged + or - is swallowed silently, and the
        ' flag is reset either way.
        If AFlagChar OrElse Not Regex.IsMatch(e.KeyChar, vRegEx, RegexOptions.Singleline) Then

            If Not AFlagChar Then System.Media.SystemSounds.Beep.Play()
            AFlagChar = False
            e.Handled = True

        End If

    End Sub

    Private Sub B_RAZ_MouseUp(sender As Object, e As MouseEventArgs) Handles B_RAZ.MouseUp

        Dim vTexte As String
        Dim vFlag As Boolean
        ' A left click clears and a right click restores the baseline, or the default when the
        ' baseline is empty; other buttons only give focus back to the box.
        Select Case e.Button

            Case Windows.Forms.MouseButtons.Left
                vTexte = String.Empty
                vFlag = True

            Case Windows.Forms.MouseButtons.Right
                vTexte = If(String.IsNullOrEmpty(AOrigine) AndAlso Not String.IsNullOrEmpty(ADéfaut), ADéfaut, AOrigine)
                vFlag = True

            Case Else : vTexte = String.Empty

        End Select

        If vFlag Then
            V_Texte.Text = vTexte
            V_Fixe.Text = vTexte
            ' Raised here because the TextChanged handler fires events only while the box has
            ' focus.
            RaiseEvent ChangeTexte()
            RaiseEvent ChangeUTexte(Me)
        End If

        V_Texte.Focus()

    End Sub

    Private Sub B_Copie_Click(sender As Object, e As EventArgs) Handles B_Copie.Click

        ' Clipboard errors are swallowed; with empty text the clipboard is just cleared, and
        ' ChangeClipboard is raised either way.
        Try

            Clipboard.Clear()
            If Not String.IsNullOrEmpty(V_Texte.Text) Then Clipboard.SetText(V_Texte.Text)

        Catch ex As Exception

        End Try

        RaiseEvent ChangeClipboard()
        V_Texte.Focus()

    End Sub

    ''' <summary>
    ''' Title clicks swap between the baseline and the last other text. E.g. baseline "A", typed
    ''' "B": a right click remembers "B" and shows "A", and a left click then sees the baseline and
    ''' shows "B" again. Date fields keep their text, and Fixe fields ignore clicks.
    ''' </summary>
    Private Sub V_Titre_MouseUp(sender As Object, e As MouseEventArgs) Handles V_Titre.MouseUp

        If AASCII = EASCII.Fixe Then Exit Sub

        Dim vActuel As String = V_Texte.Text
        Dim vTexte As String

        If AFlagDate Then

            vTexte = vActuel

        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

            If vActuel = AOrigine Then
                vTexte = AActuel
            Else
                vTexte = vActuel
                AActuel = vTexte
            End If

        Else

            Select Case vActuel
                Case AActuel
                    AActuel = V_Texte.Text
                    vTexte = AOrigine
                Case AOrigine
                    vTexte = AOrigine
                Case Else
                    AActuel = V_Texte.Text
                    vTexte = AOrigine
            End Select

        End If

        ' When nothing changes, only MouseUpEnTête is raised, and only if Enabled_Entête is set.
        ' Otherwise the text is set and MouseUp reports the change, since TextChanged fires events
        ' only while the box has focus.
        If vActuel = vTexte Then
            If AEntête Then RaiseEvent MouseUpEnTête(e.Button = MouseButtons.Right)
        Else
            V_Texte.Text = vTexte
            RaiseEvent MouseUp(e.Button = MouseButtons.Right)
        End If

    End Sub

End Class
