Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel

Friend Class UCombo

    Public Event Debugger(vTexte As String)
    ''' <summary>
    ''' Raised by selection changes made while the combo has focus after a first load, and always by
    ''' the reset button.
    ''' </summary>
    Public Event ChangeTexte()
    ''' <summary>
    ''' The argument is True when the right mouse button was released over the title; raised only
    ''' while Enabled_Entête is True.
    ''' </summary>
    Public Event MouseUpEnTête(vMouseButtons As Boolean)
    ''' <summary>
    ''' Raised only for a right-button release over the combo.
    ''' </summary>
    Public Event MouseUp()

    ''' <summary>
    ''' A non-empty caption switches on the frame, its margins and its drawn rectangles.
    ''' </summary>
    Private ACadre As String
    ''' <summary>
    ''' The two frame rectangles are drawn one pixel apart with a dark and a white pen, which gives
    ''' a two-tone edge.
    ''' </summary>
    Private ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen
    Private ASens As Boolean
    Private ATitre As String
    ''' <summary>
    ''' Pixel width reserved for the title in left-title layouts, and therefore also the combo's
    ''' left offset.
    ''' </summary>
    Private ATitreAlign As Integer
    ''' <summary>
    ''' Row multiplier for the item height, kept at 1 or more by ValeurHeight.
    ''' </summary>
    Private AHeight As Integer
    ''' <summary>
    ''' Nothing until the first load, so members that enumerate it need a prior load.
    ''' </summary>
    Private ACombos As ClsCombos
    Private AEnabled As Boolean
    Private AEntête As Boolean
    Private ARAZ As Boolean
    ''' <summary>
    ''' Column of each row's ATable that text matching and Get_Texte use.
    ''' </summary>
    Private AIndex As Integer
    ''' <summary>
    ''' Baseline value recorded at load or by the *_Initial setters; Recharge and Modifier compare
    ''' the list against it.
    ''' </summary>
    Private AValeur As String
    ''' <summary>
    ''' Kept so that Sort_Texte and Set_Combos can reload with the same drop-down sizing.
    ''' </summary>
    Private ALTaille As ClsFormTaille
    Private AToolTip As ToolTip
    ''' <summary>
    ''' Re-entrancy guard for Me_Resize, because assigning Size inside that handler raises Resize
    ''' again.
    ''' </summary>
    Private AFlag As Boolean
    ''' <summary>
    ''' Becomes True after the first load and is never cleared; until then selection changes never
    ''' raise ChangeTexte.
    ''' </summary>
    Private AFlagChecked As Boolean

    Public Sub New()
        InitializeComponent()
        ACadre = String.Empty
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen1 = New Pen(Color.DarkGray)
        ARecCadre1 = New Rectangle(0, 0, 0, 0)
        APen2 = New Pen(Color.White)
        ASens = False
        ATitre = String.Empty
        ATitreAlign = 60
        AHeight = 1
        ACombos = Nothing
        AEnabled = True
        AEntête = True
        ARAZ = False
        AIndex = 0
        AValeur = String.Empty
        ' One balloon tooltip serves both the title and the combo, so the Active setter switches
        ' both together.
        AToolTip = New ToolTip() With {.IsBalloon = True}
        AFlagChecked = False
        AFlag = True
    End Sub

    ''' <summary>
    ''' Derives every child rectangle from the current Width and the frame, title, direction and
    ''' reset settings, then sets the control's own height.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        If Not AFlag Then
            Exit Sub
        End If

        ' Clearing the flag makes the Resize raised by the Size assignment below return at once.
        AFlag = False
        SuspendLayout()

        Dim VCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        Dim VTitre As Boolean = Not String.IsNullOrEmpty(ATitre)
        Dim VRAZ As Boolean = ARAZ

        ' The item height grows by 15 pixels for each extra row, e.g. AHeight 1 gives 17 and
        ' AHeight 3 gives 47.
        V_Combo.ItemHeight = 17 + 15 * (AHeight - 1)

        ' The combo's height is read after ItemHeight is set, so everything below uses the height
        ' the combo then reports.
        Dim LHeightCombo As Integer = V_Combo.Height

        Dim LWidth As Integer = Me.Width
        Dim LHeight As Integer
        Dim LWidthTitre As Integer
        Dim LHeightTitre As Integer
        Dim LLeftCombo As Integer
        Dim LTopCombo As Integer
        Dim LWidthCombo As Integer
        Dim LLeftFleche As Integer
        Dim LWidthFleche As Integer = 16
        Dim LLeftRAZ As Integer
        ' The reset button is a square as tall as the combo; when hidden its width is 0 and the
        ' combo takes that space.
        Dim LWidthRAZ As Integer = If(VRAZ, LHeightCombo, 0)
        Dim LLeftFixe As Integer
        Dim LTopFixe As Integer

        ' Example with a frame and a left title: width 300, ATitreAlign 60, no reset button and a
        ' combo 21 high give a combo left of 70, a combo width of 300-70-0-10=220 and a height of
        ' 22+21+10=53.
        If VCadre Then
            LLeftFixe = 10
            If Not VTitre Then
                'Cadre
                LTopFixe = 20 + 2
                LWidthTitre = 0
                LHeightTitre = 0
                LLeftCombo = LLeftFixe
                LTopCombo = LTopFixe
            ElseIf ASens Then
                'Cadre et Titre Bas
                LTopFixe = 15
                LWidthTitre = LWidth - LLeftFixe - LLeftFixe
                LHeightTitre = 20 + 2
                LLeftCombo = LLeftFixe
                LTopCombo = LTopFixe + LHeightTitre
            Else
                'Cadre et Titre Gauche
                LTopFixe = 20 + 2
                LWidthTitre = ATitreAlign
                LHeightTitre = LHeightCombo
                LLeftCombo = LLeftFixe + ATitreAlign
                LTopCombo = LTopFixe
            End If
            LWidthCombo = LWidth - LLeftCombo - LWidthRAZ - LLeftFixe
            ' The 10-pixel side margin is reused as the bottom margin under the combo.
            LHeight = LTopCombo + LHeightCombo + LLeftFixe
        Else
            'Pas de Cadre
            LLeftFixe = 0
            LTopFixe = 0
            If Not VTitre Then
                'Pas de Cadre et pas de Titre
                LWidthTitre = 0
                LHeightTitre = 0
                LLeftCombo = 0
                LTopCombo = 0
            ElseIf ASens Then
                'Pas de Cadre et Titre Bas
                LWidthTitre = LWidth
                LHeightTitre = 20 + 2
                LLeftCombo = 0
                LTopCombo = LTopFixe + LHeightTitre
            Else
                'Pas de Cadre et Titre Gauche
                LWidthTitre = ATitreAlign
                LHeightTitre = LHeightCombo
                LLeftCombo = ATitreAlign
                LTopCombo = 0
            End If
            ' LLeftFixe is 0 in this branch, so the combo reaches the right edge unless the reset
            ' button takes space.
            LWidthCombo = LWidth - LLeftCombo - LWidthRAZ - LLeftFixe
            LHeight = LTopCombo + LHeightCombo
        End If

        ' The arrow buttons cover the rightmost 16 pixels of the combo, and the reset button
        ' starts right after the combo.
        LLeftFleche = LLeftCombo + LWidthCombo - LWidthFleche
        LLeftRAZ = LLeftCombo + LWidthCombo

        V_Titre.Text = ATitre
        V_Titre.Bounds = New Rectangle(LLeftFixe, LTopFixe, LWidthTitre, LHeightTitre)

        V_Combo.Bounds = New Rectangle(LLeftCombo, LTopCombo, LWidthCombo, LHeightCombo)

        V_Fixe.Bounds = New Rectangle(LLeftCombo, LTopCombo, LWidthCombo, LHeightCombo)

        ' Integer halving gives the bottom arrow any odd pixel, e.g. a height of 21 splits into 10
        ' and 11.
        V_Fleche_H.Bounds = New Rectangle(LLeftFleche, LTopCombo, LWidthFleche, LHeightCombo \ 2)
        V_Fleche_B.Bounds = New Rectangle(LLeftFleche, V_Fleche_H.Bottom, LWidthFleche, LHeightCombo - V_Fleche_H.Height)
        B_Raz.Bounds = New Rectangle(LLeftRAZ, LTopCombo, LHeightCombo, LHeightCombo)

        V_Cadre.Text = ACadre
        ' The frame starts 7 pixels down, and the second rectangle is shifted one pixel right and
        ' down.
        ARecCadre1 = New Rectangle(0, 7, LWidth - 2, LHeight - 9)
        ARecCadre2 = New Rectangle(1, 8, LWidth - 2, LHeight - 9)

        ' Only the height is derived here; the width stays as the caller set it.
        Size = New Size(LWidth, LHeight)

        ResumeLayout()
        AFlag = True
    End Sub

    ''' <summary>
    ''' Visibility of the frame caption, the title and the reset button is refreshed on each paint
    ''' rather than in the property setters.
    ''' </summary>
    Private Sub Me_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim VCadre As Boolean = Not String.IsNullOrEmpty(ACadre)
        V_Cadre.Visible = VCadre
        If VCadre Then
            With e.Graphics
                .DrawRectangle(APen1, ARecCadre1)
                .DrawRectangle(APen2, ARecCadre2)
            End With
        End If
        V_Titre.Visible = Not String.IsNullOrEmpty(ATitre)
        B_Raz.Visible = ARAZ
    End Sub

#Region "Propriétés"

    ''' <summary>
    ''' Shadows the base property, so setting it through this type leaves the control itself
    ''' enabled. Instead, V_Combo is swapped for the read-only V_Fixe panel and the buttons are
    ''' disabled.
    ''' </summary>
    <DefaultValue(True)> _
