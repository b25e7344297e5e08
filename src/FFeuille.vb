''' <summary>
''' Form that previews a match score sheet page by page and sends it to a printer or to a preview.
''' ShowDialog must run first: it stores the sheet, the request origin and the format, builds the
''' ClsFeuilleMarque, and only then shows the form, so Load can get the ClsImprimeCahier from it
''' through Imprimer. Preview images, the document title and the file name all come from that
''' AImprime object. AImprime is rebuilt whenever the format changes. The builder is disposed once
''' the dialog closes.
''' </summary>
Friend Class FFeuille
    '
    Private AToolTip As ToolTip                 'ToolTip activée
    Private AFeuille As ClsFeuille              'Valeurs d'entrée
    Private AOrigine As EOrigine                'Origine de la demande
    Private AFormat As ClsFormat                'Format de la feuille
    Private AImprime As ClsImprimeCahier        'Classe d'impression
    Private AFeuilleMarque As ClsFeuilleMarque  'Classe pour fabriquer la feuille
    Private ADimension As ClsFormTaille         'Pour dimensionner le formulaire
    '
    Public Overloads Function ShowDialog(ByVal vFeuille As ClsFeuille, ByVal vOrigine As EOrigine, ByVal vFormat As ClsFormat) As DialogResult
        '
        ' Dimension de la fenètre
        ADimension = New ClsFormTaille(Me)
        '
        ' lecture des données locale
        AFeuille = vFeuille
        AOrigine = vOrigine
        AFormat = vFormat
        '
        ' Feuille de marque
        AFeuilleMarque = New ClsFeuilleMarque(AFeuille)
        '
        ' Affichge
        Dim vRésultat As DialogResult = ADimension.ShowDialog(Me, V_Fond, B_Imprime, Nothing, EFormatSize.Normal, Nothing)
        ' The builder is disposed as soon as the modal dialog returns, so AImprime and
        ' AFeuilleMarque must not be used after ShowDialog ends.
        AFeuilleMarque.Dispose()
        '
        ShowDialog = vRésultat
    End Function
    '
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '
        'Correctif : permet d'Afficher le bouton uniquement pour les écrans 2
        U_ImageCheck.Visible = CTest
        '
        'Formats
        With U_Formats
            ' AFormat is read here, so the form must be opened through this ShowDialog overload;
            ' otherwise AFormat, AFeuilleMarque and AImprime are Nothing when Load runs.
            .Set_Format = AFormat
            ' The first format entry is shown only when the current format is not AVierge and
            ' CTest is off.
            .Visible_format(0) = Not AFormat.AVierge AndAlso Not CTest
        End With
        '
        ' Feuille de marque
        AImprime = AFeuilleMarque.Imprimer
        '
        With Me
            .Text = CTitreComité & " : " & AImprime.ADocument.DocumentName
        End With
        '
        ' Nom du document
        With U_Nom
            .Texte_Initialisation = AImprime.ADocument.DocumentName
        End With
        '
        ' Statut messages d'erreurs
        With U_Erreur
            .Texte_Initialisation = String.Empty
            .Visible = False
        End With
        '
        ' Commande original
        With U_Commande
            Call .Initialisation(CToolTip, EFond.Sans)
            .Enabled_Feuille = False
            .Enabled_Règlement = False
        End With
        '
        B_Rencontre.Enabled = AOrigine = EOrigine.Rencontre
        ' Only the navigation button that matches the request origin is enabled, and B_Feuille
        ' stays disabled.
        B_Principale.Enabled = AOrigine = EOrigine.Principale
        B_Feuille.Enabled = False
        '
        Dim vLCombos As ClsCombos = Nothing
        Dim vName As String = String.Empty
        ' ListeCombos fills vLCombos and vName through its ByRef arguments; vName becomes the
        ' initial printer choice. The Boolean result turns on both printing and preview.
        Dim VValue As Boolean = AImprime.ListeCombos(vLCombos, vName)
        U_Imprimante.Texte_Initialisation(ADimension, vLCombos, 2) = vName
        '
        B_Imprime.Enabled = VValue
        U_ImageCheck.Preview_Enabled = VValue
        '
        'Affichage de la feuille
        Call SP_Affichage()
        '
        'affichage des zones
        Call SP_Positionnement()
        '
        ' Préparation de toutes les info-bulles
        Call SP_ToolTip()
        '
        ' Active
        Call SP_Active()
        '
        Call ADimension.SetFlag()
    End Sub
    ''' <summary>
    ''' The choice is stored in the shared CToolTip flag, then reapplied to every control by
    ''' SP_Active.
    ''' </summary>
    Private Sub U_Commande_BullesCheck(ByVal vChecked As Boolean) Handles U_Commande.BullesCheck
        '
        CToolTip = vChecked
        Call SP_Active()
    End Sub
    Private Sub U_ImageCheck_Change(ByVal vType As Boolean) Handles U_ImageCheck.Change
        '
        U_Erreur.Visible = False
        '
        If vType Then
            Call SP_Affichage()
        Else
            ' The Aperçu button passes an empty printer name (preview), unlike B_Imprime, which
            ' passes the printer chosen in the list.
            Call SP_Imprime(String.Empty)
        End If
    End Sub
    Private Sub U_Formats_ChangeTexte() Handles U_Formats.ChangeTexte
        '
        U_Erreur.Visible = False
        '
        AFormat = U_Formats.Get_Format
        ' The new format is written into the sheet before Imprimer is called again, so the title,
        ' file name and preview below are taken from the rebuilt document.
        AFeuille.AFormat = AFormat
        AImprime = AFeuilleMarque.Imprimer
        '
        Me.Text = CTitreComité & " : " & AImprime.ADocument.DocumentName
        U_Nom.Set_Texte = AImprime.ADocument.DocumentName
        '
        Call SP_Affichage()
    End Sub
    Private Sub U_Imprimante_ChangeTexte() Handles U_Imprimante.ChangeTexte
        '
        U_Erreur.Visible = False
        ' Re-reads the chosen printer, then reapplies both the PDF colour and the printer name to
        ' the document.
        Call SP_Positionnement()
    End Sub
    Private Sub B_Imprime_Click(sender As Object, e As EventArgs) Handles B_Imprime.Click
        '
        U_Erreur.Visible = False
        Call SP_Imprime(U_Imprimante.Get_Texte(2))
    End Sub
    '
    'Procedures privees
    Private Sub SP_Affichage()
        '
        ' Affichage
        Dim vImageListe As List(Of Bitmap)
        ' Renders pages 1 through the page count as bitmaps, using the grid and background options
        ' chosen in U_ImageCheck.
        vImageListe = AImprime.BitMap(1, AImprime.APages.Count, U_ImageCheck.Grille, U_ImageCheck.Fond)
        '
        With U_Image
            Call .Clear()
            .Affichage(AImprime.APages.Count, U_ImageCheck.Zoom, AImprime.ADéfinitions.ASizePage) = vImageListe
        End With
    End Sub
    Private Sub SP_Positionnement()
        '
        ' Lecture du nom de l'imprimante
        Dim vImprimante As String = U_Imprimante.Get_Texte(2)
        '
        ' Couleur du nom PDF
        U_Nom.BackColor = If(vImprimante.ToUpper.Contains("PDF"), KnownColor.Wheat, KnownColor.Window)
        '
        ' Assigne l'imprimante
        If Not String.IsNullOrEmpty(vImprimante) Then
            AImprime.ADocument.PrinterSettings.PrinterName = vImprimante
        End If
    End Sub
    Private Sub SP_Imprime(ByVal vName As String)
        '
        ' Nom du document
        If U_Nom.Présent Then
            AImprime.ADocument.DocumentName = U_Nom.Get_Texte
        End If
        '
        Me.Enabled = False
        '
        'Lancement impression
        Dim vErreur As Boolean
        Dim vMsg As String
        ' vName is empty for a preview and holds a printer name for a real print. The result code
        ' drives the outcome: 0 sets DialogResult to OK, which closes this modal form. 2 and 3
        ' show a message. 1 and any other value keep the form open with no message.
        Dim vValeur As Integer = AImprime.Imprimer(Me, vName, Printing.Duplex.Vertical, 1, {0, AImprime.APages.Count})
        Select Case vValeur
            Case 0
                Me.DialogResult = DialogResult.OK
                vErreur = False
                vMsg = String.Empty
                '
            Case 1
                ' rien à faire
                vErreur = False
                vMsg = String.Empty
                '
            Case 2
                vErreur = True
                vMsg = "L'impression" & SCRLF & "a été supprimé"
                '
            Case 3
                vErreur = True
                vMsg = "L'impression" & SCRLF & "a été annulé"
                '
            Case Else
                vErreur = False
                vMsg = String.Empty
                '
        End Select
        '
        With U_Erreur
            .Visible = vErreur
            .Set_Texte = vMsg
            If vErreur Then
                ' The colour is set only in the error case, because the panel is hidden otherwise.
                .BackColor = System.Drawing.KnownColor.Crimson
            End If
        End With
        '
        Me.Enabled = True
    End Sub
    Private Sub SP_ToolTip()
        '
        AToolTip = New ToolTip
        With AToolTip
            .IsBalloon = True
            .SetToolTip(U_Erreur, "Anomalie de l'impression")
            .SetToolTip(B_Feuille, "Visualisation de la feuille de marque")
            .SetToolTip(B_Imprime, "Imprimer la feuille")
            .SetToolTip(B_Rencontre, "Lancer ou reprendre la rencontre")
            .SetToolTip(B_Principale, "Paramètres d'avant match")
        End With
        '
        U_Nom.SetToolTip = "Nom du fichier PDF"
        U_Imprimante.SetToolTip = "Choix de l'imprimante"
        '
        U_Erreur.SetToolTip = "Anomalie sur l'impression"
    End Sub
    Private Sub SP_Active()
        '
        Dim vToolTip As Boolean = CToolTip
        ' AToolTip is created in SP_ToolTip during Load, so SP_Active may only run after that
        ' call, as Load and the BullesCheck handler do.
        AToolTip.Active = vToolTip
        U_Commande.Active_Bulles = vToolTip
        U_Formats.Active = vToolTip
        U_Nom.Active = vToolTip
        U_Imprimante.Active = vToolTip
        U_Erreur.Active = vToolTip
    End Sub
End Class
