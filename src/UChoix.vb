#Region "Imports"

Imports System.ComponentModel

#End Region ' Imports

Partial Friend Class UChoix

#Region "Déclarations"

    ''' <summary>
    ''' Images du contrôle
    ''' </summary>
    Private ReadOnly AImages()() As Bitmap

    ''' <summary>
    ''' Textes du contrôle
    ''' </summary>
    Private ATextes As ClsTable

    ''' <summary>
    ''' Etat du contrôle
    ''' </summary>
    Private AEtat As EFond

    ''' <summary>
    ''' Type de contrôle
    ''' </summary>
    Private AType As Integer

    ''' <summary>
    ''' Composant permettant de changer le texte de l'aide
    ''' </summary>
    Private AToolTip As ToolTip

    ''' <summary>
    ''' Flag pour éviter les resize en boucle
    ''' </summary>
    Private AFlag As Boolean

#End Region ' Déclarations

#Region "Evènements"

    ''' <summary>
    ''' Changement d'etat
    ''' </summary>
    Public Event ChangeEtat(ByVal vEtat As Boolean)

    ''' <summary>
    ''' Changement d'Etat
    ''' </summary>
    Public Event ChangeChecked()

#End Region ' Evènements

#Region "Constructeurs"

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    Public Sub New()

        ' Initialisation du composant Windows Forms.
        Me.InitializeComponent()

        ' Création table texte
        Me.ATextes = New ClsTable(2, String.Empty)

        ' Ajout des images
        Me.AImages = New Bitmap()() {New Bitmap() {My.Resources.B_Verrou_R1, My.Resources.B_Verrou_V0}, New Bitmap() {My.Resources.B_Verrou_G1, My.Resources.B_Verrou_G0}}

        ' AEtat indexes two-entry image arrays, so GrisClair and GrisFoncé must convert to 0 or 1.
        Me.AEtat = EFond.GrisClair
        Me.AType = 0

        ' Création du ToolTip et on le rend 
        AToolTip = New ToolTip() With {
            .IsBalloon = True}

        ' The first index picks the image set from AType, the second the state.
        Me.B_Verrou.Image = Me.AImages(Me.AType)(Me.AEtat)
        Me.V_Titre.Text = Me.ATextes(Me.AEtat)

        ' AFlag stays False until the end of construction, so Resize events raised before this
        ' point skip the layout code.
        AFlag = True

    End Sub

    ''' <summary>
    ''' Redimensionnement du composant
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Si le flag est à True
        If AFlag Then

            ' On met le flag à False pour éviter une récursivité
            AFlag = False

            ' Démarrage du SuspendLayout
            SuspendLayout()

            ' Initialisation
            Dim V_Height As Integer = 35
            Dim V_Width As Integer = 0

            ' Width left for the label after the 35-pixel picture, never negative: Width 230 gives
            ' 195, Width 20 gives 0.
            Dim milieu As Integer = Math.Max(V_Height, Me.Width) - V_Height
            ' The label's height sets the height of the whole control.
            Dim hauteur As Integer = Me.V_Titre.Height

            ' Redimensionnement
            Me.B_Verrou.Bounds = New Rectangle(0, 0, V_Height, hauteur)
            ' V_Width is 0 here and is used as the label's Top.
            Me.V_Titre.Bounds = New Rectangle(V_Height, V_Width, milieu, hauteur)

            ' Dimensionnement du contrôle
            Dim V_Width1 As Integer = V_Height + milieu

            Dim V_Height1 As Integer = hauteur

            ' Setting Size raises Resize again, and the cleared flag stops that pass. The
            ' resulting width is Max(35, Width).
            Me.Size = New Size(V_Width1, V_Height1)

            ' Fin de la procédure
            ResumeLayout()

            ' On remet le Flag à True
            AFlag = True

        End If

    End Sub

#End Region ' Constructeurs

