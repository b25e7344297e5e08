''' <summary>
''' Grille d'affichage : une DataGridView remplie depuis une ClsListeRow. Les bandeaux ClsCache
''' couvrent les lignes d'en-tête, et les clics remontent les Tag des lignes et des cellules.
''' </summary>
Friend Class UEcran

    ''' <summary>
    ''' Peinture personnalisée d'une cellule ; e.Handled = True remplace la peinture par défaut.
    ''' </summary>
    Public Delegate Sub DelegatePaint(ByRef e As DataGridViewCellPaintingEventArgs, ByRef vPenGris As Pen)

    ''' <summary>
    ''' Hauteur d'une ligne d'en-tête ; l'en-tête fait CEntête × lignes + 1.
    ''' </summary>
    Private Const CEntête As Integer = 20

    Private AFormTaille As ClsFormTaille
    Private AColumns As ClsColumn() = {}
    Private ACaches As ClsCache() = {}
    Private AGrille As EGrille = EGrille.Normal
    Private ARowHeight As Integer = 19
    Private ATriEntête As Boolean
    Private ATri As ClsTriColumns
    Private ARows As Integer
    Private AHeaderRows As Integer
    ''' <summary>
    ''' Dernière liste affichée et ses paramètres, réutilisés par le tri sur l'en-tête.
    ''' </summary>
    Private AListe As ClsListeRow
    Private AIndex As Integer
    Private ANombre As Integer
    Private AAffichage As EAffichage
    ''' <summary>
    ''' Ligne sélectionnée (-1 : aucune) et première ligne affichée, demandées par Ecran_Affichage.
    ''' </summary>
    Private ASélection As Integer = -1
    Private ADéfilement As Integer = -1
    Private APaint As DelegatePaint
    Private ReadOnly APenGris As New Pen(SystemColors.ControlDark)
    Private AToolTip As New ToolTip() With {.IsBalloon = True}

    ''' <summary>
    ''' Clic sur une cellule sans Tag. vMouseButtons est vrai pour le bouton droit.
    ''' </summary>
    Public Event CellMouseUp(vMouseButtons As Boolean, vTagRow As Object)
    ''' <summary>
    ''' Clic sur une cellule qui porte un Tag (ClsCellule.ATagCell).
    ''' </summary>
    Public Event CellClick(vMouseButtons As Boolean, vTagRow As Object, vTagCell As Object)
    ''' <summary>
    ''' Même clic que CellClick, avec la position de la souris relative à la cellule.
    ''' </summary>
    Public Event CellClickLocation(vButtons As DataGridViewCellMouseEventArgs, vMouseButtons As Boolean, vTagRow As Object, vTagCell As Object)
    Public Event MouseUpEntête(vMouseButtons As Boolean, vColumn As Integer)

    Public Sub New()
        InitializeComponent()
        SPC_Buffered(V_Grille)
    End Sub

#Region "Initialisation"

    ''' <summary>
    ''' Colonnes, bandeaux d'en-tête, mode de sélection et hauteur des lignes. vSort = None interdit
    ''' le tri par clic sur l'en-tête. vToolTipCellule affiche le texte des cellules tronquées (faux
    ''' pour les grilles peintes à la main, dont le texte porte des marqueurs), vAlterné colore une
    ''' ligne sur deux. b7 n'est pas utilisé.
    ''' </summary>
    Public Sub Paramètres_Init(vFormTaille As ClsFormTaille, vColumns As ClsColumn(), vCaches As ClsCache(), vGrille As EGrille, vRowHeight As Integer,
                               Optional vSort As SortOrder = SortOrder.Ascending, Optional b7 As Boolean = False,
                               Optional vToolTipCellule As Boolean = True, Optional vAlterné As Boolean = False)
        AFormTaille = vFormTaille
        AColumns = vColumns
        ' Les bandeaux appartiennent à la grille : les anciens sont libérés.
        For Each vCache As ClsCache In ACaches
            If Array.IndexOf(vCaches, vCache) < 0 Then vCache.Dispose()
        Next
        ACaches = vCaches
        AGrille = vGrille
        ARowHeight = vRowHeight
        ATriEntête = vSort <> SortOrder.None
        AListe = Nothing

        With V_Grille
            If .Rows.Count > 0 Then .CurrentCell = .Rows(0).Cells(0)
            .Rows.Clear()
            .Columns.Clear()
            For Each vColumn As ClsColumn In vColumns
                .Columns.Add(New DataGridViewTextBoxColumn With {
                             .HeaderText = vColumn.ATitre,
                             .MinimumWidth = 2,
                             .Width = vColumn.AWidth,
                             .Resizable = DataGridViewTriState.False,
                             .SortMode = If(ATriEntête AndAlso vColumn.ATriColumn, DataGridViewColumnSortMode.Programmatic, DataGridViewColumnSortMode.NotSortable)})
            Next
            .RowTemplate.Height = vRowHeight
            .SelectionMode = If(vGrille = EGrille.Sélect OrElse vGrille = EGrille.MultiSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            .MultiSelect = vGrille = EGrille.MultiSelect
            .ReadOnly = vGrille <> EGrille.Saisie
            .ShowCellToolTips = vToolTipCellule
            ' En mode Normal, la sélection garde les couleurs de la cellule : elle reste invisible.
            Dim vNormal As Boolean = vGrille = EGrille.Normal
            With .DefaultCellStyle
                .SelectionBackColor = If(vNormal, .BackColor, SystemColors.Highlight)
                .SelectionForeColor = If(vNormal, .ForeColor, SystemColors.HighlightText)
            End With
            With .AlternatingRowsDefaultCellStyle
                .BackColor = If(vAlterné, Color.WhiteSmoke, Color.Empty)
                .SelectionBackColor = If(vAlterné AndAlso vNormal, Color.WhiteSmoke, Color.Empty)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Clés de tri, nombre de lignes visibles (qui fixe la hauteur du contrôle), barres de
    ''' défilement, lignes d'en-tête en plus de la première et visibilité de l'en-tête. p2, p6, p7
    ''' et b9 ne sont pas utilisés.
    ''' </summary>
    Public Sub Column_Init(vTri As ClsTriColumns, Optional p2 As Integer = -1, Optional vRows As Integer = 0,
                           Optional vScroll As ScrollBars = ScrollBars.None, Optional vHeaderRows As Integer = 0,
                           Optional p6 As Integer = -1, Optional p7 As Integer = -1,
                           Optional vEntête As Boolean = True, Optional b9 As Boolean = False)
        ATri = vTri
        ARows = vRows
        AHeaderRows = vHeaderRows
        With V_Grille
            .ScrollBars = vScroll
            .ColumnHeadersVisible = vEntête
            .ColumnHeadersHeight = CEntête * (vHeaderRows + 1) + 1
        End With
        SP_Glyphe()
        SP_Taille()
    End Sub

    ''' <summary>
    ''' Mode 1 : colonnes à leur largeur ClsColumn. Mode 2 : la moitié de la largeur gagnée par la
    ''' fenêtre (ClsFormTaille) est répartie sur les colonnes AResize. La taille du contrôle suit.
    ''' </summary>
    Public Sub Column_Ajuste(vMode As Integer)
        Dim vNombre As Integer = 0
        Dim vSupplément As Integer = 0
        Dim vPremier As Boolean = True
        For Each vColumn As ClsColumn In AColumns
            If vColumn.AResize Then vNombre += 1
        Next
        If vMode = 2 AndAlso vNombre > 0 Then
            vSupplément = (AFormTaille.AForm.ClientSize.Width - AFormTaille.AClientSize.Width) \ 2
        End If
        For vIndex As Integer = 0 To AColumns.Length - 1
            Dim vLargeur As Integer = AColumns(vIndex).AWidth
            If AColumns(vIndex).AResize AndAlso vNombre > 0 Then
                ' Le reste de la division va à la première colonne ajustable.
                vLargeur += vSupplément \ vNombre + If(vPremier, vSupplément Mod vNombre, 0)
                vPremier = False
            End If
            V_Grille.Columns(vIndex).Width = Math.Max(2, vLargeur)
        Next
        SP_Taille()
    End Sub

    ''' <summary>
    ''' Largeur d'une colonne, ou des colonnes vColumn à vColumnFin.
    ''' </summary>
    Public Function Column_Largueur(vColumn As Integer, Optional vColumnFin As Integer = -1) As Integer
        Dim vLargeur As Integer = 0
        For vIndex As Integer = vColumn To Math.Max(vColumn, vColumnFin)
            vLargeur += V_Grille.Columns(vIndex).Width
        Next
        Return vLargeur
    End Function

    Public Sub Paint_Cellule(vDelegate As DelegatePaint)
        APaint = vDelegate
    End Sub

#End Region

#Region "Propriétés"

    Public WriteOnly Property Column_HeaderColor(vColumn As Integer) As KnownColor
        Set(vColor As KnownColor)
            With V_Grille.Columns(vColumn).HeaderCell.Style
                .BackColor = Color.FromKnownColor(vColor)
                .ForeColor = CCouleurs.TexteColor(vColor)
            End With
            V_Grille.Invalidate()
        End Set
    End Property

    Public Sub Column_HeaderTexteColor(vColumn As Integer, vTexte As String, vColor As KnownColor)
        V_Grille.Columns(vColumn).HeaderText = vTexte
        Column_HeaderColor(vColumn) = vColor
    End Sub

    ''' <summary>
    ''' Par défaut le titre est en bas de l'en-tête, sous les bandeaux.
    ''' </summary>
    Public WriteOnly Property Column_HeaderAlignment(vColumns As Integer()) As DataGridViewContentAlignment
        Set(vAlignment As DataGridViewContentAlignment)
            For Each vColumn As Integer In vColumns
                V_Grille.Columns(vColumn).HeaderCell.Style.Alignment = vAlignment
            Next
            V_Grille.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Remplace les titres ; les colonnes au-delà du tableau n'ont plus de titre.
    ''' </summary>
    Public WriteOnly Property Column_HeaderText As String()
        Set(vTextes As String())
            For Each vColumn As DataGridViewColumn In V_Grille.Columns
                vColumn.HeaderText = If(vColumn.Index < vTextes.Length, vTextes(vColumn.Index), String.Empty)
            Next
            V_Grille.Invalidate()
        End Set
    End Property

    Public ReadOnly Property Row_Count As Integer
        Get
            Return V_Grille.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Change la hauteur des lignes ; Column_Ajuste redonne ensuite sa taille au contrôle.
    ''' </summary>
    Public WriteOnly Property Row_Height As Integer
        Set(vHeight As Integer)
            ARowHeight = vHeight
            V_Grille.RowTemplate.Height = vHeight
            For Each vLigne As DataGridViewRow In V_Grille.Rows
                vLigne.Height = vHeight
            Next
        End Set
    End Property

    ''' <summary>
    ''' ATagRow de la ligne sélectionnée, Nothing sans sélection. vP n'est pas utilisé.
    ''' </summary>
    Public Function Row_Sélection(Of T)(vP As Boolean) As T
        If V_Grille.SelectedRows.Count = 0 Then Return Nothing
        Return DirectCast(V_Grille.SelectedRows(0).Tag, T)
    End Function

    Public Function Row_SélectionPrésence(vP As Boolean) As Boolean
        Return V_Grille.SelectedRows.Count > 0
    End Function

    WriteOnly Property SetToolTip As String
        Set(vTexte As String)
            AToolTip.SetToolTip(V_Grille, vTexte)
        End Set
    End Property

    WriteOnly Property Active As Boolean
        Set(vActive As Boolean)
            AToolTip.Active = vActive
        End Set
    End Property

#End Region

#Region "Affichage"

    ''' <summary>
    ''' Trie la liste (lignes vIndex à vIndex + vNombre, 0 = jusqu'à la fin) selon les clés de
    ''' Column_Init, remplit la grille puis sélectionne ou défile selon vAffichage. Rend le nombre
    ''' de lignes.
    ''' </summary>
    Public Function Ecran_Affichage(vListe As ClsListeRow, Optional vIndex As Integer = 0, Optional vNombre As Integer = 0, Optional vAffichage As EAffichage = EAffichage.Début) As Integer
        AListe = vListe
        AIndex = vIndex
        ANombre = vNombre
        AAffichage = vAffichage
        If ATri IsNot Nothing AndAlso ATri.ASort <> SortOrder.None AndAlso vIndex < vListe.Count Then
            vListe.Sort(vIndex, If(vNombre = 0, vListe.Count - vIndex, vNombre), ATri)
        End If

        Dim vLignes As New List(Of DataGridViewRow)(vListe.Count)
        Dim vSélection As Integer = -1
        For Each vRow As ClsRow In vListe
            Dim vLigne As New DataGridViewRow
            vLigne.CreateCells(V_Grille)
            vLigne.Height = ARowHeight
            vLigne.Tag = vRow.ATagRow
            For vColonne As Integer = 0 To Math.Min(vRow.Count, vLigne.Cells.Count) - 1
                SP_Cellule(vLigne.Cells(vColonne), vRow(vColonne))
            Next
            ' La première ligne marquée, ou la dernière pour SélectionFin.
            If vRow.ASélecté AndAlso (vSélection < 0 OrElse vAffichage = EAffichage.SélectionFin) Then vSélection = vLignes.Count
            vLignes.Add(vLigne)
        Next

        With V_Grille
            ' Retour en haut avant de vider : sous Mono, Rows.Clear garde le défilement.
            If .Rows.Count > 0 Then .CurrentCell = .Rows(0).Cells(0)
            .Rows.Clear()
            .Rows.AddRange(vLignes.ToArray)
        End With
        Select Case vAffichage
            Case EAffichage.Début
                ASélection = -1
                ADéfilement = 0
            Case EAffichage.Fin
                ASélection = -1
                ADéfilement = vLignes.Count - 1
            Case Else
                ASélection = vSélection
                ADéfilement = vSélection
        End Select
        SP_Sélection()
        SP_Glyphe()
        Return V_Grille.Rows.Count
    End Function

    ''' <summary>
    ''' Transparent (ou 0) laisse la couleur de la grille ; un fond sans couleur de texte prend le
    ''' texte lisible de CCouleurs.
    ''' </summary>
    Private Sub SP_Cellule(vCell As DataGridViewCell, vCellule As ClsCellule)
        vCell.Value = vCellule.ATexte
        vCell.Tag = vCellule.ATagCell
        Dim vBack As Color = If(vCellule.ABackCouleur IsNot Nothing, vCellule.ABackCouleur.AColor, SP_Couleur(vCellule.ABackColor))
        Dim vFore As Color = SP_Couleur(vCellule.AForeColor)
        If vFore.IsEmpty AndAlso Not vBack.IsEmpty Then vFore = CCouleurs.TexteColor(vBack)
        If Not vBack.IsEmpty Then
            vCell.Style.BackColor = vBack
            If AGrille = EGrille.Normal Then vCell.Style.SelectionBackColor = vBack
        End If
        If Not vFore.IsEmpty Then
            vCell.Style.ForeColor = vFore
            If AGrille = EGrille.Normal Then vCell.Style.SelectionForeColor = vFore
        End If
        If vCellule.AAlignment <> DataGridViewContentAlignment.MiddleCenter Then vCell.Style.Alignment = vCellule.AAlignment
        If AGrille = EGrille.Saisie Then vCell.ReadOnly = vCellule.AReadOnly
    End Sub

    ''' <summary>
    ''' La grille prend d'elle-même une cellule courante (ajout de lignes, création du handle) :
    ''' la sélection et le défilement demandés sont rétablis.
    ''' </summary>
    Private Sub SP_Sélection()
        With V_Grille
            ' Une cellule courante fait défiler la grille jusqu'à sa ligne.
            If ADéfilement >= 0 AndAlso ADéfilement < .Rows.Count Then .CurrentCell = .Rows(ADéfilement).Cells(0)
            .CurrentCell = Nothing
            .ClearSelection()
            If ASélection >= 0 AndAlso ASélection < .Rows.Count Then .Rows(ASélection).Selected = True
        End With
    End Sub

    Private Shared Function SP_Couleur(vColor As KnownColor) As Color
        Return If(vColor = 0 OrElse vColor = KnownColor.Transparent, Color.Empty, Color.FromKnownColor(vColor))
    End Function

    ''' <summary>
    ''' Hauteur : en-tête + lignes visibles + bordure ; largeur : colonnes + bordure + barre verticale.
    ''' </summary>
    Private Sub SP_Taille()
        Dim vLargeur As Integer = Column_Largueur(0, V_Grille.Columns.Count - 1) + 3
        If (V_Grille.ScrollBars And ScrollBars.Vertical) <> 0 Then vLargeur += SystemInformation.VerticalScrollBarWidth
        Dim vHauteur As Integer = ARows * ARowHeight + 2 + If(V_Grille.ColumnHeadersVisible, V_Grille.ColumnHeadersHeight, 0)
        Me.Size = New Size(vLargeur, vHauteur)
    End Sub

    Private Sub SP_Glyphe()
        For Each vColumn As DataGridViewColumn In V_Grille.Columns
            If vColumn.SortMode <> DataGridViewColumnSortMode.NotSortable Then
                vColumn.HeaderCell.SortGlyphDirection = If(ATri IsNot Nothing AndAlso ATri(0) = vColumn.Index, ATri.ASort, SortOrder.None)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Un clic sur l'en-tête d'une colonne triable la met en tête des clés ; un second clic inverse
    ''' le sens.
    ''' </summary>
    Private Sub SP_Tri(vColumn As Integer)
        If Not ATriEntête OrElse Not AColumns(vColumn).ATriColumn OrElse ATri Is Nothing OrElse AListe Is Nothing Then Exit Sub
        If ATri(0) = vColumn Then
            ATri.ASort = If(ATri.ASort = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ATri(0) = vColumn
            ATri.ASort = SortOrder.Ascending
        End If
        Ecran_Affichage(AListe, AIndex, ANombre, AAffichage)
    End Sub

    ''' <summary>
    ''' Peint la cellule d'en-tête puis la partie des bandeaux qui la couvre. Un bandeau va des
    ''' colonnes AWidthDébut à AWidthFin et des lignes d'en-tête ATop à ATop + AHeigth - 1.
    ''' </summary>
    Private Sub SP_Entête(e As DataGridViewCellPaintingEventArgs)
        Dim vLignes As Integer = AHeaderRows + 1
        Dim vBounds As Rectangle = e.CellBounds
        Dim vTexteTop As Integer = vBounds.Top
        Dim vPeint As Boolean = False
        For Each vCache As ClsCache In ACaches
            If e.ColumnIndex < vCache.AWidthDébut OrElse e.ColumnIndex > vCache.AWidthFin Then Continue For
            If Not vPeint Then
                ' Fond et bordure seulement : le titre est écrit sous les bandeaux.
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
                vPeint = True
            End If
            Dim vLeft As Integer = vBounds.Left + vBounds.Width - Column_Largueur(vCache.AWidthDébut, e.ColumnIndex)
            Dim vTop As Integer = vBounds.Top + vBounds.Height * vCache.ATop \ vLignes
            Dim vBottom As Integer = vBounds.Top + vBounds.Height * (vCache.ATop + vCache.AHeigth) \ vLignes
            Dim vRectangle As New Rectangle(vLeft, vTop, Column_Largueur(vCache.AWidthDébut, vCache.AWidthFin), vBottom - vTop)
            vTexteTop = Math.Max(vTexteTop, vBottom)
            With e.Graphics
                Dim vEtat As System.Drawing.Drawing2D.GraphicsState = .Save()
                .SetClip(vBounds, System.Drawing.Drawing2D.CombineMode.Intersect)
                .FillRectangle(vCache.ABackColor, vRectangle)
                .DrawLine(APenGris, vRectangle.Left, vRectangle.Bottom - 1, vRectangle.Right - 1, vRectangle.Bottom - 1)
                .DrawLine(APenGris, vRectangle.Right - 1, vRectangle.Top, vRectangle.Right - 1, vRectangle.Bottom - 1)
                .DrawString(vCache.ATexte, e.CellStyle.Font, vCache.AForeColor, vRectangle, vCache.AFormat)
                .Restore(vEtat)
            End With
        Next
        If Not vPeint Then Exit Sub
        If vTexteTop < vBounds.Bottom - 2 Then
            TextRenderer.DrawText(e.Graphics, CStr(e.Value), e.CellStyle.Font, New Rectangle(vBounds.Left, vTexteTop, vBounds.Width, vBounds.Bottom - vTexteTop),
                                  e.CellStyle.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
        e.Handled = True
    End Sub

#End Region

#Region "Evènements"

    Private Sub V_Grille_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles V_Grille.CellPainting
        If e.RowIndex >= 0 Then
            If APaint IsNot Nothing Then APaint(e, APenGris)
        ElseIf e.ColumnIndex >= 0 Then
            SP_Entête(e)
        End If
    End Sub

    Private Sub V_Grille_HandleCreated(sender As Object, e As EventArgs) Handles V_Grille.HandleCreated, V_Grille.BindingContextChanged
        If V_Grille.IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf SP_Sélection))
    End Sub

    ''' <summary>
    ''' Les évènements partent après le traitement de la souris par la grille, car leurs
    ''' gestionnaires la remplissent de nouveau ou ouvrent des dialogues.
    ''' </summary>
    Private Sub V_Grille_MouseUp(sender As Object, e As MouseEventArgs) Handles V_Grille.MouseUp
        If e.Button <> MouseButtons.Left AndAlso e.Button <> MouseButtons.Right Then Exit Sub
        Dim vDroit As Boolean = e.Button = MouseButtons.Right
        Dim vTest As DataGridView.HitTestInfo = V_Grille.HitTest(e.X, e.Y)
        Dim vColumn As Integer = vTest.ColumnIndex
        Dim vRow As Integer = vTest.RowIndex
        Select Case vTest.Type
            Case DataGridViewHitTestType.ColumnHeader
                BeginInvoke(New MethodInvoker(Sub()
                                                  If Not vDroit Then SP_Tri(vColumn)
                                                  RaiseEvent MouseUpEntête(vDroit, vColumn)
                                              End Sub))
            Case DataGridViewHitTestType.Cell
                Dim vCell As DataGridViewCell = V_Grille.Rows(vRow).Cells(vColumn)
                Dim vTagRow As Object = V_Grille.Rows(vRow).Tag
                Dim vTagCell As Object = vCell.Tag
                If vTagCell Is Nothing Then
                    BeginInvoke(New MethodInvoker(Sub() RaiseEvent CellMouseUp(vDroit, vTagRow)))
                Else
                    Dim vBounds As Rectangle = V_Grille.GetCellDisplayRectangle(vColumn, vRow, False)
                    Dim vArgs As New DataGridViewCellMouseEventArgs(vColumn, vRow, e.X - vBounds.X, e.Y - vBounds.Y, e)
                    BeginInvoke(New MethodInvoker(Sub()
                                                      RaiseEvent CellClick(vDroit, vTagRow, vTagCell)
                                                      RaiseEvent CellClickLocation(vArgs, vDroit, vTagRow, vTagCell)
                                                  End Sub))
                End If
        End Select
    End Sub

#End Region

End Class
