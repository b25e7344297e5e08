' Lays out four enum drop-downs (category, sex, style and number of periods) and converts their
' selections to and from a ClsFormat of Boolean flags. With a frame caption they sit in one
' full-width row each; without one they form an unframed two-by-two grid. Setters for caption,
' title, spacing and row visibility trigger a relayout only when a value changes. Me_Resize then
' places the drop-downs and computes the control's height, keeping its width, and Me_Paint draws
' the frame. The AFlag field is shared by the resize and change handlers: clearing it makes them
' exit at once, which stops nested resizes and stops programmatic selection changes from cascading
' or raising ChangeTexte. ClsFormat packs the flags into the bits of one integer.
Imports System.ComponentModel

Friend Class UCatégories

    Private Enum ELCatégorie
        U11
        U9
    End Enum

    Private Enum ELStyle
        Scores
        Points
    End Enum

    Private Enum ELPériode
        _6_Périodes
        _8_Périodes
    End Enum

    Public Enum ELSexe
        Masculin
        Féminin
    End Enum

    Public Enum ELSexeMixte
        Mixte
    End Enum

    Public Delegate Sub DebuggerEventHandler(ByVal vTexte As String)
    Public Event Debugger As DebuggerEventHandler

    Public Delegate Sub ChangeTexteEventHandler()
    Public Event ChangeTexte As ChangeTexteEventHandler

    ''' <summary>
    ''' A non-empty ACadre is what makes the control framed: it switches to one full-width row per
    ''' drop-down and makes Me_Paint draw the two frame rectangles.
    ''' </summary>
    Private ACadre As String, ARecCadre1 As Rectangle
    Private ReadOnly APen1 As Pen
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen2 As Pen
    ''' <summary>
    ''' AEspaceWidth widens the frame margin on both sides; AEspaceHeight is added below each
    ''' visible row in the framed layout.
    ''' </summary>
    Private ATitre As String, AEspaceWidth As Integer, AEspaceHeight As Integer
    Private AEnabled As Boolean
    ''' <summary>
    ''' Row visibility, indexed 0 category, 1 sex, 2 style, 3 periods; its length of four sets how
    ''' many entries ValeurVisible and SetToolTip use.
    ''' </summary>
    Private ReadOnly AVisible() As Boolean
    Private AFormat As ClsFormat

    ''' <summary>
    ''' Lists built from the enums, indexed 0 category, 1 sex, 2 style, 3 periods, 4 mixed sex; the
    ''' last entry is what U_Sexe switches to for U9.
    ''' </summary>
    Private ReadOnly ACombos() As ClsCombos

    ''' <summary>
    ''' Re-entrancy guard: while False, Me_Resize and the ChangeTexte handlers do nothing. It stays
    ''' False until the end of New, so events raised while the child controls are created are
    ''' ignored.
    ''' </summary>
    Private AFlag As Boolean

    Public Sub New()
        InitializeComponent()
        Me.ACadre = ""
        Me.ARecCadre1 = New Rectangle(0, 0, 0, 0)
        Me.APen1 = New Pen(Color.DarkGray)
        Me.ARecCadre1 = New Rectangle(0, 0, 0, 0)
        Me.APen2 = New Pen(Color.White)
        Me.ATitre = ""
        Me.AEspaceWidth = 0
        Me.AEspaceHeight = 0
        Me.AEnabled = True
        Me.AVisible = {True, True, True, True}
        Me.AFormat = New ClsFormat(0)
        Me.ACombos = {
          New ClsCombos(GetType(ELCatégorie)),
          New ClsCombos(GetType(ELSexe)),
          New ClsCombos(GetType(ELStyle)),
          New ClsCombos(GetType(ELPériode)),
          New ClsCombos(GetType(ELSexeMixte))
        }
        With Me.U_Catégorie
            .Enum_Initialisation(Nothing, Me.ACombos(0)) = ELCatégorie.U11
            .SetToolTip = "Catégorie de la rencontre"
        End With
        With Me.U_Sexe
            .Enum_Initialisation(Nothing, Me.ACombos(1)) = ELSexe.Masculin
            .SetToolTip = "Sexe de la rencontre"
        End With
        With Me.U_Style
            .Enum_Initialisation(Nothing, Me.ACombos(2)) = ELStyle.Scores
            .SetToolTip = "Style de la rencontre"
        End With
        With Me.U_Périodes
            .Enum_Initialisation(Nothing, Me.ACombos(3)) =
                ELPériode._8_Périodes
            .SetToolTip = "Nombre de période de la rencontre"
        End With
        Me.AFlag = True
    End Sub

    Private Sub Me_Resize(ByVal sender As Object,
                          ByVal e As EventArgs) Handles Me.Resize
        ' Setting Me.Size below raises Resize again; the guard makes that nested call return at
        ' once.
        If Not Me.AFlag Then Exit Sub
        Me.AFlag = False
        Me.SuspendLayout()
        Dim ACadre As Boolean = Not String.IsNullOrEmpty(Me.ACadre)
        Dim ATitre As Boolean = Not String.IsNullOrEmpty(Me.ATitre)
        Dim AHauteurLigne As Integer = 23
        Dim AHauteur As Integer, ALargeur As Integer = Me.Width,
            AHauteurTitre As Integer = If(Not ATitre, 0, 22)
        Dim Ax As Integer, Ay As Integer, AyTitre As Integer, ALargeurCols As Integer,
            AHauteurLigne1 As Integer,
            AHauteurLigne2 As Integer, AHauteurLigne3 As Integer,
            AHauteurLigne4 As Integer
        ' A hidden row gets height 0 and, in the framed layout, no spacing, so the rows below it
        ' move up. Framed, titled, sex hidden, spacing 0: rows at 37, 60, 60 and 83, height 83 +
        ' 23 + 10 = 116.
        Dim AH6 As Integer = If(Me.AVisible(0), AHauteurLigne, 0)
        Dim LC1X As Integer, LC1Y As Integer, LC1W As Integer
        Dim AH7 As Integer = If(Me.AVisible(1), AHauteurLigne, 0)
        Dim LC2X As Integer, LC2Y As Integer, LC2W As Integer
        Dim AH8 As Integer = If(Me.AVisible(2), AHauteurLigne, 0)
        Dim LC3X As Integer, LC3Y As Integer, LC3W As Integer
        Dim AH9 As Integer = If(Me.AVisible(3), AHauteurLigne, 0)
        Dim LC4X As Integer, LC4Y As Integer, LC4W As Integer
        Ax = 0
        AHauteurLigne1 = AH6 + If(Me.AVisible(0), Me.AEspaceHeight, 0)
        AHauteurLigne2 = AH7 + If(Me.AVisible(1), Me.AEspaceHeight, 0)
        AHauteurLigne3 = AH8 + If(Me.AVisible(2), Me.AEspaceHeight, 0)
        AHauteurLigne4 = AH9 + If(Me.AVisible(3), Me.AEspaceHeight, 0)
        If ACadre Then
            ' Ay serves as both the side margin and the bottom margin; with a 200-pixel width and
            ' AEspaceWidth 0 the rows are 180 wide starting at x 10.
            Ay = 10 + Me.AEspaceWidth
            ' Without a title the rows start at 22; with one the title starts at 15 and the rows
            ' at 37.
            AyTitre = If(Not ATitre, 22, 15)
            ALargeurCols = ALargeur - Ay - Ay
            LC1X = Ay : LC1Y = AyTitre + AHauteurTitre : LC1W = ALargeurCols
            LC2X = LC1X : LC2Y = LC1Y + AHauteurLigne1 : LC2W = ALargeurCols
            LC3X = LC1X : LC3Y = LC2Y + AHauteurLigne2 : LC3W = ALargeurCols
            LC4X = LC1X : LC4Y = LC3Y + AHauteurLigne3 : LC4W = ALargeurCols
        Else
            ' Unframed layout is a fixed grid: category (70 wide) beside sex (90 wide), style
            ' below category and periods below sex, with no spacing between grid rows. No title,
            ' all shown: controls at y 0 and 23, and the height works out to 46 whatever
            ' AEspaceHeight is.
            Ay = 0 : AyTitre = 0
            ALargeurCols = ALargeur
            LC1X = Ay : LC1Y = AyTitre + AHauteurTitre : LC1W = 70
            LC2X = LC1X + LC1W : LC2Y = LC1Y : LC2W = 90
            LC3X = LC1X : LC3Y = LC1Y + AH6 : LC3W = LC1W
            LC4X = LC2X : LC4Y = LC2Y + AH7 : LC4W = LC2W
        End If
        ' Width is kept and only the height is computed. Each row height includes the spacing, so
        ' the last spacing is removed. Framed, titled, all rows shown, spacing 0: rows at 37, 60,
        ' 83 and 106, so 106 + 23 + 10 = 139.
        AHauteur = Math.Max(AyTitre + Ax,
            Math.Max(LC1Y + AHauteurLigne1,
            Math.Max(LC2Y + AHauteurLigne2,
            Math.Max(LC3Y + AHauteurLigne3,
             LC4Y + AHauteurLigne4)))) + Ay - Me.AEspaceHeight
        With Me.V_Titre
            .Text = Me.ATitre
            .Bounds = New Rectangle(Ay, AyTitre, ALargeurCols, AHauteurTitre)
        End With
        With Me.U_Catégorie
            .Bounds = New Rectangle(LC1X, LC1Y, LC1W, AH6)
            .Visible = Me.AVisible(0)
        End With
        With Me.U_Sexe
            .Bounds = New Rectangle(LC2X, LC2Y, LC2W, AH7)
            .Visible = Me.AVisible(1)
        End With
        With Me.U_Style
            .Bounds = New Rectangle(LC3X, LC3Y, LC3W, AH8)
            .Visible = Me.AVisible(2)
        End With
        With Me.U_Périodes
            .Bounds = New Rectangle(LC4X, LC4Y, LC4W, AH9)
            .Visible = Me.AVisible(3)
        End With
        Me.V_Cadre.Text = Me.ACadre
        ' The two rectangles are one pixel apart, dark gray then white, and are drawn by Me_Paint.
        Me.ARecCadre1 = New Rectangle(0, 7, ALargeur - 2, AHauteur - 9)
        Me.ARecCadre2 = New Rectangle(1, 8, ALargeur - 2, AHauteur - 9)
        Me.Size = New Size(ALargeur, AHauteur)
        Me.ResumeLayout()
        Me.AFlag = True
    End Sub

    Private Sub Me_Paint(ByVal sender As Object,
                  ByVal e As PaintEventArgs) Handles Me.Paint
        Dim ACadre As Boolean = Not String.IsNullOrEmpty(Me.ACadre)
        ' Visibility of the caption and title labels is set on each paint from the current
        ' strings, not in the property setters.
        Me.V_Cadre.Visible = ACadre
        If ACadre Then
            e.Graphics.DrawRectangle(Me.APen1, Me.ARecCadre1)
            e.Graphics.DrawRectangle(Me.APen2, Me.ARecCadre2)
        End If
        Me.V_Titre.Visible = Not String.IsNullOrEmpty(Me.ATitre)
    End Sub

    <DefaultValue("")>
    Public Property ValeurCadre As String
        Get
            Return Me.ACadre
        End Get
        Set
            ' Relayout happens only when the value really changes, through OnResize, which raises
            ' Resize and so runs Me_Resize.
            Dim AResize As Boolean = (Me.ACadre <> Value)
            Me.ACadre = Value
            If AResize Then Me.OnResize(Nothing)
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurTitre As String
        Get
            Return Me.ATitre
        End Get
        Set
            Dim AResize As Boolean = (Me.ATitre <> Value)
            Me.ATitre = Value
            If AResize Then Me.OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(0)>
    Public Property ValeurHeight As Integer
        Get
            Return Me.AEspaceHeight
        End Get
        Set
            Dim AResize As Boolean = (Me.AEspaceHeight <> Value)
            Me.AEspaceHeight = Value
            If AResize Then Me.OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(0)>
    Public Property ValeurWidth As Integer
        Get
            Return Me.AEspaceWidth
        End Get
        Set
            Dim AResize As Boolean = (Me.AEspaceWidth <> Value)
            Me.AEspaceWidth = Value
            If AResize Then Me.OnResize(Nothing)
        End Set
    End Property

    Public WriteOnly Property Visible_format(vIndex As Integer) As Boolean
        Set(vVisible As Boolean)
            ' Works on a copy so ValeurVisible still sees the old values and detects the change;
            ' writing into AVisible directly would leave AResize False and skip the relayout. An
            ' index outside 0 to 3 throws.
            Dim vListe As Boolean() = CType(Me.AVisible.Clone, Boolean())
            vListe(vIndex) = vVisible
            ValeurVisible = vListe
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurVisible As Boolean()
        Get
            Return Me.AVisible
        End Get
        Set
            Dim AResize As Boolean
            ' Value must have at least four elements; only the first four are read, and one
            ' differing entry is enough to trigger a relayout.
            For i As Integer = 0 To Me.AVisible.Length - 1
                AResize = AResize Or (Me.AVisible(i) <> Value(i))
                Me.AVisible(i) = Value(i)
            Next
            If AResize Then Me.OnResize(Nothing)
        End Set
    End Property

    <DefaultValue(True)>
    Public Overloads Property Enabled As Boolean
        Get
            Return Me.AEnabled
        End Get
        Set(ByVal value As Boolean)
            ' AEnabled records only the last value given here; the ClsFormat overload, Set_Format
            ' and the change handlers enable or disable drop-downs without updating it.
            Me.AEnabled = value
            Me.U_Catégorie.Enabled = value
            Me.U_Sexe.Enabled = value
            Me.U_Style.Enabled = value
            Me.U_Périodes.Enabled = value
        End Set
    End Property

    Public Overloads WriteOnly Property Enabled(ByVal vFormat As ClsFormat) As Boolean
        Set(ByVal value As Boolean)
            ' Only the drop-downs whose flag is True in vFormat are changed; the others keep their
            ' current state.
            If vFormat.ACatégorie Then Me.U_Catégorie.Enabled = value
            If vFormat.ASexe Then Me.U_Sexe.Enabled = value
            If vFormat.AStyle Then Me.U_Style.Enabled = value
            If vFormat.ANbPériode Then Me.U_Périodes.Enabled = value
        End Set
    End Property

    Public WriteOnly Property SetToolTip As String()
        Set(ByVal value As String())
            ' Pads a shorter array with Nothing entries (or creates one if value is Nothing) and
            ' drops extra entries, so exactly four tooltips are assigned.
            Array.Resize(value, Me.AVisible.Length)
            Me.U_Catégorie.SetToolTip = value(0)
            Me.U_Sexe.SetToolTip = value(1)
            Me.U_Style.SetToolTip = value(2)
            Me.U_Périodes.SetToolTip = value(3)
        End Set
    End Property

    Public WriteOnly Property Active As Boolean
        Set(ByVal vValue As Boolean)
            Me.U_Catégorie.Active = vValue
            Me.U_Sexe.Active = vValue
            Me.U_Style.Active = vValue
            Me.U_Périodes.Active = vValue
        End Set
    End Property

    Public WriteOnly Property Set_Format() As ClsFormat
        Set(ByVal value As ClsFormat)
            ' Cleared so the ChangeTexte handlers fired by the Set_Enum calls below return at
            ' once: no ChangeTexte is raised and the style rule in U_Style_ChangeTexte is not
            ' applied.
            Me.AFlag = False
            Dim ABenjamin As Boolean = value.ACatégorie
            ' Each flag maps False to the enum's first member and True to its second: ACatégorie
            ' True gives U9, ASexe Féminin, AStyle Points, ANbPériode _8_Périodes.
            Me.U_Catégorie.Set_Enum = CType(Math.Abs(If(value.ACatégorie, 1, 0)),
                                            ELCatégorie)
            With Me.U_Sexe
                ' Index Length - 1 is the mixed-sex list, used for U9; otherwise index 1, the
                ' male/female list.
                .Set_Combos = Me.ACombos(If(ABenjamin, Me.ACombos.Length - 1, 1))
                .Set_Enum = CType(Math.Abs(If(value.ASexe, 1, 0)), ELSexe)
                .Enabled = Not ABenjamin
            End With
            With Me.U_Style
                .Set_Enum = CType(Math.Abs(If(value.AStyle, 1, 0)), ELStyle)
                .Enabled = CTest
            End With
            With Me.U_Périodes
                .Set_Enum = CType(Math.Abs(If(value.ANbPériode, 1, 0)), ELPériode)
                .Enabled = CTest
            End With
            ' Reads the selections back so AFormat matches what the drop-downs show, then takes
            ' AVierge from value since no drop-down holds it.
            Me.AFormat = Me.Get_Format()
            Me.AFormat.AVierge = value.AVierge
            Me.AFlag = True
        End Set
    End Property

    ''' <summary>
    ''' Uses the same False/True to first/second member mapping as Set_Format. The same ClsFormat
    ''' instance is updated in place and returned on each call, so a caller holding an earlier
    ''' result sees it change.
    ''' </summary>
    Public Function Get_Format() As ClsFormat
        Me.AFormat.ACatégorie = (Me.U_Catégorie.Get_Enum(Of ELCatégorie)() =
            ELCatégorie.U9)
        Me.AFormat.ASexe = (Me.U_Sexe.Get_Enum(Of ELSexe)() = ELSexe.Féminin)
        Me.AFormat.AStyle = (Me.U_Style.Get_Enum(Of ELStyle)() = ELStyle.Points)
        Me.AFormat.ANbPériode = (Me.U_Périodes.Get_Enum(Of ELPériode)() =
            ELPériode._8_Périodes)
        Return Me.AFormat
    End Function

    Public Sub Modifier(ByRef vModifier As Boolean)
        ' Forwarded to the four drop-downs only when vModifier is False; when it is True nothing
        ' is done.
        If Not vModifier Then
            Me.U_Catégorie.Modifier(vModifier)
            Me.U_Sexe.Modifier(vModifier)
            Me.U_Style.Modifier(vModifier)
            Me.U_Périodes.Modifier(vModifier)
        End If
    End Sub

    Private Sub U_Catégorie_ChangeTexte() Handles U_Catégorie.ChangeTexte
        If Not Me.AFlag Then Exit Sub
        Me.AFlag = False
        ' Unless CTest is set, category drives the other lists. U9 gets the mixed sex list with
        ' sex disabled and style Points; U11 gets the male/female list with sex enabled and style
        ' Scores. The guard is cleared so setting the style does not run U_Style_ChangeTexte.
        If Not CTest Then
            Dim ABenjamin As Boolean = (Me.U_Catégorie.Get_Enum(Of ELCatégorie)() =
                            ELCatégorie.U9)
            With Me.U_Sexe
                .Set_Combos = Me.ACombos(If(ABenjamin, Me.ACombos.Length - 1, 1))
                .Enabled = Not ABenjamin
            End With
            Me.U_Style.Set_Enum = CType(Math.Abs(If(ABenjamin, 1, 0)), ELStyle)
        End If
        RaiseEvent ChangeTexte()
        Me.AFlag = True
    End Sub

    Private Sub U_Sexe_ChangeTexte() Handles U_Sexe.ChangeTexte,
                                             U_Périodes.ChangeTexte
        ' Sex and period changes only notify; the guard is not touched because nothing else is
        ' changed here.
        If Not Me.AFlag Then Exit Sub
        RaiseEvent ChangeTexte()
    End Sub

    Private Sub U_Style_ChangeTexte() Handles U_Style.ChangeTexte
        If Not Me.AFlag Then Exit Sub
        Me.AFlag = False
        ' Unless CTest is set, a style change is undone: style is forced back to Points for U9 and
        ' Scores for U11, so it follows the category.
        If Not CTest Then
            Dim ABenjamin As Boolean = (Me.U_Catégorie.Get_Enum(Of ELCatégorie)() =
                ELCatégorie.U9)
            Me.U_Style.Set_Enum = CType(Math.Abs(If(ABenjamin, 1, 0)), ELStyle)
        End If
        RaiseEvent ChangeTexte()
        Me.AFlag = True
    End Sub

