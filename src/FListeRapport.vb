''' <summary>
''' Shows a list of fouls, each paired with its licensee, in a modal window, and requires a reason
''' for each one before it can be validated. ShowDialog stores the list and opens the form through
''' ClsFormTaille. On load, one UFaute control is built per pair, the anomaly menu and tooltips are
''' set up, and the controls are stacked in P_Labels. A custom vertical scroll bar and the mouse
''' wheel move that stack. Whenever a UFaute raises ChangeTexte, the scroll range is rebuilt and the
''' validate button's state is checked again.
''' </summary>
Friend Class FListeRapport

#Region "Déclaration"

    Private AToolTip As ToolTip
    Private AListeFautes As List(Of Tuple(Of ClsLicencié, ClsFaute))
    Private AListeMotifs As List(Of UFaute)
    Private AWidth As Integer
    Private ADimension As ClsFormTaille
#End Region

#Region "Initialisation"

#Region "Chargement"
    ''' <summary>
    ''' Affichage de la fenêtre
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Function ShowDialog(ByVal vFautes As List(Of Tuple(Of ClsLicencié, ClsFaute))) As DialogResult
        ' The list must be stored before ADimension.ShowDialog runs, because Me_Load reads
        ' AListeFautes while the form is being shown.
        ADimension = New ClsFormTaille(Me)
        AListeFautes = vFautes
        Return ADimension.ShowDialog(Me, V_Fond, B_Valider, B_Quitter, ModBounds.EFormatSize.Normal, Nothing)
    End Function

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim vKvp As Tuple(Of ClsLicencié, ClsFaute)
        Dim vMotif As UFaute

        'Définition du Width défaut
        AWidth = P_Labels.ClientSize.Width - V_ScrollBar.Width - 20 - 3
        AListeMotifs = New List(Of UFaute)(AListeFautes.Count)

        'Remplissage de la fenêtre
        With P_Labels
            For Each vKvp In AListeFautes
                ' The location is only a placeholder, since SP_ScrollWheel later sets Top for
                ' every control.
                vMotif = New UFaute With
                    {
                        .Location = New Point(10, 10)
                    }
                vMotif.Initialisation(AWidth, vKvp)
                AListeMotifs.Add(vMotif)
                ' A text change can alter a control's height, so the handler rebuilds scrolling
                ' and rechecks validation.
                AddHandler vMotif.ChangeTexte, AddressOf SP_ChangeTexte
                .Controls.Add(vMotif)
            Next
        End With

        'Initialisation des contrôles
        With U_Commande
            .Initialisation(CToolTip, EFond.Sans)
            .Enabled_Feuille = False
            .Enabled_Règlement = False
        End With

        With U_Anomalies
            .Tag_Enum = GetType(EAnomalie)
            SP_Affichage_Anomalies()
            ' The Forfait entry stays disabled while this window is open.
            .Enabled(EAnomalie.Forfait) = False
        End With

        'Info bulles
        SP_ToolTip()
        SP_Active()
        ADimension.SetFlag()

        'Réinitialisation du Width
        AWidth = P_Labels.ClientSize.Width - V_ScrollBar.Width - 20 - 3
        For Each vMotif In AListeMotifs
            vMotif.Affichage(AWidth)
        Next
        SP_ScrollBar()
        SP_Positionnement()
    End Sub
#End Region

#End Region

#Region "Evènement Commandes"
    ''' <summary>
    ''' Gestion des bulles actions
    ''' </summary>
    ''' <param name="vChecked"></param>
    Private Sub U_Commande_BullesCheck(ByVal vChecked As Boolean) Handles U_Commande.BullesCheck
        CToolTip = vChecked
        SP_Active()
    End Sub
#End Region

#Region "Evènements Contrôles"
    Private Sub V_ScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles V_ScrollBar.Scroll
        SP_ScrollWheel(e.NewValue)
    End Sub

    Private Sub P_Grille_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P_Labels.MouseWheel
        With V_ScrollBar
            ' Each wheel notch moves by SmallChange. Wheel down scrolls forward. The value is
            ' clamped to the reachable range, which ends at Maximum - SmallChange + 1, the same as
            ' the overflow set in SP_ScrollBar.
            .Value = Math.Min(Math.Max(.Value + If(e.Delta < 0, .SmallChange, -.SmallChange), .Minimum), .Maximum - .SmallChange + 1)
            If .Enabled Then SP_ScrollWheel(.Value)
        End With
    End Sub

    Private Sub U_Anomalies_MouseUp(ByVal vMouseButtons As Boolean, ByVal vTagRow As Object) Handles U_Anomalies.MouseUp
        Dim vFeuille As ClsFeuille = CFeuille
        Dim vAnomalie As EAnomalie = vTagRow

        ' Forfait has its own entry form. Every other anomaly goes to the generic form with its
        ' kind. The menu is then refreshed to show the new state.
        If vAnomalie = EAnomalie.Forfait Then
            With New FSaisieForfait
                .ShowDialog(vFeuille)
                .Dispose()
            End With
        Else
            With New FSaisieAnomalie
                .ShowDialog(vFeuille, vAnomalie)
                .Dispose()
            End With
        End If
        SP_Affichage_Anomalies()
    End Sub