Public Shadows Property Enabled As Boolean
        Set(vEnabled As Boolean)
            AEnabled = vEnabled
            V_Fixe.Visible = Not vEnabled
            V_Titre.Enabled = vEnabled
            V_Combo.Visible = vEnabled
            V_Fleche_B.Enabled = vEnabled
            V_Fleche_H.Enabled = vEnabled
            B_Raz.Enabled = vEnabled
        End Set
        Get
            Return AEnabled
        End Get
    End Property

    ''' <summary>
    ''' Gates only the MouseUpEnTête event raised from the title.
    ''' </summary>
    <DefaultValue(True)> _
    Public Property Enabled_Entête As Boolean
        Set(value As Boolean)
            AEntête = value
        End Set
        Get
            Return AEntête
        End Get
    End Property

    ''' <summary>
    ''' This setter and the layout setters below only call OnResize when the value actually changes,
    ''' and OnResize runs Me_Resize.
    ''' </summary>
    <DefaultValue("")> _
    Public Property ValeurCadre As String
        Set(vCadre As String)
            Dim Change As Boolean = ACadre <> vCadre
            ACadre = vCadre
            If Change Then
                OnResize(Nothing)
            End If
        End Set
        Get
            Return ACadre
        End Get
    End Property

    <DefaultValue(False)> _
    Public Property ValeurSens As Boolean
        Set(vSens As Boolean)
            Dim Change As Boolean = ASens <> vSens
            ASens = vSens
            If Change Then
                OnResize(Nothing)
            End If
        End Set
        Get
            Return ASens
        End Get
    End Property

    <DefaultValue("")> _
    Public Property ValeurTitre As String
        Set(vTitre As String)
            Dim Change As Boolean = ATitre <> vTitre
            ATitre = vTitre
            If Change Then
                OnResize(Nothing)
            End If
        End Set
        Get
            Return ATitre
        End Get
    End Property

    ''' <summary>
    ''' Stored directly on the title label; it changes no layout, unlike ValeurAlign.
    ''' </summary>
    <DefaultValue(ContentAlignment.MiddleLeft)> _
