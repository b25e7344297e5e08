' A fixed-width command panel that shows a clock, two buttons and two state toggles, and forwards
' user actions as its own events. A timer refreshes the clock text when the second changes and
' raises Tick on every timer event. Toggle changes are forwarded as BullesCheck and FondCheck only
' after Initialisation has run, and button releases become MouseUp with a right-button flag and
' the origin. Resize keeps the width at 100 and the height just below B_Règlement.
Imports System.ComponentModel
Imports System.Globalization

Partial Friend Class UCommande

    ' objets
    Public Event Debugger(ByVal vTexte As String)
    Public Event Tick()
    Public Event BullesCheck(ByVal vChecked As Boolean)
    Public Event FondCheck(ByVal vChecked As Boolean)
    Public Shadows Event MouseUp(ByVal vMouseButtons As Boolean, ByVal vOrigine As EOrigine)

    ' globales
    Private ReadOnly ATextInfo As TextInfo
    Private ASeconde As Integer
    Private AToolTip As ToolTip
    Private AFlag As Boolean
    Private AFlagChecked As Boolean

    Public Sub New()

        InitializeComponent()

        ' Captured once, so every clock refresh title-cases the date with the culture that was
        ' current at construction.
        ATextInfo = CultureInfo.CurrentCulture.TextInfo

        ' -1 never equals a real second, so the first tick always refreshes the clock.
        ASeconde = -1
        AToolTip = New ToolTip() With {
            .IsBalloon = True
        }
        V_Horloge.Text = ATextInfo.ToTitleCase(Date.Now.ToString(CDateJourHeure))
        V_Horaire.Start()

        AToolTip.SetToolTip(V_Horloge, "Date et heure local")
        AToolTip.SetToolTip(B_Feuille, "Feuille vierge")
        AToolTip.SetToolTip(B_Règlement, "Règlement")
        V_Bulles.SetToolTip = "Etat des info-bulles"
        V_FondGris.SetToolTip = "Etat du fond gris clair ou foncé"

        ' Kept False until Initialisation, so setting the toggles' starting states does not raise
        ' BullesCheck or FondCheck.
        AFlagChecked = False

        ' Setting Size inside Me_Resize raises Resize again; AFlag stops that nested call from
        ' resizing once more.
        AFlag = True
    End Sub
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If AFlag Then
            AFlag = False
            ' dimension fixe à l'horizontale, setter dimension à la verticale
            Size = New Size(100, B_Règlement.Bottom + 5)
            AFlag = True
        End If
    End Sub
    '****************************************************************************************************
#Region " Propriétés "

#Region "UControl"

    <DefaultValue(True)>
    Public Shadows Property Visible() As Boolean
        Get
            ' The getter reports V_Bulles alone. The setter shows or hides the four children and
            ' leaves the clock and the control itself as they are.
            Visible = V_Bulles.Visible
        End Get
        Set(ByVal value As Boolean)
            V_Bulles.Visible = value
            V_FondGris.Visible = value
            B_Feuille.Visible = value
            B_Règlement.Visible = value
        End Set
    End Property
#End Region

#Region "Attributs publiques"
    Public WriteOnly Property Enabled_Feuille() As Boolean
        Set(ByVal value As Boolean)
            B_Feuille.Enabled = value
        End Set
    End Property
    Public WriteOnly Property Enabled_Règlement() As Boolean
        Set(ByVal value As Boolean)
            B_Règlement.Enabled = value
        End Set
    End Property
#End Region

#End Region

    Public Sub Initialisation(ByVal vToolTip As Boolean, ByVal vFond As EFond)
        V_Bulles.ValeurEtat = vToolTip
        With V_FondGris
            ' The grey toggle is on only for GrisFoncé and is hidden altogether for EFond.Sans.
            .ValeurEtat = vFond = EFond.GrisFoncé
            .Visible = vFond <> EFond.Sans
        End With
        AFlagChecked = True
    End Sub
    Public WriteOnly Property Active_Bulles() As Boolean
        Set(ByVal value As Boolean)
            AToolTip.Active = value
            V_Bulles.Active = value
            V_FondGris.Active = value
            ' Once Initialisation has run, any ChangeEtat raised by this assignment is forwarded
            ' as BullesCheck.
            V_Bulles.ValeurEtat = value
        End Set
    End Property
#Region " Evènements en provenance de la saisie "

    ' manuel
    Private Sub V_Horaire_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles V_Horaire.Tick
        Dim Timer As Integer

        ' afficher l'heure sur une ligne complète
        Timer = Date.Now.Second

        ' The text is rebuilt only when the second changes, while Tick is raised on every timer
        ' event; CManuel switches the display to the fixed CDateManuel.
        If ASeconde <> Timer Then
            V_Horloge.Text = ATextInfo.ToTitleCase((If(CManuel, CDateManuel, Date.Now)).ToString(CDateJourHeure))
            ASeconde = Timer
        End If

        RaiseEvent Tick()

    End Sub
    Private Sub V_Bulles_CheckedChanged(ByVal vEtat As Boolean) Handles V_Bulles.ChangeEtat
        If AFlagChecked Then RaiseEvent BullesCheck(vEtat)
    End Sub
    Private Sub V_FondGris_CheckedChanged(ByVal vEtat As Boolean) Handles V_FondGris.ChangeEtat
        If AFlagChecked Then RaiseEvent FondCheck(vEtat)
    End Sub
    Private Sub B_Feuille_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_Feuille.MouseUp
        ' The Boolean is True only for a right-button release; any other button gives False.
        RaiseEvent MouseUp(e.Button = MouseButtons.Right, EOrigine.Feuille)
    End Sub
    Private Sub B_Règlement_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_Règlement.MouseUp
        RaiseEvent MouseUp(e.Button = MouseButtons.Right, EOrigine.Réglement)
    End Sub
#End Region

End Class
