' Lays out seven child fields for a match (division, pool, number, date, hour, minute, place)
' either in one row or stacked vertically, optionally inside a captioned two-tone frame, and
' exchanges their values as one ClsParamètres. Me_Resize places every child and computes the frame
' rectangles that Me_Paint draws; Size_Changed reuses the base widths saved in ATaille to add
' extra width without recomputing the layout. AFlag is the shared guard: it blocks the Resize
' raised by the control's own size change and keeps ChangeTexte silent while Set_texte fills the
' children. Child header clicks and edits are relayed as this control's own events.
Imports System.ComponentModel

Partial Friend Class UParamètres

#Region "Variable & Constante"
    ''' <summary>
    ''' Frame caption; when empty no frame is drawn, V_Cadre is hidden in Me_Paint and both layout
    ''' methods drop their margins to zero.
    ''' </summary>
    Private ACadre As String
    ''' <summary>
    ''' Drawn in dark gray, with ARecCadre2 one pixel lower and to the right in white, giving a
    ''' two-tone outline; both are rebuilt by each layout pass and read only by Me_Paint.
    ''' </summary>
    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen
    ''' <summary>
    ''' False places the fields in one row; True stacks them with their bottoms 40 px apart.
    ''' </summary>
    Private ASens As Boolean
    ''' <summary>
    ''' Slots 0–2 hold the base widths of Division, Poule and Numéro, slot 3 Lieu's initial width
    ''' and slot 4 the control width saved by the last Me_Resize; Size_Changed adds to these bases,
    ''' so repeated calls do not accumulate.
    ''' </summary>
    Private ReadOnly ATaille As Integer()
    ''' <summary>
    ''' False while a layout pass or Set_texte runs; Boolean starts False, so any Resize raised
    ''' during InitializeComponent is ignored until the constructor sets it.
    ''' </summary>
    Private AFlag As Boolean
#End Region
#Region "Evènement"
    Public Event Debugger(ByVal vTexte As String)
    Public Event ChangeTexte(vParamètres As ClsParamètres)
    Public Event MouseUpEnTête(vMouseButtons As Boolean)
#End Region
#Region "New"
    Public Sub New()
        MyBase.New
        'APPEL REQUIS DU CONCEPTEUR
        InitializeComponent()
        'AJOUTER TOUT CODE D’INITIALISATION APRÈS L’APPEL InitializeComponent()
        ACadre = String.Empty
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre2 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)
        ASens = False    'HORIZONTALE
        ' Read right after InitializeComponent, so the base widths are the designer widths; slot 4
        ' is filled by the first Me_Resize.
        ATaille = {U_Division.Width, U_Poule.Width, U_Numéro.Width, U_Lieu.Width, 0}
        U_Division.SetToolTip = "Division ou niveau de la rencontre"
        U_Poule.SetToolTip = "Poule de la rencontre"
        U_Numéro.SetToolTip = "Numéro de la rencontre"
        U_Date.SetToolTip = "Date de la rencontre"
        U_Heure.SetToolTip = "Heure du début de la rencontre"
        U_Minute.SetToolTip = "Minute du début de la rencontre"
        U_Lieu.SetToolTip = "Lieu de la rencontre"
        AFlag = True
    End Sub