Public Property ValeurTitreAlign As System.Drawing.ContentAlignment
        Set(vTitreAlign As System.Drawing.ContentAlignment)
            V_Titre.TextAlign = vTitreAlign
        End Set
        Get
            Return V_Titre.TextAlign
        End Get
    End Property

    <DefaultValue(60)> _
Public Property ValeurAlign As Integer
        Set(vAlign As Integer)
            Dim Change As Boolean = ATitreAlign <> vAlign
            ATitreAlign = vAlign
            If Change Then
                OnResize(Nothing)
            End If
        End Set
        Get
            Return ATitreAlign
        End Get
    End Property

    <DefaultValue(1)> _
    Public Property ValeurHeight As Integer
        Set(vHeight As Integer)
            ' Zero or negative values are clamped to 1, which keeps ItemHeight at 17 or more.
            vHeight = Math.Max(1, vHeight)
            Dim Change As Boolean = AHeight <> vHeight
            AHeight = vHeight
            If Change Then
                OnResize(Nothing)
            End If
        End Set
        Get
            Return AHeight
        End Get
    End Property

    <DefaultValue(False)> _
Public Property ValeurRAZ As Boolean
        Set(vRAZ As Boolean)
            Dim Change As Boolean = ARAZ <> vRAZ
            ARAZ = vRAZ
            If Change Then
                OnResize(Nothing)
            End If
        End Set
        Get
            Return ARAZ
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base property and colours only the title label. A value of 0 maps to Window, and
    ''' the getter returns 0 when the label's colour is not a known colour.
    ''' </summary>
    <DefaultValue(KnownColor.Control)> _
