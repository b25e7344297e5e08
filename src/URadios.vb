''' <summary>
''' Lays out a vertical stack of radio buttons, one for each entry of the semicolon-separated
''' ValeurTextes. The stack can sit inside an etched frame captioned by ValeurCadre. Changing the
''' texts, the heights or the caption re-runs Me_Resize, which reuses, adds or disposes buttons and
''' sizes the control to fit them. Tag_Enum pairs buttons with enum members in order, and the
''' by-enum members then find a button by comparing Tag.ToString with the member name. Origine
''' records the choice that PrésentModifier compares against, and a user's MouseUp on a tagged
''' button raises ChangeEnum and then ChangeTexte.
''' </summary>
Friend Class URadios

    Private ACadre As String
    ''' <summary>
    ''' Two outlines, dark gray and then white one pixel lower and to the right, are drawn together
    ''' for an etched look, and Me_Resize recomputes both.
    ''' </summary>
    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen

    ''' <summary>
    ''' Buttons owned by the control; Me_Resize reuses them in order and disposes any beyond the
    ''' text count.
    ''' </summary>
    Private ReadOnly ARadio As List(Of RadioButton)
    Private ATextes As String
    Private AHeights As String
    Private AToolTip As ToolTip
    ''' <summary>
    ''' Tag name recorded by Tag_Enum, Set_Enum or Origine; PrésentModifier reports a change when
    ''' the enabled checked button differs from it.
    ''' </summary>
    Private AOrigine As String
    ''' <summary>
    ''' Re-entry guard: while it is False, Me_Resize skips relayout and RadioButtonChanged ignores
    ''' mouse-ups.
    ''' </summary>
    Private AFlag As Boolean

    Public Event Debugger(vTexte As String)

    Public Delegate Sub ChangeTexteEventHandler()
    Public Event ChangeTexte As ChangeTexteEventHandler
    Public Delegate Sub ChangeEnumEventHandler(vMouseButtons As Boolean, vTagRow As Object)
    Public Event ChangeEnum As ChangeEnumEventHandler

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ACadre = String.Empty
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre2 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)

        ARadio = New List(Of RadioButton)
        ATextes = String.Empty
        AHeights = String.Empty
        AToolTip = New ToolTip With {.IsBalloon = True}
        AOrigine = String.Empty

        AFlag = True

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        If AFlag Then
            AFlag = False

            SuspendLayout()

            Dim lRadio As RadioButton
            Dim lIndex As Integer

            ' Each button is detached and unhooked first because the loop below adds it and hooks
            ' MouseUp again; without this, a kept button would run the handler twice per click.
            For Each lRadio In ARadio.ToArray
                RemoveHandler lRadio.MouseUp, AddressOf RadioButtonChanged
                If Controls.Contains(lRadio) Then
                    Controls.Remove(lRadio)
                End If
            Next lRadio

            Dim lTextes As New ClsTable(If(String.IsNullOrEmpty(ATextes), "Radio", ATextes), ";", 0, "", "")
            Dim lHeights As New ClsTable(AHeights, ";", lTextes.Count, "", "")

            Dim lFlagCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
            ' Width never drops below 40 with a frame or below 20 without one.
            Dim lLargeur As Integer = Math.Max(If(lFlagCadre, 40, 20), Width)

            Dim llg As Integer
            Dim lxg As Integer
            Dim lyg As Integer
            Dim lxd As Integer
            Dim lzd As Integer

            ' Inside a frame, buttons start 10 pixels in and 20 down, below the caption, and are
            ' 13 pixels narrower than the control; for example, a width of 200 gives buttons 187
            ' wide.
            If lFlagCadre Then
                llg = 10 ' Marge gauche
                lyg = 20 ' Position y ligne gauche
                lxd = 0 ' Marge droite
                lzd = 5 ' Marge droite
                lxg = lLargeur - llg - 3
            Else
                llg = 0 ' Marge gauche
                lyg = 0 ' Position y ligne gauche
                lxd = 0 ' Marge droite
                lzd = 0 ' Marge droite
                lxg = lLargeur
            End If

            ' A positive gap means surplus buttons to dispose from the end, and a negative gap
            ' means new buttons to create, each named by its index.
            Dim lEcart As Integer = ARadio.Count - lTextes.Count

            If lEcart <> 0 Then
                If lEcart > 0 Then
                    Do While lTextes.Count < ARadio.Count
                        ARadio(ARadio.Count - 1).Dispose()
                        ARadio.RemoveAt(ARadio.Count - 1)
                    Loop
                ElseIf lEcart < 0 Then
                    For lIndex = ARadio.Count To lTextes.Count - 1
                        lRadio = New RadioButton With {
                            .Name = "B_RadioButton" & ARadio.Count,
                            .TabStop = True
                        }
                        ARadio.Add(lRadio)
                    Next lIndex
                End If
            End If

            Dim lZIndex As Integer = ARadio.Count ' Position dans le tabulaire

            Dim lHeight As Integer
            Dim leh As Integer

            For lIndex = 0 To lZIndex - 1

                ' When the height flag for the row is true, the row is 25 pixels and placed flush;
                ' otherwise it is 31 pixels and the next row overlaps it by one, so the position
                ' advances 30.
                If lHeights.ItemBool(CType(lIndex, Integer)) Then
                    lHeight = 25
                    leh = 0
                Else
                    lHeight = 31
                    leh = 1
                End If

                lRadio = ARadio(lIndex)
                lRadio.Bounds = New Rectangle(llg, lyg, lxg, lHeight)
                ' A button whose text changes loses its tag, so Tag_Enum must be called again; a
                ' resize keeps tags and choice. The lookups by enum below read Tag.ToString on
                ' every button they scan.
                If lRadio.Text <> lTextes.Item(CType(lIndex, Integer)) Then lRadio.Tag = Nothing
                ' An untagged button, whether new or renamed, resets the choice so that only the
                ' first button is checked, while tagged buttons keep their state.
                lRadio.Checked = If(lRadio.Tag Is Nothing, lIndex = 0, lRadio.Checked) ' Première case cochée
                lRadio.TabIndex = lIndex ' Position dans le tabulaire
                lRadio.Text = lTextes.Item(CType(lIndex, Integer))

                Controls.Add(lRadio)
                AddHandler lRadio.MouseUp, AddressOf RadioButtonChanged
                lRadio.BringToFront()
                lyg += lHeight - leh
            Next lIndex

            ' Example: three 31-pixel rows in a frame start at 20 and end at 110, and the 5-pixel
            ' bottom margin gives a height of 115, so the outlines start at y 7 and 8 with a
            ' height of 106.
            lyg += lxd + lzd
            ARecCadre1 = New Rectangle(0, 7, lLargeur - 2, lyg - 9)
            ARecCadre2 = New Rectangle(1, 8, lLargeur - 2, lyg - 9)
            V_Cadre.Text = ACadre
            Size = New Size(lLargeur, lyg)

            ResumeLayout()

            AFlag = True
        End If

    End Sub

    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        Dim lVisible As Boolean = Not String.IsNullOrEmpty(ACadre)
        V_Cadre.Visible = lVisible

        If lVisible Then
            e.Graphics.DrawRectangle(APen1, ARecCadre1)
            e.Graphics.DrawRectangle(APen2, ARecCadre2)
        End If

    End Sub

    Public WriteOnly Property SetToolTip As String
        Set(value As String)

            Dim lRadio As RadioButton

            ' Only buttons that exist now get the tip; buttons created by a later relayout have
            ' none until it is set again.
            For Each lRadio In ARadio.ToArray
                AToolTip.SetToolTip(lRadio, value)
            Next lRadio

        End Set
    End Property

    Public WriteOnly Property Active As Boolean
        Set(value As Boolean)
            AToolTip.Active = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("")> _
    Public Property ValeurCadre As String
        Get
            Return ACadre
        End Get
        Set(value As String)
            Dim lChanged As Boolean = ACadre <> value
            ACadre = value
            ' Relayout happens only on a real change, and OnResize runs Me_Resize through the
            ' Resize event.
            If lChanged Then OnResize(Nothing)
        End Set
    End Property

    <System.ComponentModel.DefaultValue("")> _
    Public Property ValeurHeights As String
        Get
            Return AHeights
        End Get
        Set(value As String)
            ' Colons are accepted as separators and stored as semicolons, so reading the property
            ' back returns the converted string.
            Dim lString As String = value.Replace(":", ";")
            Dim lChanged As Boolean = AHeights <> lString
            AHeights = lString
            If lChanged Then OnResize(Nothing)
        End Set
    End Property

    <System.ComponentModel.DefaultValue("")> _
    Public Property ValeurTextes As String
        Get
            Return ATextes
        End Get
        Set(value As String)
            Dim lString As String = value.Replace(":", ";")
            Dim lChanged As Boolean = ATextes <> lString
            ATextes = lString
            If lChanged Then OnResize(Nothing)
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    Public WriteOnly Property Enabled As Boolean
        Set(value As Boolean)
            Dim lRadio As RadioButton
            For Each lRadio In ARadio.ToArray
                lRadio.Enabled = value
            Next lRadio
        End Set
    End Property

    Public WriteOnly Property Enabled(ParamArray vEnum() As [Enum]) As Boolean
        Set(value As Boolean)
            Dim lRadio As RadioButton
            Dim lTag As String

            For Each lEnum In vEnum
                lTag = lEnum.ToString
                For Each lRadio In ARadio.ToArray
                    ' For each member, only the first button whose tag name matches is touched,
                    ' and disabling that button also unchecks it. Names are compared, so
                    ' same-named members of different enums match alike.
                    If lRadio.Tag IsNot Nothing AndAlso lRadio.Tag.ToString = lTag Then
                        lRadio.Enabled = value
                        If value Then
                            Exit For
                        Else
                            lRadio.Checked = False
                            Exit For
                        End If
                    End If
                Next lRadio
            Next lEnum
        End Set
    End Property

    Public WriteOnly Property Enabled(vDéfaut As Boolean, ParamArray vEnum() As [Enum]) As Boolean
        Set(value As Boolean)
            Dim lRadio As RadioButton
            Dim lTag As String

            ' Every button first gets vDéfaut and then the listed members get value, so
            ' Enabled(False, member) = True leaves only that member's button enabled; disabling
            ' here does not uncheck.
            For Each lRadio In ARadio.ToArray
                lRadio.Enabled = vDéfaut
            Next lRadio

            For Each lEnum In vEnum
                lTag = lEnum.ToString
                For Each lRadio In ARadio.ToArray
                    If lRadio.Tag IsNot Nothing AndAlso lRadio.Tag.ToString = lTag Then
                        lRadio.Enabled = value
                        Exit For
                    End If
                Next lRadio
            Next lEnum
        End Set
    End Property

    Public Sub Texte_Enabled(vEnum As [Enum], vTexte As String, vEnabled As Boolean)
        Dim lRadio As RadioButton
        Dim lTag As String = vEnum.ToString
        For Each lRadio In ARadio.ToArray
            If lRadio.Tag.ToString = lTag Then
                lRadio.Enabled = vEnabled
                lRadio.Text = vTexte
                Exit Sub
            End If
        Next lRadio
    End Sub

    Public WriteOnly Property Texte(vEnum As [Enum]) As String
        Set(value As String)
            Dim lRadio As RadioButton
            Dim lTag As String = vEnum.ToString
            For Each lRadio In ARadio.ToArray
                If lRadio.Tag IsNot Nothing AndAlso lRadio.Tag.ToString = lTag Then
                    lRadio.Text = value
                    Exit Property
                End If
            Next lRadio
        End Set
    End Property

    Public WriteOnly Property BackColor(vEnum As [Enum]) As KnownColor
        Set(value As KnownColor)
            Dim lRadio As RadioButton
            Dim lTag As String = vEnum.ToString
            For Each lRadio In ARadio.ToArray
                If lRadio.Tag.ToString = lTag Then
                    ' Zero, which is no KnownColor member, maps to Transparent; ForeColor comes
                    ' from CCouleurs.TexteColor, and the visual-style background is kept only for
                    ' KnownColor.Control.
                    Dim lColor As Color = Color.FromKnownColor(If(value = 0, KnownColor.Transparent, value))
                    lRadio.BackColor = lColor
                    lRadio.ForeColor = CCouleurs.TexteColor(lColor)
                    lRadio.UseVisualStyleBackColor = KnownColor.Control = value
                    Exit Property
                End If
            Next lRadio
        End Set
    End Property

    Public WriteOnly Property BackColor() As KnownColor()
        Set(value As KnownColor())
            ' ReDim Preserve replaces the parameter's array with one entry per button: missing
            ' entries become zero, which means Transparent, and extra entries are dropped. For
            ' example, {Control} with three buttons leaves the first themed and the other two
            ' transparent.
            ReDim Preserve value(ARadio.Count - 1)
            Dim lColor As Color
            Dim lRadio As RadioButton
            For lIndex = 0 To ARadio.Count - 1
                lRadio = ARadio(lIndex)
                lColor = Color.FromKnownColor(If(value(lIndex) = 0, KnownColor.Transparent, value(lIndex)))
                lRadio.BackColor = lColor
                lRadio.ForeColor = CCouleurs.TexteColor(lColor)
                lRadio.UseVisualStyleBackColor = KnownColor.Control = value(lIndex)
            Next lIndex
        End Set
    End Property

    Public WriteOnly Property Tag_Enum(vEnum As Type) As [Enum]
        Set(value As [Enum])

            ' The previous AFlag is restored afterwards, so a call made from inside Me_Resize or
            ' from an event handler leaves the guard cleared.
            Dim lChange As Boolean = AFlag
            AFlag = False
            Dim lArray As Array = [Enum].GetValues(vEnum)
            Dim lIndex As Integer
            Dim lRadio As RadioButton
            Dim lTag As String = value.ToString

            ' Members are paired with buttons in the order Enum.GetValues returns, stopping at the
            ' shorter list, and any extra buttons keep their old tag.
            For lIndex = 0 To Math.Min(lArray.Length, ARadio.Count) - 1
                lRadio = ARadio(lIndex)
                lRadio.Tag = lArray.GetValue(lIndex)
                ' A button is checked if it holds value or was already checked, and AOrigine ends
                ' up as the last such button the loop visits.
                If lRadio.Tag.ToString = lTag OrElse lRadio.Checked Then
                    lRadio.Checked = True
                    AOrigine = lRadio.Tag.ToString
                End If
            Next lIndex

            AFlag = lChange

        End Set
    End Property

    Public WriteOnly Property Set_Enum As [Enum]
        Set(value As [Enum])
            Dim lChange As Boolean = AFlag
            AFlag = False
            Dim lTag As String = value.ToString
            Dim lRadio As RadioButton
            For Each lRadio In ARadio.ToArray
                ' If no tagged button has that name, the check and AOrigine stay unchanged.
                If lRadio.Tag IsNot Nothing AndAlso lRadio.Tag.ToString = lTag Then
                    lRadio.Checked = True
                    AOrigine = lRadio.Tag.ToString
                    Exit For
                End If
            Next lRadio
            AFlag = lChange
        End Set
    End Property

    Public Function Get_Enum(Of T)() As T
        Dim lRadio As RadioButton
        For Each lRadio In ARadio.ToArray
            If lRadio.Enabled AndAlso lRadio.Checked Then
                ' The first enabled checked button wins; with none, Nothing yields the default of
                ' T, which for an enum is its zero value.
                Return CType(lRadio.Tag, T)
            End If
        Next lRadio
        Return Nothing
    End Function

    Public Sub Origine()
        Dim lChange As Boolean = AFlag
        AFlag = False
        Dim lRadio As RadioButton
        For Each lRadio In ARadio.ToArray
            ' A checked but disabled button does not count, so AOrigine stays unchanged when no
            ' enabled button is checked.
            If lRadio.Enabled AndAlso lRadio.Checked Then
                AOrigine = lRadio.Tag.ToString
                Exit For
            End If
        Next lRadio
        AFlag = lChange
    End Sub

    Public Sub PrésentModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)

        Dim lRadio As RadioButton

        ' vPrésent is a request on input: only when it is True is it replaced by whether an
        ' enabled button is checked.
        If vPrésent Then
            Dim lPrésent As Boolean
            For Each lRadio In ARadio.ToArray
                If lRadio.Enabled AndAlso lRadio.Checked Then
                    lPrésent = True
                    Exit For
                End If
            Next lRadio
            vPrésent = lPrésent
        End If

        ' vModifier is only ever set to True, so one flag can pass through several controls and
        ' ends True if any of them changed; for example, AOrigine "A" with the button tagged "B"
        ' checked sets it.
        If Not vModifier Then
            For Each lRadio In ARadio.ToArray
                If lRadio.Enabled AndAlso lRadio.Checked AndAlso lRadio.Tag.ToString <> AOrigine Then
                    vModifier = True
                    Exit For
                End If
            Next lRadio
        End If

    End Sub

    Private Sub RadioButtonChanged(ByVal sender As System.Object, ByVal e As MouseEventArgs)

        ' Runs on every MouseUp, including a right click, which handlers see through the first
        ' argument of ChangeEnum. AFlag is cleared while the handlers run, so any relayout they
        ' trigger is skipped.
        If AFlag Then
            AFlag = False
            Dim lRadioButton As RadioButton = CType(sender, RadioButton)
            If lRadioButton.Tag IsNot Nothing Then
                RaiseEvent ChangeEnum(e.Button = Windows.Forms.MouseButtons.Right, lRadioButton.Tag)
                RaiseEvent ChangeTexte()
            Else
                lRadioButton.Checked = False
            End If
            AFlag = True
        End If

    End Sub

End Class
