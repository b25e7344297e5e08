' Lays out a team panel made of a club header, a file button, a players grid and a coaches grid.
' It draws a two-pixel grey frame around them and forwards their clicks as its own events.
' Initialisation places the children once for a width of 510 pixels. Size_Changed later recomputes
' them for a new width and row height. Both store the frame rectangles and size in shared fields,
' then trigger the resize handler, which forces the control back to that stored size. AFlag guards
' that handler against re-entry and also mutes grid events while the size is being forced.
Option Explicit On
Option Strict On
Option Infer On

Imports System.ComponentModel

Friend Class UEquipe

    ''' <summary>
    ''' Two frames offset by one pixel, drawn together by Me_Paint, give a two-pixel border; both
    ''' are rebuilt whenever the layout changes.
    ''' </summary>
    Private ARecCadre1 As Rectangle
    Private ARecCadre2 As Rectangle
    Private ReadOnly APen As Pen
    ''' <summary>
    ''' Size the control is pinned to by Me_Resize; any other resize is undone.
    ''' </summary>
    Private ASize As Size

    Private AToolTip As ToolTip

    Public Event Debugger(ByVal vTexte As String)

    Public Event ChangeTexte()
    Public Event CellMouseUp(ByVal vMouseButtons As Boolean, ByVal vFonction As EFonctions, ByVal vLicencié As ClsLicencié)
    Public Event CellClick(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object, ByVal vTagCell As Object)
    Public Event Fichier(ByVal vMouseButtons As Boolean, ByVal vEquipe As EEquipe)
    Public Event MouseUpEnTête(ByVal vMouseButtons As Boolean)

    ''' <summary>
    ''' Team passed out with Fichier and used in the grid tooltips; it stays A until Initialisation
    ''' sets it.
    ''' </summary>
    Private AEquipe As EEquipe
    Public AWidth As Integer
    ''' <summary>
    ''' False until the constructor finishes and while Me_Resize is setting Size, so the nested
    ''' Resize does nothing and cell events are dropped meanwhile.
    ''' </summary>
    Private AFlag As Boolean

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        ARecCadre1 = New Rectangle(0, 0, U_Club.Width + 1, U_Entraineurs.Bottom - 3)
        ARecCadre2 = New Rectangle(1, 1, U_Club.Width + 1, U_Entraineurs.Bottom - 3)
        APen = New Pen(Color.DarkGray)
        ASize = New Size(U_Club.Width + 4, U_Entraineurs.Bottom - 1)
        AToolTip = New ToolTip() With {.IsBalloon = True}
        AEquipe = EEquipe.A
        AFlag = True

    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Setting Size raises Resize again; clearing AFlag first makes that nested call a no-op,
        ' so the size is applied once without recursion.
        If AFlag Then AFlag = False : Size = ASize : AFlag = True
    End Sub

    Private Sub Me_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawRectangle(APen, ARecCadre1)
        e.Graphics.DrawRectangle(APen, ARecCadre2)
    End Sub

    ''' <summary>
    ''' Shadows the base Enabled: the getter reports only the header's state, and the setter
    ''' switches the four children while the control itself stays enabled.
    ''' </summary>
    <DefaultValue(True)>
    Public Overloads Property Enabled As Boolean
        Get
            Enabled = U_Club.Enabled
        End Get
        Set(ByVal value As Boolean)
            B_Fichier.Enabled = value
            U_Club.Enabled = value
            U_Joueurs.Enabled = value
            U_Entraineurs.Enabled = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property Enabled_Fichier As Boolean
        Get
            Enabled_Fichier = B_Fichier.Enabled
        End Get
        Set(ByVal value As Boolean)
            B_Fichier.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the header's own file flag, independent of B_Fichier.
    ''' </summary>
    <DefaultValue(True)>
    Public Property Enabled_Entête As Boolean
        Get
            Enabled_Entête = U_Club.Enabled_Fichier
        End Get
        Set(ByVal value As Boolean)
            U_Club.Enabled_Fichier = value
        End Set
    End Property

    <DefaultValue("")>
    Public Property ValeurBouton As String
        Get
            ValeurBouton = B_Fichier.Text
        End Get
        Set(ByVal value As String)
            B_Fichier.Text = value
        End Set
    End Property

    Public Sub Texte_BackColor(ByVal vTexte As String, ByVal vBackColor As KnownColor)
        Call CCouleurs.Button(B_Fichier, vTexte, vBackColor)
    End Sub

    Public Sub Fond()
        Call CCouleurs.Button(B_Fichier)
    End Sub

    Public WriteOnly Property SetToolTip As String
        Set(ByVal vTexte As String)
            AToolTip.SetToolTip(B_Fichier, vTexte)
        End Set
    End Property

    ''' <summary>
    ''' Passes the active state to the three children and turns the button tooltip on or off.
    ''' </summary>
    Public WriteOnly Property Active As Boolean
        Set(ByVal vValeur As Boolean)
            U_Club.Active = vValeur
            U_Joueurs.Active = vValeur
            U_Entraineurs.Active = vValeur
            AToolTip.Active = vValeur
        End Set
    End Property

    ''' <summary>
    ''' Lays out the children for a width of 510 pixels with a 60-pixel button. Example: the header
    ''' at (2,2) gets 510 - 60 - 4 = 446 pixels, so the button starts at 448, is 59 wide and ends at
    ''' 507, matching the frame width 510 - 3.
    ''' </summary>
    Public WriteOnly Property Initialisation(ByVal vEEquipe As EEquipe, ByVal vDimension As ClsFormTaille) As ClsClub
        Set(ByVal value As ClsClub)
            Dim Col() As ClsColumn
            Dim Left As Integer
            Dim Width As Integer
            Dim LeftClub As Integer
            Dim WidthClub As Integer
            Dim Bottom As Integer
            Dim Top As Integer
            AEquipe = vEEquipe
            Left = 510
            Width = 60 'Largeur bouton
            With U_Club
                .Initialisation(AEquipe) = value
                .Location = New Point(2, 2)
                .Width = Left - Width - 4
                Top = .Top
                LeftClub = .Left
                Bottom = .Bottom
                WidthClub = .Width
            End With

            ' The button sits right of the header and takes its full height.
            With B_Fichier
                .Left = LeftClub + WidthClub
                .Top = Top
                .Width = Width - 1
                .Height = Bottom - Top
            End With

            With U_Joueurs
                ' Column widths 80 + 366 + 60 = 506 fit inside the 507-pixel frame; the coaches
                ' columns below also sum to 506.
                Col = {New ClsColumn("N° Licence", 80, False, True),
                       New ClsColumn("Nom - Prénom", 366, True, True),
                       New ClsColumn("Numéro", 60, False, True)}
                .Location = New Point(0, Bottom)
                .Paramètres_Init(vDimension, Col, {}, EGrille.Normal, 19, SortOrder.None, False, True, False)
                .Column_Init(New ClsTriColumns(SortOrder.None), -1, 10, ScrollBars.None, 0, -1, -1, True, False)

                .SetToolTip = "Liste des joueurs de l'équipe " & AEquipe.ToString
                Bottom = .Bottom
            End With

            With U_Entraineurs
                Col = {New ClsColumn("N° Licence", 80, False, True),
                       New ClsColumn("Fonction", 116, False, True),
                       New ClsColumn("Nom - Prénom", 310, True, True)}
                ' Starts one pixel up so the two grids share a border line.
                .Location = New Point(0, Bottom - 1)
                .Paramètres_Init(vDimension, Col, {}, EGrille.Normal, 19, SortOrder.None, False, True, False)
                .Column_Init(New ClsTriColumns(SortOrder.None), -1, 2, ScrollBars.None, 0, -1, -1, False, False)

                .SetToolTip = "Entraineurs de l'équipe " & AEquipe.ToString
                Bottom = .Bottom - 1

            End With

            AWidth = Left
            ' With the offset frame at y = 1 and height Bottom - 2, its lower edge lands on the
            ' last pixel row of a control Bottom pixels high.
            ARecCadre1 = New Rectangle(0, 0, Left - 3, Bottom - 2)
            ARecCadre2 = New Rectangle(1, 1, Left - 3, Bottom - 2)
            ASize = New Size(Left, Bottom)
            ' Applies ASize at once through the resize handler.
            Call Me_Resize(Nothing, Nothing)

        End Set
    End Property

    ''' <summary>
    ''' Relays out for a new overall width and an extra row height. Example: vWidth 600 and vHeight
    ''' 3 give a 536-pixel header, a button at its right edge, and rows 22 pixels high; the grids
    ''' are restacked because their heights change.
    ''' </summary>
    Public Sub Size_Changed(ByVal vHeight As Integer, ByVal vWidth As Integer)

        Dim Left As Integer
        Dim Width As Integer
        Dim Bottom As Integer
        Left = vWidth
        Width = 60 'Largeur bouton
        With U_Club
            .Width = vWidth - Width - 4
            Left = .Left
            Bottom = .Bottom
            Width = .Width
        End With
        B_Fichier.Left = Left + Width
        With U_Joueurs
            .Row_Height = 19 + vHeight
            .Column_Ajuste(2)
            Bottom = .Bottom - 1
        End With

        With U_Entraineurs
            ' The coaches grid follows the players grid, one pixel up, since the players' height
            ' may have changed.
            .Top = Bottom
            .Row_Height = 19 + vHeight
            .Column_Ajuste(2)
            Bottom = .Bottom - 1
        End With

        ARecCadre1 = New Rectangle(0, 0, vWidth - 3, Bottom)
        ARecCadre2 = New Rectangle(1, 1, vWidth - 3, Bottom)
        ' The control is two pixels taller than the frame height so the lower edge of the offset
        ' rectangle, at 1 + Bottom, stays inside it.
        ASize = New Size(vWidth, Bottom + 2)
        ' OnResize raises Resize, so Me_Resize applies the new ASize.
        Call OnResize(Nothing)

    End Sub

    Public Function Présent() As Boolean
        Présent = U_Club.Présent
    End Function

    Public Sub PrésentModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)
        U_Club.PrésentModifier(vPrésent, vModifier)
    End Sub

    Public WriteOnly Property Set_Club As ClsClub
        Set(ByVal value As ClsClub)
            U_Club.Set_Club = value
        End Set
    End Property

    Public ReadOnly Property Get_Club As ClsClub
        Get
            Get_Club = U_Club.Get_Club
        End Get
    End Property

    ''' <summary>
    ''' Sends rows to the players or coaches grid from the top; any other function value is ignored.
    ''' </summary>
    Public WriteOnly Property Affichage(ByVal vFonction As EFonctions) As ClsListeRow
        Set(ByVal value As ClsListeRow)
            Select Case vFonction
                Case EFonctions.Joueur
                    U_Joueurs.Ecran_Affichage(value, 0, 0, EAffichage.Début)
                Case EFonctions.Entraineur
                    U_Entraineurs.Ecran_Affichage(value, 0, 0, EAffichage.Début)
            End Select
        End Set
    End Property

    Private Sub U_MouseUpEnTête(ByVal vMouseButtons As Boolean) Handles U_Club.MouseUpEnTête
        RaiseEvent MouseUpEnTête(vMouseButtons)
    End Sub
    Private Sub U_Equipe_ChangeTexte() Handles U_Club.ChangeTexte
        RaiseEvent ChangeTexte()
    End Sub

    ''' <summary>
    ''' Row tags are cast to ClsLicencié, and CType throws if a tag holds another type; events are
    ''' dropped while AFlag is False.
    ''' </summary>
    Private Sub U_Joueurs_CellMouseUp(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object) Handles U_Joueurs.CellMouseUp
        If AFlag Then RaiseEvent CellMouseUp(vMouseButtons, EFonctions.Joueur, CType(vTagRow, ClsLicencié))
    End Sub

    Private Sub U_Entraineur_CellMouseUp(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object) Handles U_Entraineurs.CellMouseUp
        If AFlag Then RaiseEvent CellMouseUp(vMouseButtons, EFonctions.Entraineur, CType(vTagRow, ClsLicencié))
    End Sub

    ''' <summary>
    ''' Only the coaches grid forwards plain clicks, with row and cell tags unchanged.
    ''' </summary>
    Private Sub U_Entraineur_CellClick(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object, ByVal vTagCell As Object) Handles U_Entraineurs.CellClick
        If AFlag Then RaiseEvent CellClick(vMouseButtons, vTagRow, vTagCell)
    End Sub

    Private Sub B_Fichier_MouseUp(sender As Object, e As MouseEventArgs) Handles B_Fichier.MouseUp
        ' True means the right button; the team value lets a listener tell the panels apart.
        RaiseEvent Fichier(e.Button = MouseButtons.Right, AEquipe)
    End Sub

End Class
