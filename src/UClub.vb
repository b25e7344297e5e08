#Region "Imports"

Imports System.ComponentModel

#End Region ' Imports

Partial Friend Class UClub

#Region "Déclarations"

    ''' <summary>
    ''' Présence du cadre
    ''' </summary>
    Private ACadre As Boolean

    ''' <summary>
    ''' Rectangle du cadre
    ''' </summary>
    Private ARecCadre1 As Rectangle

    ''' <summary>
    ''' Pen du cadre
    ''' </summary>
    Private ReadOnly APen1 As Pen

    ''' <summary>
    ''' Rectangle du cadre
    ''' </summary>
    Private ARecCadre2 As Rectangle

    ''' <summary>
    ''' Pen du cadre
    ''' </summary>
    Private ReadOnly APen2 As Pen

    ''' <summary>
    ''' Equipe du club
    ''' </summary>
    Private AEquipe As EEquipe

    ''' <summary>
    ''' Espace entre les controles
    ''' </summary>
    Private AEspace As Integer

    ''' <summary>
    ''' Flag pour éviter les resize en boucle
    ''' </summary>
    Private AFlag As Boolean

#End Region ' Déclarations

#Region "Evènements"

    ''' <summary>
    ''' Evènement pour les déboggeges de la saisie
    ''' </summary>
    Public Event Debugger(ByVal vTexte As String)

    ''' <summary>
    ''' Evènement lors du chahngement de texte du contrôle
    ''' </summary>
    Public Event ChangeTexte()

    ''' <summary>
    ''' Permet d'initier les modification de texte du contextMenu
    ''' </summary>
    Public Event MouseUpEnTête(ByVal vMouseButtons As Boolean)

#End Region ' Evènements

#Region "Constructeurs"

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    Public Sub New()

        ' Initialisation du composant Windows Forms.
        Me.InitializeComponent()

        ' Initialisation
        Me.ACadre = False
        ' The frame rectangles stay empty until the first Resize computes them.
        Me.ARecCadre1 = New Rectangle(0, 0, 0, 0)
        ' The dark outer line and the white line drawn one pixel lower and to the right form the
        ' frame. Both pens belong to this control and are disposed in Dispose.
        Me.APen1 = New Pen(Color.DarkGray)
        Me.ARecCadre2 = New Rectangle(0, 0, 0, 0)
        Me.APen2 = New Pen(Color.White)

        ' This stays A until the Initialisation indexer sets the team.
        Me.AEquipe = EEquipe.A
        Me.AEspace = 0

        ' On initialise le Flag à True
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
            Me.SuspendLayout()

            ' Déclarations
            Dim V_Left As Integer
            Dim V_Right As Integer
            Dim V_Milieu As Integer

            ' The control is never narrower than 350 pixels.
            Dim V_Width As Integer = Math.Max(Me.Width, 350)
            Dim V_Height As Integer

            ' With a frame, the margins are 10 horizontally and 15 vertically. Without one, they
            ' are 0.
            Dim V_Ecart As Integer = If(ACadre, 10, 0)
            Dim V_EcratH As Integer = If(ACadre, 15, 0)

            ' Ligne 1
            With Me.U_Entité

                .Top = V_EcratH
                .Left = V_Ecart

                ' The margin is taken three times, leaving 10 on the left and 20 on the right. For
                ' width 550 with a frame, Left is 10, Width is 520 and Right is 530.
                .Width = V_Width - V_Ecart - V_Ecart - V_Ecart

                V_Left = .Left
                V_Right = .Right
                ' AEspace is the vertical gap between the two rows.
                V_Height = .Bottom + AEspace

            End With

            ' Ligne 2
            With Me.U_Informatique

                .Top = V_Height
                .Left = V_Left

                ' V_Milieu is where the colour combo starts, 200 when Left is 10.
                .Width = 190
                V_Milieu = .Right

            End With

            With Me.U_Couleur

                .Top = V_Height
                .Left = V_Milieu
                ' The combo stretches to the name field's right edge, 330 in the example above.
                ' Because of the 350 minimum it is always at least 130 wide.
                .Width = V_Right - V_Milieu

                ' The bottom margin is 15 with a frame and 2 without.
                V_Height = .Bottom + If(ACadre, 15, 2)

            End With

            ' Création rectangles
            ARecCadre1 = New Rectangle(0, 0, V_Width - 2, V_Height - 2)
            ' Both rectangles are 2 smaller so the offset one still fits. Its right edge lands on
            ' pixel V_Width - 1.
            ARecCadre2 = New Rectangle(1, 1, V_Width - 2, V_Height - 2)

            ' Dimensionnement du contrôle
            Me.Size = New Size(V_Width, V_Height)

            ' Fin de la procédure
            Me.ResumeLayout()

            ' On remet le Flag à True
            AFlag = True

        End If

    End Sub

    ''' <summary>
    ''' Indique le dessin du contrôle
    ''' </summary>
    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        ' The frame uses the rectangles from the last Resize.
        If ACadre Then
            e.Graphics.DrawRectangle(APen1, ARecCadre1)
            e.Graphics.DrawRectangle(APen2, ARecCadre2)
        End If

    End Sub