Public Shadows Property BackColor As KnownColor
        Set(vBackColor As KnownColor)
            V_Titre.BackColor = Color.FromKnownColor(If(CInt(vBackColor) = 0, KnownColor.Window, vBackColor))
        End Set
        Get
            Return V_Titre.BackColor.ToKnownColor
        End Get
    End Property

    Public WriteOnly Property SetToolTip As String
        Set(vToolTip As String)
            AToolTip.SetToolTip(V_Titre, vToolTip)
            AToolTip.SetToolTip(V_Combo, vToolTip)
        End Set
    End Property

    Public WriteOnly Property Active As Boolean
        Set(vActive As Boolean)
            AToolTip.Active = vActive
        End Set
    End Property

    ''' <summary>
    ''' Default indexer: loads the list and preselects by the text in column 0.
    ''' </summary>
    Default Public WriteOnly Property Texte_Initialisation(vFormTaille As ClsFormTaille, vListe As ClsCombos) As String
        Set(vTexte As String)
            SP_Chargement(vListe, 0, vTexte, vFormTaille)
        End Set
    End Property

    ''' <summary>
    ''' Same as the two-argument form, but the match and later text lookups use column vIndex.
    ''' </summary>
    Default Public WriteOnly Property Texte_Initialisation(vFormTaille As ClsFormTaille, vListe As ClsCombos, vIndex As Integer) As String
        Set(vTexte As String)
            SP_Chargement(vListe, vIndex, vTexte, vFormTaille)
        End Set
    End Property

    ''' <summary>
    ''' Selects the first row whose AIndex column equals the text. If none matches, the first row of
    ''' the list is selected, and with an empty list the selection is cleared.
    ''' </summary>
    Public WriteOnly Property Set_Texte As String
        Set(vTexte As String)
            Dim Appartient As ClsCombo = Nothing
            Dim Combo As ClsCombo
            For Each Combo In ACombos
                If Appartient Is Nothing Then
                    Appartient = Combo
                End If
                ' The count test skips rows with too few columns instead of indexing past their
                ' end.
                If (AIndex < Combo.ATable.Count) AndAlso (Combo.ATable(AIndex) = vTexte) Then
                    Appartient = Combo : Exit For
                End If
            Next
            V_Combo.SelectedItem = Appartient
            ' V_Fixe is visible only while disabled, so it needs repainting only then.
            If Not AEnabled Then
                V_Fixe.Invalidate()
            End If
        End Set
    End Property

    Public Function Get_Texte() As String
        Return Get_Texte(AIndex)
    End Function

    ''' <summary>
    ''' Returns an empty string when nothing is selected or the selected row lacks the column.
    ''' </summary>
    Public Function Get_Texte(vIndex As Integer) As String
        Dim Combo As ClsCombo = CType(V_Combo.SelectedItem, ClsCombo)
        If (Combo IsNot Nothing) AndAlso (vIndex < Combo.ATable.Count) Then
            Return Combo.ATable(vIndex)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns one entry per list row in list order, which is the order SP_Chargement added them to
    ''' the combo; short rows give an empty string.
    ''' </summary>
    Public Function Get_TexteListe(vIndex As Integer) As List(Of String)
        Dim Résultats As New List(Of String)(ACombos.Count)
        Dim Combo As ClsCombo
        For Each Combo In ACombos
            Résultats.Add(If((vIndex < Combo.ATable.Count), Combo.ATable(vIndex), String.Empty))
        Next
        Return Résultats
    End Function

    ''' <summary>
    ''' Arguments are evaluated before SP_Chargement clears the items, so the current text is
    ''' captured first and then reselected after the sort. AValeur is restored so the baseline is
    ''' not replaced by the reload.
    ''' </summary>
    Public Sub Sort_Texte(vIndex As Integer)
        ACombos.Texte_Sort(vIndex)
        Dim Sauve As String = AValeur
        SP_Chargement(ACombos, AIndex, Get_Texte(AIndex), ALTaille)
        AValeur = Sauve
    End Sub

    ''' <summary>
    ''' Loads with AIndex set to 1 and matches the number's decimal text against column 1 of each
    ''' row.
    ''' </summary>
    Public WriteOnly Property Nombre_Initialisation(vFormTaille As ClsFormTaille, vListe As ClsCombos) As Integer
        Set(vNombre As Integer)
            SP_Chargement(vListe, 1, vNombre.ToString, vFormTaille)
        End Set
    End Property

    ''' <summary>
    ''' Matches the row's own AIndex, not its text; with no match the current selection is left
    ''' unchanged.
    ''' </summary>
    Public WriteOnly Property Set_Nombre As Integer
        Set(vNombre As Integer)
            Dim Combo As ClsCombo
            For Each Combo In ACombos
                If Combo.AIndex = vNombre Then
                    V_Combo.SelectedItem = Combo
                    If Not AEnabled Then
                        V_Fixe.Invalidate()
                    End If
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when nothing is selected.
    ''' </summary>
    Public Function Get_Nombre() As Integer
        Dim Combo As ClsCombo = CType(V_Combo.SelectedItem, ClsCombo)
        Return If(Combo Is Nothing, 0, Combo.AIndex)
    End Function

    ''' <summary>
    ''' Same selection as Set_Nombre, but the number's text also becomes the baseline for Recharge
    ''' and Modifier.
    ''' </summary>
    Public WriteOnly Property Nombre_Initial As Integer
        Set(vNombre As Integer)
            AValeur = vNombre.ToString
            Dim Combo As ClsCombo
            For Each Combo In ACombos
                If Combo.AIndex = vNombre Then
                    V_Combo.SelectedItem = Combo
                    If Not AEnabled Then
                        V_Fixe.Invalidate()
                    End If
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The enum is converted to its Int32 value, then loaded as Nombre_Initialisation does.
    ''' </summary>
    Public WriteOnly Property Enum_Initialisation(vFormTaille As ClsFormTaille, vListe As ClsCombos) As [Enum]
        Set(vValeur As [Enum])
            SP_Chargement(vListe, 1, Convert.ToInt32(vValeur).ToString, vFormTaille)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one repaints V_Fixe whether or not the control is disabled.
    ''' </summary>
    Public WriteOnly Property Set_Enum As [Enum]
        Set(vValeur As [Enum])
            Dim Index As Integer = Convert.ToInt32(vValeur)
            Dim Combo As ClsCombo
            For Each Combo In ACombos
                If Combo.AIndex = Index Then
                    V_Combo.SelectedItem = Combo
                    V_Fixe.Invalidate()
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Casts the selected row's ATag to T and returns T's default when nothing is selected.
    ''' </summary>
    Public Function Get_Enum(Of T)() As T
        Dim Combo As ClsCombo = CType(V_Combo.SelectedItem, ClsCombo)
        If Combo IsNot Nothing Then
            Return CType(Combo.ATag, T)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Enum counterpart of Nombre_Initial: it selects by number and records the baseline.
    ''' </summary>
    Public WriteOnly Property Enum_Initial As [Enum]
        Set(vValeur As [Enum])
            Dim Index As Integer = Convert.ToInt32(vValeur)
            AValeur = Index.ToString
            Dim Combo As ClsCombo
            For Each Combo In ACombos
                If Combo.AIndex = Index Then
                    V_Combo.SelectedItem = Combo
                    If Not AEnabled Then
                        V_Fixe.Invalidate()
                    End If
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The date is formatted with CDateLong and matched against column 0.
    ''' </summary>
    Public WriteOnly Property Date_Initialisation(vFormTaille As ClsFormTaille, vListe As ClsCombos) As Date
        Set(vDate As DateTime)
            SP_Chargement(vListe, 0, vDate.ToString(CDateLong), vFormTaille)
        End Set
    End Property

    ''' <summary>
    ''' Preselects by the numeric value of ATri rather than by text.
    ''' </summary>
    Public WriteOnly Property Tri_Initialisation(vFormTaille As ClsFormTaille, vListe As ClsCombos) As Integer
        Set(vValeur As Integer)
            SP_Chargement_Tri(vListe, vValeur, vFormTaille)
        End Set
    End Property

    Public Function Get_TriString() As String
        Dim Combo As ClsCombo = CType(V_Combo.SelectedItem, ClsCombo)
        Return If(Combo Is Nothing, String.Empty, CStr(Combo.ATri))
    End Function

    Public Function Get_TriInteger() As Integer
        Dim Combo As ClsCombo = CType(V_Combo.SelectedItem, ClsCombo)
        Return If(Combo Is Nothing, 0, CInt(Combo.ATri))
    End Function

    ''' <summary>
    ''' Converts every row's ATri, in list order.
    ''' </summary>
    Public Function Get_TriInteger_Liste() As List(Of Integer)
        Dim Résultats As New List(Of Integer)(ACombos.Count)
        Dim Combo As ClsCombo
        For Each Combo In ACombos
            Résultats.Add(CInt(Combo.ATri))
        Next
        Return Résultats
    End Function

    ''' <summary>
    ''' Replaces the list while keeping the current text selected and the baseline intact, and
    ''' reuses AIndex and the sizing of the last load.
    ''' </summary>
    Public WriteOnly Property Set_Combos As ClsCombos
        Set(vListe As ClsCombos)
            Dim Sauve As String = AValeur
            SP_Chargement(vListe, AIndex, Get_Texte(AIndex), ALTaille)
            AValeur = Sauve
        End Set
    End Property

    Public Function Count() As Integer
        Return ACombos.Count
    End Function
