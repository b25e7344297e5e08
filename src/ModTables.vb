Module ModTables

    Public CCouleurs As ClsCouleurListe 'Couleurs Conditionnelles
    Public Const CLF As Integer = 10 'saut de ligne
    Public Const CCR As Integer = 13 'retour début ligne
    ''' <summary>
    ''' A field must not contain the separator used to split it.
    ''' </summary>
    Public Const SEP0 As String = "¤" 'Séparateur Niveau 0
    Public Const SEP1 As String = "¹" 'Séparateur Écran Niveau 1
    Public Const CSéparSynthèse As String = SEP1
    Public Const SEP2 As String = "²" 'Séparateur Écran Niveau 2
    Public Const SEP3 As String = "³" 'Séparateur Fichier Niveau 3
    Public Const SEP4 As String = "|" 'Séparateur Fichier Niveau 4
    Public Const SEP5 As String = "¦" 'Séparateur Nom Prénom Date 
    Public Const SEP6 As String = "~" 'Séparateur Fichier Niveau 4

    Public Const KnControlTexte As KnownColor = KnownColor.ControlText
    Public Const KnTransparent As KnownColor = KnownColor.Transparent
    Public Const KnWindowTexte As KnownColor = KnownColor.WindowText
    Public Const KnModifié As KnownColor = KnownColor.Lavender
    Public Const KnControl As KnownColor = KnownColor.Control
    Public Const KnAttente As KnownColor = KnownColor.Wheat
    Public Const KnTexte As KnownColor = KnownColor.Window
    Public Const KnBlanc As KnownColor = KnownColor.White
    Public Const KnNoir As KnownColor = KnownColor.Black
    Public Const KnInfo As KnownColor = KnownColor.Info

    Public CFauteClasse As String()
    Public CRéglement As String()()()

    Public CFormBounds As ClsFormBounds
    Public CCouleursEquipe As ClsCouleursEquipe
    Public CDateManuel As New Date(2023, 9, 9, 14, 52, 12)

    '---- Version de l'application ----
    Public CFVersion As String
    Public CLVersion As String
    Public CCVersion As String

    '------------------ Fichiers ------------------------------
    Public CFichier_Ini As ClsFichier                   'fichier de code ini
    Public CFichierLicencié() As ClsFichier             'fichier licencié
    Public CFichierRencontre As ClsFichier              'fichier de rencontres.csv
    Public CFichierEnum As ClsFichierEnum               'fichier des l'enum

    Public Const CLicenciéSans As Integer = 101  'licencié sans
    Public Const CLicenciéVide As Integer = 102  'licencié vide

    'vrai si le système a été changé d'heure
    Public CChangement As Boolean

    '------------------ Logos ------------------------------
    Public CFond As ModEnumération.EFond        'couleur de fond du programme
    Public CLogos As ClsLogos

    '------------------ Test ------------------------------
    Public CTest As Boolean             'mode test

    '------------------ Manuel ------------------------------
    Public CManuel As Boolean           'mode manuel concerne la feuille
    Public CToolTip As Boolean          'affichage des Tooltip
    Public Sortie_Debugger As Boolean

    '------------------ Couleur du bouton de fond ------------------------------
    Public CKnBackButton As KnownColor
    Public CKnForeButton As KnownColor

    Public CForm As Stack(Of ClsFormTaille)

    'Ini
    Public Const CTempsPériode_U9 As Integer = 1800
    Public Const CTempsPériode_U11 As Integer = 2400

    'Descriptif Feuille
    Public CFeuille As ClsFeuille
    Public CCartouche As ClsCartouche
    Public Const CGridRow As Integer = 2    '2 dans un tableau Grid
    Public Const CGridRowLig As Integer = 19 'Nombre de joueur
    Public Const CGridCol As Integer = 3    '3 dans un tableau grid
    Public Const CGridColHead As Integer = 21 'Nombre de colonne tableau joueur
    Public Const CGridScrool As Integer = 17
    ''' <summary>
    ''' These are not initialised here and must be set before the encoding helpers run; SCRLF also
    ''' drives their padding and line breaks.
    ''' </summary>
    Public SCR As Char          'retour au début de ligne
    Public SLF As Char          'saut de ligne
    Public SNULL As String      'Null
    Public SCRLF As String      'Saut de ligne
    Public SDouble As Char()

    '-------------------- Répertoires ---------------------------
    Public Répertoire_Path As String
    Public Répertoire_Document As String

    '-----------------  Polices ---------------------------
    Public CArial As String = "Arial"
    Public CFontArial As Font = New Font(CArial, 9.75)
    ''' <summary>
    ''' Built on GenericTypographic, so drawn text gets no extra padding. All three centre
    ''' vertically and cut at a character when the text is too wide; they differ only in horizontal
    ''' alignment.
    ''' </summary>
    Public CFormatGauche As New StringFormat(StringFormat.GenericTypographic) With {
        .LineAlignment = StringAlignment.Center,
        .Trimming = StringTrimming.Character,
        .Alignment = StringAlignment.Near
    }
    Public CFormatCenter As New StringFormat(StringFormat.GenericTypographic) With {
        .LineAlignment = StringAlignment.Center,
        .Trimming = StringTrimming.Character,
        .Alignment = StringAlignment.Center
    }
    Public CFormatDroite As New StringFormat(StringFormat.GenericTypographic) With {
        .LineAlignment = StringAlignment.Center,
        .Trimming = StringTrimming.Character,
        .Alignment = StringAlignment.Far
    }
    Public CEuro As String = "€"
    Public CFranc As String = "Frs"
    Public TDouble() As Byte = {96, 36, 97, 36, 98, 36, 99, 36, 100, 36, 101, 36, 102, 36, 103, 36, 64, 38, 66, 38}

    Public CAjouter As String = " [ --- ] "

    '------------------ Format Date Milieu ---------------------------
    Public CDateFichier As String = "dd-MM-yy"            'Utilisé pour le nom des fichiers
    Public CDateFichierLong As String = "yyyy-MM-dd"      'Utilisé pour le nom des fichiers
    Public CDateHeure As String = "HH:mm"             'Affichage Heure
    ''' <summary>
    ''' In .NET custom formats "/" is the culture's date separator, so these show the current
    ''' culture's separator.
    ''' </summary>
    Public CDateCourt As String = "dd/MM/yy"          'utilisé pour la date Court
    Public CDateLong As String = "dd/MM/yyyy"         'utilisé pour la date normal
    Public CDateJour As String = "ddd dd/MM/yyyy"     'utilisé pour la date avec le jour
    Public CDateJourLong As String = "dddd d MMMM yyyy"
    Public CDateLongHeure As String = "dd/MM/yyyy HH:mm"  'utilisé pour la date longue (avec l'heure)
    Public CDateJourHeure As String = "dddd dd/MM/yyyy HH:mm:ss"  'utilisé pour la date dernière connexion

    'flèches
    Public WM_ESPACE As IntPtr = &H390001      'Espace &H39
    Public WM_SUBSTRACT As IntPtr = &H4A0001   'Soustract &H4A
    Public WM_ADD As IntPtr = &H4E0001         'Add &H4E
    Public WM_KEYUP As IntPtr = &H1480001      'Flèches 1 &H148
    Public WM_KEYLEFT As IntPtr = &H14B0001    'Flèches 2 &H14B
    Public WM_KEYRIGHT As IntPtr = &H14D0001   'Flèches 3 &H14D
    Public WM_KEYDOWN As IntPtr = &H1500001    'Flèches 4 &H150

    '-----------------  Type de feuille ---------------------------
    Public CSignatureSize As New Size(256, 98)

    'Groupement
    Public CGroupement As String = "IDF0078"

    Public CTitreComité As String = "Association Sportive Exemple"
    ''' <summary>
    ''' SEP1 splits the letterhead into its printed lines, so the parts must not contain it.
    ''' </summary>
    Public CAdresseComité As String = "10 Avenue Exemple - 00000 Villexemple" &
                                      SEP1 & "Tél. : +33 (0) _ __ __ __ __ // E-mail : contact@association.example" &
                                      SEP1 & "N° SIRET 000 000 000 00000 Code NACE 9312Z"

    Public CU11 As String = "U11"
    Public CU10 As String = "U10"
    Public CU09 As String = "U9"
    Public CU08 As String = "U8"
    Public CU07 As String = "U7"

    'Icône App
    Public CIcon As Icon = My.Resources.I_Icon

    Public CStyle() As String = {"Score", "Point"}
    Public CNbJoueur() As Integer = {8, 8, 7}

    Public CCouleursDébut As KnownColor()

    Public CTaille_Feuille As Size = New Size(1216, 694)

    '----- Séparateur décimal ---------------------------
    Public CDecimalSeparator As String = ","
    ''' <summary>
    ''' FileDialog filter used with String.Format and the extension as {0}. "|" separates each
    ''' description from its pattern, e.g. "csv" gives "csv files (*.csv)|*.csv" followed by an
    ''' all-files entry.
    ''' </summary>
    Public CFiles As String = "{0} files (*.{0})|*.{0}|All files (*.*)|*.*"

    '-------------------- Conversion BinaryString ---------------------------
    Public CConversion64 As List(Of Char)

    Public DSexes() As String

    'Nom Fichier
    Public CRechercheLicencié As String = "rechercherLicence"
    Public CRechercheRencontre As String = "rechercherRencontre"
    Public CSauvegarde As String = "Sauvegarde"

End Module