#End Region
#Region "Procédure"
#Region "Me_Resize"
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Setting Me.Size at the end raises Resize again; this guard makes that nested call return
        ' at once.
        If Not AFlag Then Exit Sub
        AFlag = False
        Me.SuspendLayout()
        Dim vCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        Dim vLeft As Integer
        Dim vTop As Integer
        Dim vAlign As Integer
        ' A framed layout leaves 10 px on the left and 22 px on top for the caption; vRight starts
        ' as bottom padding (16 framed, 2 otherwise) and becomes the total height once Lieu.Bottom
        ' is added.
        Dim vLeftMargin As Integer = If(vCadre, 10, 0)
        Dim vTopMargin As Integer = If(vCadre, 22, 0)
        Dim vBottomMargin As Integer = If(ASens, 40, 0)
        Dim vRight As Integer = If(vCadre, vLeftMargin + 6, 2)
        Dim vWidth As Integer = Me.Width
        ' Saved as the base width that Size_Changed later adds its extra width to.
        ATaille(4) = vWidth
        'Division
        With U_Division
            .Top = vTopMargin
            .Left = vLeftMargin
            .Width = ATaille(0)
            vLeft = .Right + 5
            vTop = .Bottom
            vAlign = .ValeurAlign
        End With
        'Poule
        With U_Poule
            ' Vertical mode sets each top so its bottom lies 40 px below the previous one: with
            ' Division ending at 42 and Poule 20 px high, Poule's top is 42 + 40 - 20 = 62.
            .Top = If(ASens, vTop + vBottomMargin - .Height, vTopMargin)
            .Left = If(ASens, vLeftMargin, vLeft)
            ' In vertical mode the width grows or shrinks by the ValeurAlign difference so the
            ' field's right edge does not move; the new width is written back to ATaille(1), so
            ' the correction is applied only once.
            .Width = ATaille(1) + If(ASens, vAlign - .ValeurAlign, 0)
            If ASens AndAlso .ValeurAlign <> vAlign Then
                .ValeurAlign = vAlign
                ATaille(1) = .Width
            End If
            vLeft = .Right + 5
            vTop = .Bottom
        End With
        'Numéro
        With U_Numéro
            .Top = If(ASens, vTop + vBottomMargin - .Height, vTopMargin)
            .Left = If(ASens, vLeftMargin, vLeft)
            .Width = ATaille(2) + If(ASens, vAlign - .ValeurAlign, 0)
            If ASens AndAlso .ValeurAlign <> vAlign Then
                .ValeurAlign = vAlign
                ATaille(2) = .Width
            End If
            vLeft = .Right + 5
            vTop = .Bottom
        End With
        'Date
        With U_Date
            ' Date's width is not adjusted; only its ValeurAlign is matched to Division's.
            If ASens Then .ValeurAlign = vAlign
            .Top = If(ASens, vTop + vBottomMargin - .Height, vTopMargin)
            .Left = If(ASens, vLeftMargin, vLeft)
            vLeft = .Right + 5
        End With
        'Heure
        With U_Heure
            ' vTop is not updated after Date, so in vertical mode Date, Heure and Minute share one
            ' row; Heure starts 5 px after Date's right edge plus the left margin.
            .Top = If(ASens, vTop + vBottomMargin - .Height, vTopMargin)
            .Left = vLeft + If(ASens, vLeftMargin, 0)
            vLeft = .Right
        End With
        'Minute
        With U_Minute
            .Top = If(ASens, vTop + vBottomMargin - .Height, vTopMargin)
            ' Minute sits directly against Heure, with no gap.
            .Left = vLeft
            vLeft = .Right + 5
            vTop = .Bottom
        End With
        'Lieu
        With U_Lieu
            .Top = If(ASens, vTop + vBottomMargin - .Height, vTopMargin)
            .Left = If(ASens, vLeftMargin, vLeft)
            ' Takes the remaining width: framed, horizontal, width 600 and vLeft 400 give 600 - 30
            ' + 10 - 400 = 180; framed and vertical give 600 - 30 = 570.
            .Width = vWidth - If(vCadre, vLeftMargin + vLeftMargin + vLeftMargin, 0) + If(ASens, 0, If(String.IsNullOrEmpty(ACadre), 0, 10) - vLeft)
            If ASens AndAlso .ValeurAlign <> vAlign Then
                .ValeurAlign = vAlign
            End If
            vRight += .Bottom
        End With
        ' With height H = vRight, the outline's bottom edge falls at y = 7 + H - 9 = H - 2 and the
        ' white copy at H - 1, so both fit inside the control; the right edges work the same way
        ' at vWidth - 2 and vWidth - 1.
        ARecCadre1 = New Rectangle(0, 7, vWidth - 2, vRight - 9)
        ARecCadre2 = New Rectangle(1, 8, vWidth - 2, vRight - 9)
        V_Cadre.Text = ACadre
        Me.Size = New Size(vWidth, vRight)
        Me.ResumeLayout()
        AFlag = True
    End Sub
#End Region
#Region "Me_Paint"
    Private Sub Me_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' The caption label's visibility follows ACadre at each repaint.
        Dim vVisible As Boolean = Not String.IsNullOrEmpty(ACadre)
        V_Cadre.Visible = vVisible
        If vVisible Then
            e.Graphics.DrawRectangle(APen1, ARecCadre1)
            e.Graphics.DrawRectangle(APen2, ARecCadre2)
        End If
    End Sub
