' Starts and shuts down the desktop application, and holds the shared file helpers. Main reads the
' command-line flags and refuses a second running instance unless in test mode. It then fills the
' global character constants, the working folder, the settings file, the version strings and the
' window and background settings before showing the main form modally. SPP_Initialisation builds
' the shared tables once the form needs them. SPP_Terminate writes the settings back in the same
' keys that Main reads, then releases resources. The debug-log properties all funnel into
' SPP_Fichier_Ecriture, where an empty value deletes the file and any other value appends to it.
Imports BibliothèqueCommune4_6
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text
Imports BibliothèqueCommune4_6.ClassePoint
Imports BibliothèqueCommune4_6.ModEnumération
Imports BibliothèqueCommune4_6.ModFichier
Imports BibliothèqueCommune4_6.ModTable

Module ModProgramme

#Region "Démarrage"
    ''' <summary>
    ''' Entry point. Every failure during startup or while the main form runs lands in the Catch,
    ''' which writes a crash report in place of an unhandled-exception dialog.
    ''' </summary>
    <STAThread>
    Public Sub Main(vCmdArgs As String())
        Try
            CTest = False
            CManuel = False
            Dim sVersion As String

            ' Arguments
            For Each sArgument As String In vCmdArgs
                ' Arguments are matched after trimming and without regard to case, so " test "
                ' also turns on test mode.
                If String.Compare(sArgument.Trim, "Test", True) = 0 Then
                    CTest = True
                End If
                If String.Compare(sArgument.Trim, "Manuel", True) = 0 Then
                    CManuel = True
                End If
            Next

            ' Une seule instance
            If CTest OrElse Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length <= 1 Then
                ' The process-name count includes this process, so a value of 1 means no other
                ' copy is running; test mode skips this check.
                Application.EnableVisualStyles()

                ' Debugger
                Sortie_Debugger = True
                ' An empty value deletes Debugger.txt and Debugger.fem, so each run starts with
                ' fresh logs instead of appending to old ones.
                SPC_Debugger = String.Empty
                SPC_Debugger("fem") = String.Empty

                ' Caractères
                CDecimalSeparator = My.Application.Culture.NumberFormat.NumberDecimalSeparator
                ' This separator is also the one used in the default window bounds below, so it
                ' must be set before that default is built.
                SNULL = "¹"
                SLF = Convert.ToChar(10)
                SCR = Convert.ToChar(13)
                SCRLF = SCR & SLF
                SDouble = Encoding.Unicode.GetString(TDouble).ToCharArray

                ' Répertoire
                Répertoire_Path = Environment.CurrentDirectory
                ' A trailing backslash is ensured because later paths are built by plain
                ' concatenation.
                If Not Répertoire_Path.EndsWith("\") Then
                    Répertoire_Path &= "\"
                End If

                ' Ini
                CFichier_Ini = New ClsFichier(Répertoire_Path, My.Application.Info.AssemblyName, "par")

                ' Version
                With My.Application.Info.Version
                    sVersion = .ToString
                    CFVersion = .Major & "." & .Minor & "." & .Build
                    CCVersion = " (Version " & CFVersion & ")"
                End With
                ' The exe's last write time is appended to the full four-part version, so
                ' rebuilding with an unchanged version number still counts as a change.
                CLVersion = "(Version " & sVersion & SP_Date_Fichier(Répertoire_Path & My.Application.Info.AssemblyName & ".exe") & ")"
                ' True when the version stored at the last shutdown differs from the current one,
                ' including on first run when nothing is stored.
                CChangement = CFichier_Ini.Lecture_Ligne("PARAMETRES", "VERSION", String.Empty) <> CLVersion

                ' Taille de la fenêtre
                CFormBounds = New ClsFormBounds(CFichier_Ini.Lecture_Ligne("PARAMETRES", "BOUNDS", "160¹5¹" & CTaille_Feuille.Width & "¹" & CTaille_Feuille.Height))

                ' Fond
                CFond = CType(If(CFichier_Ini.Lecture_Ligne("PARAMETRES", "FOND", "1") <> "1", 0, 1), EFond)
                CKnBackButton = If(CFond = EFond.GrisFoncé, KnownColor.Gray, KnownColor.Control)
                CKnForeButton = If(CFond = EFond.GrisFoncé, KnownColor.Window, KnownColor.ControlText)

                ' Fenêtre principale
                Dim vPrincipale As New FPrincipale
                ' Blocks until the main form closes, so the form is disposed only after the whole
                ' session ends.
                vPrincipale.ShowDialog()
                vPrincipale.Dispose()
            Else
                Media.SystemSounds.Asterisk.Play()
            End If
        Catch ex As Exception
            ' Any earlier report is deleted first, so the file holds only the latest exception's
            ' message and stack trace.
            Dim sPlantage As String = SPP_Nom_Fichier(Environment.CurrentDirectory, "Plantage-" & My.Application.Info.AssemblyName & ".txt")
            If File.Exists(sPlantage) Then
                File.Delete(sPlantage)
            End If
            File.AppendAllText(sPlantage, ex.Message & SCRLF & SCRLF & ex.StackTrace, Encoding.UTF8)
            Media.SystemSounds.Beep.Play()
        End Try
    End Sub

    Public Sub SPP_Initialisation()
        Dim vFichierLicencié As ClsFichier
        ' Eight logo bitmaps from the resources, passed in this order to ClsLogos.
        Dim TLogos As Bitmap() = {My.Resources.I_Logo_JALMELIA, My.Resources.I_Logo_Crédit_Mutuel, My.Resources.I_Logo_Décathlon, My.Resources.I_Logo_FFBB_78, My.Resources.I_Logo_Esprit_Sportif_Partagé, My.Resources.I_Logo_Ministere, My.Resources.I_Logo_Conseil_Départemental, My.Resources.I_Logo_Minibasket}

        ' Répertoire des documents
        Dim sDocuments As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If Not Directory.Exists(sDocuments) Then
            sDocuments = Environment.CurrentDirectory
        End If
        ' The Marques folder goes under the user's documents, or under the current directory when
        ' no documents folder exists.
        Répertoire_Document = SPP_Nom_Fichier(sDocuments, "Marques")
        If Not Directory.Exists(Répertoire_Document) Then
            Directory.CreateDirectory(Répertoire_Document)
        End If

        ' Tables
        CFichierEnum = New ClsFichierEnum
        CLogos = New ClsLogos(TLogos)
        CCouleurs = New ClsCouleurListe
        CCouleursEquipe = New ClsCouleursEquipe
        CCouleursDébut = New KnownColor() {KnownColor.Transparent, KnownColor.DarkOrange, KnownColor.Gold, KnownColor.Yellow, KnownColor.Orange, KnownColor.OrangeRed, KnownColor.Chocolate}

        ' Cartouche
        ModTables.CCartouche = New ClsCartouche(CFichier_Ini.Lecture_Ligne("PARAMETRES", "CARTOUCHE", String.Empty))

        ' Licenciés
        vFichierLicencié = New ClsFichier(Répertoire_Document, "Licenciés", "csv")
        ' The fixed name Licenciés.csv is kept when its code is OK or Existe. Any other code falls
        ' back to the name in CRechercheLicencié.
        Select Case vFichierLicencié.ACodeF
            Case EFichierCode.OK, EFichierCode.Existe
            Case Else
                vFichierLicencié = New ClsFichier(Répertoire_Document, CRechercheLicencié, "csv")
        End Select
        ' The second slot is left empty here.
        CFichierLicencié = New ClsFichier() {vFichierLicencié, Nothing}

        ' Rencontres
        CFichierRencontre = New ClsFichier(Répertoire_Document, CRechercheRencontre, "csv")

        ' Conversion
        CConversion64 = New List(Of Char)("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz123456789&$£".ToCharArray)

        ' Fautes
        CFauteClasse = New String() {"Choisir", TFauteG1_1, TFauteG1_2, TFauteG1_3, TFauteG1_4, TFauteG1_5, TFauteG1_6, TFauteG2_1, TFauteG2_2, TFauteG2_3, TFauteG2_4, TFauteG2_5, TFauteG2_6}

        ' Règlements
        CRéglement = New String()()() {New String()() {New String() {U11Score6, U11Score8}, New String() {U11Point6, U11Point8}}, New String()() {New String() {U9Score6, U9Score8}, New String() {U9Point6, U9Point8}}}

        ' Sexes
        DSexes = New String() {String.Empty, SDouble(9) & " ", SDouble(8) & " "}

        CToolTip = False
    End Sub

#End Region

#Region "Debugger"
    Public WriteOnly Property SPC_Debugger As String
        Set(vValue As String)
            ' Example: with an empty index, "Debugger " is trimmed to "Debugger", giving
            ' Debugger.txt in the current directory.
            SPC_Debugger_Ecriture("Debugger", "txt", String.Empty) = vValue
        End Set
    End Property

    Public WriteOnly Property SPC_Debugger(vExtenxion As String) As String
        Set(vValue As String)
            SPC_Debugger_Ecriture("Debugger", vExtenxion, String.Empty) = vValue
        End Set
    End Property

    Public WriteOnly Property SPC_Debugger_Ecriture(vFichier As String, vExtenxion As String, vIndex As String) As String
        Set(vValue As String)
            SPP_Fichier_Ecriture(SPP_Nom_Fichier(Environment.CurrentDirectory, (vFichier & " " & vIndex).Trim & "." & vExtenxion)) = vValue
        End Set
    End Property

    Public WriteOnly Property SPP_Fichier_Ecriture(vPath As String) As String
        Set(vValue As String)
            ' Logging errors are swallowed so that a locked or missing file never stops the
            ' program.
            Try
                If String.IsNullOrEmpty(vValue) Then
                    If File.Exists(vPath) Then
                        File.Delete(vPath)
                    End If
                ElseIf Sortie_Debugger Then
                    File.AppendAllText(vPath, vValue, Encoding.UTF8)
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

#End Region

#Region "Traitements"
    Public Sub SPP_Terminate(vMe As Form)
        ' Paramètres
        With New ClsTable(4)
            .Add("[PARAMETRES]")

            ' Changement de version
            .Add("VERSION=" & CLVersion)

            ' Taille de la fenêtre
            .Add(CFormBounds.Sauvegarde())

            ' Fond
            .Add("FOND=" & If(CFond = EFond.GrisFoncé, "1", "0"))

            ' Cartouche
            .Add(ModTables.CCartouche.Sauvegardes())

            ' Ecriture
            CFichier_Ini.Ecriture_Fichier(.Join(SCRLF))
        End With

        ' Sauvegarde
        CFeuille.Sauvegarde_Fin()

        ' Fermeture
        SPP_Fermeture(vMe)
    End Sub

    Public Sub SPP_Fermeture(vMe As Form)
        ' Décharge des logos
        If CLogos IsNot Nothing Then CLogos.Dispose()

        ' Nettoyage mémoire
        If vMe IsNot Nothing Then GC.SuppressFinalize(vMe)
    End Sub

    Private Function SP_Date_Fichier(vFichier As String) As String
        Dim CInfo As FileInfo
        Try
            CInfo = New FileInfo(vFichier)
            If CInfo.Exists Then
                ' Opening and closing the file checks that it can be read; if it cannot, the
                ' IOException handler returns an empty date suffix.
                CInfo.OpenRead.Close()
                SP_Date_Fichier = " du " & CInfo.LastWriteTime.ToString(CDateLong)
            Else
                SP_Date_Fichier = String.Empty
            End If
        Catch ex As IOException
            SP_Date_Fichier = String.Empty
        Catch ex As Exception
            SP_Date_Fichier = String.Empty
        End Try
    End Function

    Public Function SPP_Nom_Fichier(vRépertoire As String, vFichier As String) As String
        ' Adds a backslash only when one is missing, so folders D and D\ with file x both give
        ' D\x.
        Return vRépertoire & If(vRépertoire.EndsWith("\"), String.Empty, "\") & vFichier
    End Function

#End Region

End Module