#Region "Propriétés"

    ''' <summary>
    ''' Initialisation du composant
    ''' </summary>
    <DefaultValue(False)>
    Public Property ValeurEtat() As Boolean
        Get
            ' True means GrisFoncé, False means GrisClair.
            Return (Me.AEtat = EFond.GrisFoncé)
        End Get
        Set(ByVal vEtat As Boolean)

            ' Changement de l'image
            Me.AEtat = If(vEtat, EFond.GrisFoncé, EFond.GrisClair)
            ' Setting the value from code raises neither ChangeEtat nor ChangeChecked. Only a
            ' click does.
            Me.B_Verrou.Image = Me.AImages(Me.AType)(Me.AEtat)
            Me.V_Titre.Text = Me.ATextes(Me.AEtat)

        End Set
    End Property

    ''' <summary>
    ''' Initialisation du composant
    ''' </summary>
    <DefaultValue(False)>
    Public Property ValeurType() As Boolean
        Get
            ' The type changes only the image set. The texts stay the same.
            Return (Me.AType = 1)
        End Get
        Set(ByVal vType As Boolean)

            ' Changement du type
            Me.AType = If(vType, 1, 0)

            ' Changement d'image
            Me.B_Verrou.Image = Me.AImages(Me.AType)(Me.AEtat)

        End Set
    End Property

    ''' <summary>
    ''' Texte du composant
    ''' </summary>
    <DefaultValue("")>
    Public Property ValeurTexte As String
        Get
            ' Equal texts come back as one text with no separator, for example "Oui;Oui" reads
            ' back as "Oui".
            If Me.ATextes(0) <> Me.ATextes(1) Then
                Return Me.ATextes.Join(";")
            Else
                Return Me.ATextes(0)
            End If
        End Get
        Set(ByVal vTexte As String)

            ' Ajout des sépareteurs
            vTexte = vTexte.Replace(":", ";")
            ' A text with no separator is used for both states. An empty string is not doubled.
            ' The value must not be Nothing, because Replace is called on it.
            If Not String.IsNullOrEmpty(vTexte) AndAlso Not vTexte.Contains(";") Then
                vTexte = $"{vTexte};{vTexte}"
            End If

            ' Récupération des textes
            Me.ATextes = New ClsTable(vTexte, ";", 2, "", "")
            ' The label shows the text for the current state.
            Me.V_Titre.Text = Me.ATextes(Me.AEtat)

        End Set
    End Property

    ''' <summary>
    ''' Initialise le texte de l'aide
    ''' </summary>
    Public WriteOnly Property SetToolTip As String
        Set

            ' Initialisation du Tooltip pour chaque controle
            AToolTip.SetToolTip(Me.B_Verrou, Value)
            ' Both parts get the same tip, so hovering over either one shows it.
            AToolTip.SetToolTip(Me.V_Titre, Value)

        End Set
    End Property

    ''' <summary>
    ''' Initialise le temps de l'aide
    ''' </summary>
    Public WriteOnly Property Active As Boolean
        Set(ByVal vActive As Boolean)
            AToolTip.Active = vActive
        End Set
    End Property

#End Region ' Propriétés

#Region "Procédures Privées"

    ''' <summary>
    ''' Changement de l'etat par click
    ''' </summary>
    Private Sub B_Verrou_Click(sender As Object, e As EventArgs) Handles B_Verrou.Click, V_Titre.Click

        ' Changement de l'état
        Me.AEtat = If(Me.AEtat <> EFond.GrisClair, EFond.GrisClair, EFond.GrisFoncé)
        ' A click on the picture or the label toggles the state. The image and text are updated
        ' before ChangeEtat is raised with True for GrisFoncé, and ChangeChecked is raised after
        ' it.
        Me.B_Verrou.Image = Me.AImages(Me.AType)(Me.AEtat)
        Me.V_Titre.Text = Me.ATextes(Me.AEtat)

        ' Mise à jour de la propriété Etat
        RaiseEvent ChangeEtat(Me.AEtat = EFond.GrisFoncé)

        ' Mise à jour de la propriété Etat
        RaiseEvent ChangeChecked()

    End Sub

#End Region ' Procédures Privées

End Class