#End Region ' Constructeurs

#Region "Propriétés"

    ''' <summary>
    ''' Propriété Cadre
    ''' </summary>
    <DefaultValue(False)>
    Public Property ValeurCadre As Boolean
        Get
            Return Me.ACadre
        End Get
        Set(ByVal vValeur As Boolean)

            ' Layout is redone only when the value actually changes.
            Dim V_Reload As Boolean = Me.ACadre <> vValeur
            Me.ACadre = vValeur
            ' The Resize handler does not read its arguments, so Nothing is accepted.
            If V_Reload Then Me.OnResize(Nothing)

        End Set
    End Property

    ''' <summary>
    ''' Propriété Espace
    ''' </summary>
    <DefaultValue(0)>
    Public Property ValeurEspace As Integer
        Get
            Return Me.AEspace
        End Get
        Set(ByVal vValeur As Integer)

            Dim V_Reload As Boolean = Me.AEspace <> vValeur
            Me.AEspace = vValeur
            If V_Reload Then Me.OnResize(Nothing)

        End Set
    End Property

    ''' <summary>
    ''' Propriété Enabled
    ''' </summary>
    <DefaultValue(True)>
    Public Overloads Property Enabled As Boolean
        Get
            ' This hides UserControl.Enabled, so calls through a base-class reference reach the
            ' inherited property instead. The getter reports only the name field.
            Return Me.U_Entité.Enabled
        End Get
        Set(ByVal vValeur As Boolean)

            Me.U_Entité.Enabled = vValeur
            Me.U_Informatique.Enabled = vValeur
            Me.U_Couleur.Enabled = vValeur

        End Set
    End Property

    ''' <summary>
    ''' Propriété Enabled
    ''' </summary>
    <DefaultValue(True)>
    Public Property Enabled_Fichier As Boolean
        Get
            ' The getter reports only the name field.
            Return Me.U_Entité.Enabled_Entête
        End Get
        Set(ByVal vValeur As Boolean)

            Me.U_Entité.Enabled_Entête = vValeur
            Me.U_Informatique.Enabled_Entête = vValeur
            Me.U_Couleur.Enabled_Entête = vValeur

        End Set
    End Property

    ''' <summary>
    ''' Initialise le temps de l'aide
    ''' </summary>
    Public WriteOnly Property Active As Boolean
        Set(ByVal vActive As Boolean)
            U_Entité.Active = vActive
            U_Informatique.Active = vActive
            U_Couleur.Active = vActive
        End Set
    End Property

    ''' <summary>
    ''' Propriétés d'initialisation du contrôle
    ''' </summary>
    Default Public WriteOnly Property Initialisation(ByVal vEEquipe As EEquipe) As ClsClub
        Set(ByVal vValeur As ClsClub)

            ' Initialisation
            Me.AEquipe = vEEquipe

            ' Layout is suspended so the three children are updated in a single layout pass.
            ' vValeur must not be Nothing.
            Me.SuspendLayout()

            ' Initalisation de l'entité
            With Me.U_Entité

                ' Initalisation des propriétés
                .ValeurTitre = $"EQUIPE {Me.AEquipe.ToString}"
                ' AEquipe.ToString gives the enum name, for example "EQUIPE A".
                .ValeurTitreAlign = ContentAlignment.MiddleCenter

                ' Initialisation du texte
                .Texte_Initialisation = vValeur.AEntité
                .SetToolTip = $"Nom de l'équipe {Me.AEquipe.ToString}"

            End With

            ' Initalisation du numero info
            With Me.U_Informatique

                ' Initalisation des propriétés
                .ValeurTitre = $"Informatique : {ModTables.CGroupement}"
                .ValeurTitreAlign = ContentAlignment.MiddleCenter

                ' Initialisation du texte
                .Texte_Initialisation = vValeur.AInformatique
                .SetToolTip = $"Numéro d'informatique de l'équipe {Me.AEquipe.ToString}"

            End With

            ' Initalisation de la couleur
            With Me.U_Couleur

                ' Initalisation des propriétés
                .ValeurTitre = "Maillot"
                .ValeurTitreAlign = ContentAlignment.MiddleCenter

                ' Initialisation du texte
                .Nombre_Initialisation(Nothing, ModTables.CCouleursEquipe.Combos()) = vValeur.ACouleur
                .SetToolTip = $"Couleur des maillots de l'équipe {Me.AEquipe.ToString}"

            End With

            Me.ResumeLayout()

        End Set
    End Property

    ''' <summary>
    ''' Propriétés d'initialisation du contrôle
    ''' </summary>
    Public WriteOnly Property Set_Club As ClsClub
        Set(ByVal vValeur As ClsClub)

            ' Only the values change here. Titles, tooltips and the colour list set by the indexer
            ' are kept.
            With vValeur

                Me.U_Entité.Set_Texte = .AEntité
                Me.U_Informatique.Set_Texte = .AInformatique
                Me.U_Couleur.Set_Nombre = .ACouleur

            End With

        End Set
    End Property

    ''' <summary>
    ''' Propriétés de Get du contrôle
    ''' </summary>
    Public ReadOnly Property Get_Club As ClsClub
        Get
            ' Each read builds a new ClsClub from the current field values.
            Return New ClsClub((Me.U_Entité.Get_Texte()), (Me.U_Informatique.Get_Texte()), Me.U_Couleur.Get_Nombre())
        End Get
    End Property