#End Region

#Region "Chargement"
    ''' <summary>
    ''' Fills the combo from the list. The first row is selected as a fallback, and any later row
    ''' whose vIndex column equals vValeur replaces it, so the last match wins. For example, values
    ''' "", "A", "B", "A" with "A" select index 3. AValeur ends as the selected row's value.
    ''' </summary>
    Private Sub SP_Chargement(vListe As ClsCombos, vIndex As Integer, vValeur As String, vFormTaille As ClsFormTaille)
        ACombos = vListe
        AIndex = vIndex
        AValeur = String.Empty
        ALTaille = vFormTaille

        ' A missing list is replaced by one built from a single empty string, so the combo is
        ' never left without a list.
        If ACombos Is Nothing Then
            ACombos = New ClsCombos(New String() {String.Empty})
        End If

        Dim Checked As Boolean
        Dim Combo As ClsCombo
        Dim Valeur As String

        With V_Combo
            ' BeginUpdate and EndUpdate keep the combo from redrawing once per added item.
            .BeginUpdate()
            .Items.Clear()
            .SelectedItem = Nothing
            For Each Combo In ACombos.ToArray
                .Items.Add(Combo)
                Valeur = If((vIndex < Combo.ATable.Count), Combo.ATable(vIndex), String.Empty)
                If Not Checked OrElse (Valeur = vValeur) Then
                    .SelectedItem = Combo
                    AValeur = Valeur
                    Checked = True
                End If
            Next
            ' Visible rows are the form height divided by 17.2, truncated and clamped to 1 to 47,
            ' or 30 without a form; a 600-pixel form gives 34.
            .MaxDropDownItems = Math.Max(1, Math.Min(If(vFormTaille Is Nothing, 30, CInt(Fix(vFormTaille.AForm.Height / 17.2))), 47))
            ' The up arrow is disabled on the first row and the down arrow on the last.
            V_Fleche_H.Enabled = (.SelectedIndex > 0)
            V_Fleche_B.Enabled = (.SelectedIndex < (.Items.Count - 1))
            .EndUpdate()
        End With
        ' From here on, focused selection changes raise ChangeTexte.
        AFlagChecked = True
    End Sub

    ''' <summary>
    ''' Same as SP_Chargement, but matching uses the integer value of ATri. AIndex is reset to 0 and
    ''' AValeur stays empty, so Recharge and Modifier compare against an empty string.
    ''' </summary>
    Private Sub SP_Chargement_Tri(vListe As ClsCombos, vValeur As Integer, vFormTaille As ClsFormTaille)
        ACombos = vListe
        AIndex = 0
        AValeur = String.Empty
        ALTaille = vFormTaille

        If ACombos Is Nothing Then
            ACombos = New ClsCombos(New String() {String.Empty})
        End If

        Dim Checked As Boolean
        Dim Combo As ClsCombo

        With V_Combo
            .BeginUpdate()
            .Items.Clear()
            .SelectedItem = Nothing
            For Each Combo In ACombos.ToArray
                .Items.Add(Combo)
                If Not Checked OrElse (CInt(Combo.ATri) = vValeur) Then
                    .SelectedItem = Combo
                    Checked = True
                End If
            Next
            .MaxDropDownItems = Math.Max(1, Math.Min(If(vFormTaille Is Nothing, 30, CInt(Fix(vFormTaille.AForm.Height / 17.2))), 47))
            V_Fleche_H.Enabled = (.SelectedIndex > 0)
            V_Fleche_B.Enabled = (.SelectedIndex < (.Items.Count - 1))
            .EndUpdate()
        End With
        AFlagChecked = True
    End Sub

    ''' <summary>
    ''' Moves and sizes the control with a single relayout and returns the right edge for placing
    ''' the next control. Position(10, 100) gives a width of 101 and returns 110, so adjacent
    ''' controls share one pixel column.
    ''' </summary>
    Public Function Position(vLeft As Integer, vWith As Integer) As Integer
        Dim Sauve As Boolean = AFlag
        ' Suppressing layout while Width changes avoids an intermediate relayout; the saved flag
        ' is restored instead of forced to True so that an outer suppression is kept.
        AFlag = False
        Left = vLeft
        Width = vWith + 1
        AFlag = Sauve
        OnResize(Nothing)
        Return vLeft + vWith
    End Function

    ''' <summary>
    ''' Rewrites column 0 of the row with that number. Reassigning the same object to its slot in
    ''' Items makes the combo refresh that entry.
    ''' </summary>
    Public Sub Renommer(vNuméro As Integer, vTexte As String)
        Dim Index As Integer
        For Each Combo As ClsCombo In ACombos
            If Combo.AIndex = vNuméro Then
                Combo.ATable.Item(0) = vTexte
                With V_Combo
                    Index = .Items.IndexOf(Combo)
                    .Items.Item(Index) = Combo
                    .Invalidate()
                End With
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Traînards"
    ''' <summary>
    ''' Reselects the row matching the baseline AValeur and leaves the selection alone if none
    ''' matches.
    ''' </summary>
    Public Sub Recharge()
        Dim Combo As ClsCombo
        For Each Combo In ACombos
            If (AIndex < Combo.ATable.Count) AndAlso (Combo.ATable(AIndex) = AValeur) Then
                V_Combo.SelectedItem = Combo
                If Not AEnabled Then
                    V_Fixe.Invalidate()
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the first row whose AIndex column starts with the text, using a culture-sensitive
    ''' IndexOf, and clears the selection when none does. An empty text matches the first row that
    ''' has the column.
    ''' </summary>
    Public Sub Commence(vTexte As String)
        Dim Appartient As ClsCombo = Nothing
        Dim Combo As ClsCombo
        For Each Combo In ACombos
            If (AIndex < Combo.ATable.Count) AndAlso (Combo.ATable(AIndex).IndexOf(vTexte) = 0) Then
                Appartient = Combo : Exit For
            End If
        Next
        V_Combo.SelectedItem = Appartient
        If Not AEnabled Then
            V_Fixe.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Only ever turns the ByRef flag on, so one flag can be passed through several controls. It
    ''' becomes True when the baseline row exists and is not the selected one.
    ''' </summary>
    Public Sub Modifier(ByRef vModifier As Boolean)
        Dim Combo As ClsCombo
        If Not vModifier Then
            For Each Combo In ACombos
                If (AIndex < Combo.ATable.Count) AndAlso (Combo.ATable(AIndex) = AValeur) Then
                    vModifier = (V_Combo.SelectedItem IsNot Combo)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Index 0 counts as no choice, which is the row the reset button selects.
    ''' </summary>
    Public Function Sélection() As Boolean
        Return V_Combo.SelectedIndex > 0
    End Function