#End Region
#Region "Size_Changed"
    ''' <summary>
    ''' Widens the control by vWidth beyond the width saved in ATaille(4), spreading a quarter of it
    ''' to each of Division, Poule and Numéro and giving the rest to Lieu; tops are kept from the
    ''' last Me_Resize.
    ''' </summary>
    Public Sub Size_Changed(vWidth As Integer)
        If Not AFlag Then Exit Sub
        AFlag = False
        Me.SuspendLayout()
        Dim vCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        Dim vLeft As Integer
        Dim vLeftMargin As Integer = If(vCadre, 10, 0)
        Dim vTop As Integer = If(vCadre, vLeftMargin + 6, 2)
        ' Integer division: vWidth 41 gives 10 px to each of the three fields.
        Dim vMargin As Integer = vWidth \ 4
        Dim vWidthEx As Integer = ATaille(4) + vWidth
        'Division
        With U_Division
            .Left = vLeftMargin
            .Width = ATaille(0) + vMargin
            vLeft = .Right + 5
        End With
        'Poule
        With U_Poule
            .Left = If(ASens, vLeftMargin, vLeft)
            .Width = ATaille(1) + vMargin
            vLeft = .Right + 5
        End With
        'Numéro
        With U_Numéro
            .Left = If(ASens, vLeftMargin, vLeft)
            .Width = ATaille(2) + vMargin
            vLeft = .Right + 5
        End With
        'Date
        With U_Date
            .Left = If(ASens, vLeftMargin, vLeft)
            vLeft = .Right + 5
        End With
        'Heure
        With U_Heure
            .Left = vLeft + If(ASens, vLeftMargin, 0)
            vLeft = .Right
        End With
        'Minute
        With U_Minute
            .Left = vLeft
            vLeft = .Right + 5
        End With
        'Lieu
        With U_Lieu
            .Left = If(ASens, vLeftMargin, vLeft)
            ' Same formula as in Me_Resize, but based on the widened total vWidthEx.
            .Width = vWidthEx - If(vCadre, vLeftMargin + vLeftMargin + vLeftMargin, 0) + If(ASens, 0, If(vCadre, 10, 0) - vLeft)
            vTop += .Bottom
        End With
        ARecCadre1 = New Rectangle(0, 7, vWidthEx - 2, vTop - 9)
        ARecCadre2 = New Rectangle(1, 8, vWidthEx - 2, vTop - 9)
        V_Cadre.Text = ACadre
        ' The Resize this raises is blocked by AFlag, so ATaille(4) keeps the base width for the
        ' next call.
        Me.Size = New Size(vWidthEx, vTop)
        ' The frame rectangles changed, so a repaint is requested to redraw the outline.
        Me.Invalidate()
        Me.ResumeLayout()
        AFlag = True
    End Sub
#End Region

    <DefaultValue(False)>
    Public Property ValeurSens As Boolean
        Get
            Return ASens
        End Get
        Set(ByVal value As Boolean)
            ' The layout is redone only when the mode actually changes; OnResize raises Resize,
            ' which runs Me_Resize.
            Dim vValue As Boolean = ASens <> value
            ASens = value
            If vValue Then OnResize(Nothing)
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurCadre As String
        Get
            Return ACadre
        End Get
        Set(ByVal value As String)
            ' A caption change can add or remove the frame margins, so the layout is redone.
            Dim vValue As Boolean = ACadre <> value
            ACadre = value
            If vValue Then OnResize(Nothing)
        End Set
    End Property
#End Region
#Region "Texte_Initialisation"
    <DefaultValue("")>
    Public WriteOnly Property Texte_Initialisation As ClsParamètres
        Set(value As ClsParamètres)
            With value
                U_Division.Texte_Initialisation = .ADivision
                U_Poule.Texte_Initialisation = .APoule
                U_Numéro.Nombre_Initialisation = .ANuméro
                ' When CManuel is set, the manual date and a fixed 15:30 start replace the passed
                ' date, hour and minute.
                Dim vDate As Date = If(CManuel, CDateManuel, .ADate)
                With U_Date
                    U_Date.Initialisation(Date.Today) = vDate
                    ' The earliest selectable date becomes today; the existing maximum is kept.
                    .Set_MinMax(Date.Today, .Get_DateMax)
                End With
                ' The hour list has 24 entries from "00" to "23"; the minute list below uses
                ' 5-minute steps.
                U_Heure(Nothing, New ClsCombos({"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})) = If(CManuel, "15", .AHeure)
                U_Minute(Nothing, New ClsCombos({"00", "05", "10", "15", "20", "25", "30", "35", "40", "45", "50", "55"})) = If(CManuel, "30", .AMinute)
                U_Lieu.Texte_Initialisation = .ALieu
            End With
        End Set
    End Property
#End Region
#Region "Enabled"
    <DefaultValue(True)>
    Public WriteOnly Property Enabled As Boolean
        Set(ByVal value As Boolean)
            U_Division.Enabled = value
            U_Poule.Enabled = value
            U_Numéro.Enabled = value
            U_Date.Enabled = value
            U_Heure.Enabled = value
            U_Minute.Enabled = value
            U_Lieu.Enabled = value
        End Set
    End Property
#End Region
#Region "Enabled_Entête"
    <DefaultValue(True)>
    Public Property Enabled_Entête As Boolean
        Get
            ' The setter gives all seven children the same value, so Division's value is returned
            ' for the whole group.
            Return U_Division.Enabled_Entête
        End Get
        Set(value As Boolean)
            U_Division.Enabled_Entête = value
            U_Poule.Enabled_Entête = value
            U_Numéro.Enabled_Entête = value
            U_Date.Enabled_Entête = value
            U_Minute.Enabled_Entête = value
            U_Heure.Enabled_Entête = value
            U_Lieu.Enabled_Entête = value
        End Set
    End Property
#End Region
#Region "Active"
    Public WriteOnly Property Active As Boolean
        Set(ByVal value As Boolean)
            U_Division.Active = value
            U_Poule.Active = value
            U_Numéro.Active = value
            U_Date.Active = value
            U_Heure.Active = value
            U_Minute.Active = value
            U_Lieu.Active = value
        End Set
    End Property
#End Region
#Region "Set & Get Paramètres"
    Public WriteOnly Property Set_texte() As ClsParamètres
        Set(ByVal value As ClsParamètres)
            ' Clearing AFlag makes U_ChangeTexte ignore the edits made below; if a layout pass
            ' holds the guard, the values are not applied.
            If Not AFlag Then Exit Property
            AFlag = False

            With value
                U_Division.Set_Texte = .ADivision
                U_Poule.Set_Texte = .APoule
                U_Numéro.Set_Nombre = .ANuméro
                U_Date.Set_Date = .ADate
                U_Heure.Set_Texte = .AHeure
                U_Minute.Set_Texte = .AMinute
                U_Lieu.Set_Texte = .ALieu
            End With

            AFlag = True
        End Set
    End Property

    Public ReadOnly Property Get_texte() As ClsParamètres
        Get
            ' The seven values are listed in the same field order that Set_texte and
            ' Texte_Initialisation read them.
            Return New ClsParamètres(New ClsTable(7) From {U_Division.Get_Texte, U_Poule.Get_Texte, U_Numéro.Get_Nombre, U_Date.Get_Date, U_Heure.Get_Texte, U_Minute.Get_Texte, U_Lieu.Get_Texte})
        End Get
    End Property
#End Region
#Region "Test: Présence, Modifier, PrésentModifier"
    Public Sub Présence(ByRef vPrésence As Boolean)
        ' Each child gets the same ByRef flag, so any of them can change it for the caller; a
        ' False input skips every check, and Heure and Minute are not checked.
        If vPrésence Then
            U_Division.Présent(vPrésence)
            U_Poule.Présent(vPrésence)
            U_Numéro.Présent(vPrésence)
            U_Date.Présent(vPrésence)
            U_Lieu.Présent(vPrésence)
        End If
    End Sub
    Public Sub Modifier(ByRef vModifier As Boolean)
        U_Division.Modifier(vModifier)
        U_Poule.Modifier(vModifier)
        U_Numéro.Modifier(vModifier)
        U_Date.Modifier(vModifier)
        U_Heure.Modifier(vModifier)
        U_Minute.Modifier(vModifier)
        U_Lieu.Modifier(vModifier)
    End Sub
    Public Sub PrésenceModifier_DateNuméro(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)
        U_Date.PrésentModifier(vPrésent, vModifier)
        U_Numéro.PrésentModifier(vPrésent, vModifier)
    End Sub
    ''' <summary>
    ''' Heure and Minute take part only in the modification check, not the presence check.
    ''' </summary>
    Public Sub PrésentModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)
        U_Division.PrésentModifier(vPrésent, vModifier)
        U_Poule.PrésentModifier(vPrésent, vModifier)
        U_Numéro.PrésentModifier(vPrésent, vModifier)
        U_Date.PrésentModifier(vPrésent, vModifier)
        U_Heure.Modifier(vModifier)
        U_Minute.Modifier(vModifier)
        U_Lieu.PrésentModifier(vPrésent, vModifier)
    End Sub