#End Region ' Propriétés

#Region "Procédures Publiques"

    ''' <summary>
    ''' Retourne True si les contrôles sont vérifiés
    ''' </summary>
    Public Function Présent() As Boolean

        ' Déclaration
        Présent = True

        ' Appel de toutes les fonctions Get du Tableau de textes
        U_Entité.Présent(Présent)
        ' The result starts True and is passed by reference to each check in turn. The colour is
        ' not part of this check.
        U_Informatique.Présent(Présent)

    End Function

    ''' <summary>
    ''' Retourne True si les contrôles sont vérifiés
    ''' </summary>
    Public Sub Modifier(ByRef vModifier As Boolean)

        ' Appel de toutes les fonctions Get du Tableau de textes
        U_Entité.Modifier(vModifier)
        ' The caller's flag is passed through without being reset first.
        U_Informatique.Modifier(vModifier)
        U_Couleur.Modifier(vModifier)

    End Sub

    ''' <summary>
    ''' Retourne True si les contrôles sont vérifiés
    ''' </summary>
    Public Sub PrésentModifier(ByRef vPrésent As Boolean, ByRef vModifier As Boolean)

        ' Appel de toutes les fonctions Get du Tableau de textes
        U_Entité.PrésentModifier(vPrésent, vModifier)
        U_Informatique.PrésentModifier(vPrésent, vModifier)
        ' The colour contributes only to vModifier.
        U_Couleur.Modifier(vModifier)

    End Sub

#End Region ' Procédures Publiques

#Region "Procédures Privées"

    ''' <summary>
    ''' Lance l'événement FFEnTête pour ouvrir le menu contextuel de FFEnTête 
    ''' </summary>
    Private Sub U_MouseUpEnTête(vMouseButtons As Boolean) Handles U_Couleur.MouseUpEnTête, U_Entité.MouseUpEnTête, U_Informatique.MouseUpEnTête

        ' Appel du menu contextuel
        RaiseEvent MouseUpEnTête(vMouseButtons)

    End Sub

    ''' <summary>
    ''' Lancement de l'Evènement ChangeTexte
    ''' </summary>
    Private Sub U_Equipe_ChangeTexte() Handles U_Couleur.ChangeTexte, U_Entité.ChangeTexte, U_Informatique.ChangeTexte,
            U_Entité.MouseUp, U_Informatique.MouseUp

        ' Appel de l'Evèrnement BackFile de la feuille de saisie
        RaiseEvent ChangeTexte()

    End Sub

#End Region ' Procédures Privées

End Class