#End Region

#Region "Evènements"

    ''' <summary>
    ''' Owner-draws each row with its own colours and alignment. The text shown is always column 0,
    ''' whatever AIndex is.
    ''' </summary>
    Private Sub V_Combo_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles V_Combo.DrawItem
        If e.Index <> -1 Then
            With CType(V_Combo.Items(e.Index), ClsCombo)
                Dim Format As StringFormat
                Dim BrushBack As Brush
                Dim Brush As Brush
                Dim Texte As String = If(.ATable.Count > 0, .ATable(0), String.Empty)
                Dim Rectangle As RectangleF

                ' The highlight is used only while the list is dropped down, so the closed box
                ' keeps the row's own colours.
                If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) AndAlso V_Combo.DroppedDown Then
                    BrushBack = SystemBrushes.Highlight
                    Brush = SystemBrushes.HighlightText
                Else
                    BrushBack = New SolidBrush(Color.FromKnownColor(.AColor))
                    Brush = New SolidBrush(Color.FromKnownColor(.AFore))
                End If

                Rectangle = New RectangleF(e.Bounds.Location, e.Bounds.Size)
                ' Shifts the text one pixel right of the item's edge.
                Rectangle.X += 1

                Select Case .AAlign
                    Case HorizontalAlignment.Left
                        Format = CFormatGauche
                    Case HorizontalAlignment.Right
                        Format = CFormatDroite
                    Case Else '.AAlign = HorizontalAlignment.Center
                        Format = CFormatCenter
                End Select

                ' FillRectangle then paints over the default background with the row's colour.
                e.DrawBackground()
                With e.Graphics
                    .FillRectangle(BrushBack, e.Bounds)
                    .DrawString(Texte, CFontArial, Brush, Rectangle, Format)
                End With
                e.DrawFocusRectangle()

                ' Only brushes created above are disposed; the system brushes are shared and must
                ' not be.
                If BrushBack IsNot SystemBrushes.Highlight Then
                    BrushBack.Dispose()
                End If
                If Brush IsNot SystemBrushes.HighlightText Then
                    Brush.Dispose()
                End If
            End With
        End If
    End Sub

    Private Sub V_Combo_MouseUp(sender As Object, e As MouseEventArgs) Handles V_Combo.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                RaiseEvent MouseUp()
        End Select
    End Sub

    ''' <summary>
    ''' Hovering gives the combo focus, which also satisfies the Focused test that gates
    ''' ChangeTexte.
    ''' </summary>
    Private Sub V_Combo_MouseHover(sender As Object, e As System.EventArgs) Handles V_Combo.MouseHover
        With V_Combo
            If .CanFocus Then
                If Not .Focused Then
                    .Focus()
                End If
            End If
        End With
    End Sub

    Private Sub V_Combo_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles V_Combo.SelectedIndexChanged
        With V_Combo
            ' The arrows also stay disabled while the control is disabled.
            V_Fleche_H.Enabled = AEnabled AndAlso (.SelectedIndex > 0)
            V_Fleche_B.Enabled = AEnabled AndAlso (.SelectedIndex < (.Items.Count - 1))
            ' Programmatic selection while the combo lacks focus does not raise ChangeTexte.
            If AFlagChecked AndAlso .Focused Then
                RaiseEvent ChangeTexte()
            End If
        End With
    End Sub

    Private Sub V_Fleche_H_Click(sender As Object, e As System.EventArgs) Handles V_Fleche_H.Click
        With V_Combo
            If .Items.Count = 0 Then
                Exit Sub
            End If
            Dim Index As Integer
            ' Focusing first lets the selection change below pass the Focused test and raise
            ' ChangeTexte.
            .Focus()
            Index = .SelectedIndex - 1
            ' With nothing selected (index -1) the step gives -2, which is clamped to 0; on the
            ' first row the selection stays put.
            Select Case Index
                Case Is < 0
                    Index = 0
                Case Is >= .Items.Count
                    Index = .Items.Count - 1
            End Select
            .SelectedIndex = Index
        End With
    End Sub

    Private Sub V_Fleche_B_Click(sender As Object, e As System.EventArgs) Handles V_Fleche_B.Click
        With V_Combo
            If .Items.Count = 0 Then
                Exit Sub
            End If
            Dim Index As Integer
            .Focus()
            ' From no selection the step lands on 0; on the last row it is clamped and stays
            ' there.
            Index = .SelectedIndex + 1
            Select Case Index
                Case Is < 0
                    Index = 0
                Case Is >= .Items.Count
                    Index = .Items.Count - 1
            End Select
            .SelectedIndex = Index
        End With
    End Sub

    Private Sub V_Fixe_Paint(sender As Object, e As PaintEventArgs) Handles V_Fixe.Paint
        Dim Combo As ClsCombo
        Dim Format As StringFormat
        Dim BrushBack As Brush
        Dim Brush As Brush
        Dim Rectangle As Rectangle
        Dim Texte As String

        If Not AEnabled AndAlso (V_Combo.SelectedIndex >= 0) Then
            Combo = CType(V_Combo.Items(V_Combo.SelectedIndex), ClsCombo)
            Texte = If(Combo.ATable.Count > 0, Combo.ATable(0), String.Empty)
            If Combo.AColor = KnownColor.Window Then
                BrushBack = SystemBrushes.Info
                Brush = SystemBrushes.WindowText
            Else
                BrushBack = New SolidBrush(Color.FromKnownColor(Combo.AColor))
                Brush = New SolidBrush(Color.FromKnownColor(Combo.AFore))
            End If

            Select Case Combo.AAlign
                Case HorizontalAlignment.Left
                    Format = CFormatGauche
                Case HorizontalAlignment.Right
                    Format = CFormatDroite
                Case Else '.AAlign = HorizontalAlignment.Center
                    Format = CFormatCenter
            End Select
        Else
            BrushBack = SystemBrushes.Info
            Brush = SystemBrushes.WindowText
            Texte = String.Empty
            Format = CFormatGauche
        End If

        With V_Fixe
            ' Leaves 3 pixels on the left and 20 on the right, e.g. a 220-wide panel gives a
            ' 197-wide text area.
            Rectangle = New Rectangle(3, 2, .Width - 23, .Height - 6)
        End With
        With e.Graphics
            .FillRectangle(BrushBack, Rectangle)
            .DrawString(Texte, CFontArial, Brush, Rectangle, Format)
        End With
        If BrushBack IsNot SystemBrushes.Info Then
            BrushBack.Dispose()
        End If
        If Brush IsNot SystemBrushes.WindowText Then
            Brush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Resets to the first row and raises ChangeTexte directly, without the focus test.
    ''' </summary>
    Private Sub B_Raz_Click(sender As Object, e As System.EventArgs) Handles B_Raz.Click
        V_Combo.SelectedIndex = 0
        RaiseEvent ChangeTexte()
    End Sub

    Private Sub V_Titre_MouseUp(sender As Object, e As MouseEventArgs) Handles V_Titre.MouseUp
        If AEntête Then
            RaiseEvent MouseUpEnTête(e.Button = MouseButtons.Right)
        End If
    End Sub

#End Region

End Class