End Class

#Region "Classe ClsFormat"
''' <summary>
''' Holds the four selections plus the AVierge flag and packs them into one integer.
''' </summary>
Friend Class ClsFormat
    Public ACatégorie As Boolean
    Public ASexe As Boolean
    Public AStyle As Boolean
    Public ANbPériode As Boolean
    Public AVierge As Boolean
    ''' <summary>
    ''' New(0) leaves all five flags False.
    ''' </summary>
    Public Sub New(ByVal vData As Integer)
        Me.Data = vData
    End Sub

    Public Property Data As Integer
        Get
            Dim AResultat As Integer
            ' Bit values: sex 1, category 2, style 4, periods 8, AVierge 16. Example: U9, Féminin,
            ' Scores, 8 periods, not vierge gives 1 + 2 + 8 = 11.
            If Me.ASexe Then AResultat = AResultat Or 1
            If Me.ACatégorie Then AResultat = AResultat Or 2
            If Me.AStyle Then AResultat = AResultat Or 4
            If Me.ANbPériode Then AResultat = AResultat Or 8
            If Me.AVierge Then AResultat = AResultat Or 16
            Return AResultat
        End Get
        Set(ByVal vValue As Integer)
            ' Each bit is tested separately, so bits above 16 are ignored and lost: 43 (32 + 8 + 2
            ' + 1) reads back as 11.
            Me.ASexe = ((vValue And 1) = 1)
            Me.ACatégorie = ((vValue And 2) = 2)
            Me.AStyle = ((vValue And 4) = 4)
            Me.ANbPériode = ((vValue And 8) = 8)
            Me.AVierge = ((vValue And 16) = 16)
        End Set
    End Property

End Class
#End Region