#End Region

#Region "Sub Programme Menu Anomalies"

    ''' <summary>
    ''' Afficher les Anomalies en cours sur le menu Anomalies
    ''' </summary>
    Private Sub SP_Affichage_Anomalies()
        Dim vFeuille As ClsFeuille = CFeuille
        Dim vAnomalie As EAnomalie = EAnomalie.Réserves
        Dim vSansAnomalie As Boolean

        ' Walks the enum from Réserves upward until the value passes 3. Forfait counts as present
        ' when its reason is not Sans. The others count as present when their text is non-empty. A
        ' present anomaly gets green and an "en cours" line.
        Do
            vSansAnomalie = If(vAnomalie <> EAnomalie.Forfait, String.IsNullOrEmpty(vFeuille.AAnomalie(vAnomalie)), vFeuille.AForfaitMotif = EForfait.Sans)
            U_Anomalies.Texte_BackColor(vAnomalie, vAnomalie.ToString & If(vSansAnomalie, String.Empty, SCRLF & " en cours"), If(vSansAnomalie, CKnBackButton, KnownColor.LightGreen))
            vAnomalie += 1
        Loop Until vAnomalie > 3
    End Sub
#End Region

#Region "Sub Programme Scroll"
    Private Sub SP_ChangeTexte()
        SP_ScrollBar()
        SP_Positionnement()
    End Sub

    ''' <summary>
    ''' Caractéristique de la barre de Scroll
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SP_ScrollBar()
        Dim vNumérique As Integer

        With V_ScrollBar
            ' Overflow is the stack's bottom at offset 0, plus a 10-pixel margin, minus the
            ' visible height. For example, a bottom of 500 and a height of 400 give 110.
            vNumérique = SP_ScrollWheel(0) + 10 - P_Labels.ClientSize.Height
            If vNumérique > 0 Then
                .Value = 0
                .LargeChange = vNumérique
                .SmallChange = vNumérique
                ' With LargeChange set to n and Maximum set to 2n-1, the highest value reachable
                ' is n. The stack can therefore scroll by exactly the overflow, and one step
                ' covers all of it.
                .Maximum = vNumérique * 2 - 1
                .Enabled = True
            Else
                .Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Défilement des lignes de la liste avec la barre de scroll et/ou la roulette
    ''' </summary>
    ''' <param name="vDéplacement"></param>
    ''' <remarks></remarks>
    Private Function SP_ScrollWheel(ByVal vDéplacement As Integer) As Integer
        Dim vY As Integer
        'Mode Verticale
        For Each vUFaute As UFaute In AListeMotifs
            ' Only the first control is offset by the scroll amount. Each later one sits 10 pixels
            ' below the previous bottom. The return value is the last bottom, or 0 for an empty
            ' list.
            vUFaute.Top = If(vUFaute Is AListeMotifs(0), -vDéplacement, vY) + 10
            vY = vUFaute.Bottom
        Next
        Return vY
    End Function
#End Region

#Region "Sub Programme Positionnement"
    Private Sub SP_Positionnement()
        ' The flag starts True and goes to each UFaute in turn. Whatever it holds after the last
        ' one enables or disables B_Valider.
        Dim vAutorisation As Boolean = True

        'Vérification si tous les motifs on bien étés saisies avant de pouvoir valider
        For Each vUFaute As UFaute In AListeMotifs
            vUFaute.Présent(vAutorisation)
        Next
        B_Valider.Enabled = vAutorisation
    End Sub
#End Region

#Region "Sub Programme de l'aide Info Bulles"
    Private Sub SP_ToolTip()
        AToolTip = New ToolTip
        With AToolTip
            .IsBalloon = True
            .SetToolTip(B_Valider, "Validation des motifs")
            .SetToolTip(B_Quitter, "Retour rencontre")
        End With
    End Sub

    ''' <summary>
    ''' Active ou non les info bulles
    ''' </summary>
    Private Sub SP_Active()
        ' The shared CToolTip setting drives both this form's tooltips and the command bar's
        ' toggle.
        Dim vActive As Boolean = CToolTip

        AToolTip.Active = vActive
        U_Commande.Active_Bulles = vActive
    End Sub
#End Region

End Class