#End Region
#Region "MouseUpEnTête, ChangeTexte"
    ''' <summary>
    ''' Header mouse-ups from any of the seven children are passed on unchanged.
    ''' </summary>
    Private Sub U_MouseUpEnTête(vMouseButtons As Boolean) Handles U_Division.MouseUpEnTête, U_Minute.MouseUpEnTête, U_Poule.MouseUpEnTête, U_Heure.MouseUpEnTête, U_Numéro.MouseUpEnTête, U_Lieu.MouseUpEnTête, U_Date.MouseUpEnTête
        RaiseEvent MouseUpEnTête(vMouseButtons)
    End Sub
    Private Sub U_ChangeTexte() Handles U_Division.ChangeTexte, U_Minute.ChangeTexte, U_Poule.ChangeTexte, U_Heure.ChangeTexte, U_Numéro.ChangeTexte, U_Lieu.ChangeTexte, U_Date.ChangeTexte,
            U_Division.MouseUp, U_Poule.MouseUp, U_Numéro.MouseUp, U_Lieu.MouseUp
        ' Edits and mouse-ups are not reported while a layout pass or Set_texte holds the guard;
        ' otherwise a fresh snapshot of all seven values is sent.
        If Not AFlag Then Exit Sub
        RaiseEvent ChangeTexte(Get_texte)
    End Sub
#End Region

End Class
