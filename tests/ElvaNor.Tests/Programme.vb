''' <summary>
''' Starts the program once, as its exe does (ModProgramme.Main with the word Test), on an STA
''' thread of its own in a working folder of its own, and hands the tests its windows. All tests
''' share that one running program, so each leaves it with no dialog open.
''' </summary>
Friend Module Programme
    Public ReadOnly Dossier As String = Path.Combine(Path.GetTempPath, "ElvaNor.Tests." & Process.GetCurrentProcess.Id)
    Private AThread As Thread

    ''' <summary>The main window, once its background start-up has finished.</summary>
    Public Function Principale() As FPrincipale
        If AThread Is Nothing Then
            If Directory.Exists(Dossier) Then Directory.Delete(Dossier, True)
            Directory.CreateDirectory(Dossier)
            Environment.CurrentDirectory = Dossier
            AThread = New Thread(Sub() ModProgramme.Main(New String() {"Test"}))
            AThread.SetApartmentState(ApartmentState.STA)
            AThread.IsBackground = True
            AThread.Start()
            AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf Fin
        End If
        Dim vPrincipale As FPrincipale = Fenêtre(Of FPrincipale)()
        Attendre(Function() Champ(Of Boolean)(vPrincipale, "AFlag"))
        Return vPrincipale
    End Function

    ''' <summary>The program ends with the test run as the window's Abort ends it: without saving.</summary>
    Private Sub Fin(sender As Object, e As EventArgs)
        Dim vPrincipale As FPrincipale = Application.OpenForms.OfType(Of FPrincipale).FirstOrDefault
        If vPrincipale Is Nothing Then Exit Sub
        vPrincipale.BeginInvoke(Sub() vPrincipale.DialogResult = DialogResult.Abort)
        AThread.Join(10000)
    End Sub

    ''' <summary>Waits for an open window of type T and returns it.</summary>
    Public Function Fenêtre(Of T As Form)() As T
        Dim vForm As T = Nothing
        Attendre(Function()
                     vForm = Application.OpenForms.OfType(Of T).FirstOrDefault
                     Return vForm IsNot Nothing AndAlso vForm.IsHandleCreated AndAlso vForm.Visible
                 End Function)
        Return vForm
    End Function

    ''' <summary>
    ''' An open dialog of type T once its Load has run: Mono shows it before Load, which ends with
    ''' ClsFormTaille.SetFlag; a call through its message loop waits for the rest.
    ''' </summary>
    Public Function Dialogue(Of T As Form)() As T
        Dim vForm As T = Fenêtre(Of T)()
        Attendre(Function() Champ(Of Boolean)(Champ(Of ClsFormTaille)(vForm, "ADimension"), "AFlagBounds"))
        Exécute(vForm, Sub() vForm.Update())
        Return vForm
    End Function

    ''' <summary>Closes every dialog still open over the main window, the last opened first.</summary>
    Public Sub Fermer()
        For Each vForm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
            If TypeOf vForm IsNot FPrincipale AndAlso vForm.Visible Then Ferme(vForm, DialogResult.Cancel)
        Next
    End Sub

    ''' <summary>A control of a window, found by its name among all its children.</summary>
    Public Function Contrôle(Of T As Control)(vParent As Control, vNom As String) As T
        Return CType(vParent.Controls.Find(vNom, True)(0), T)
    End Function

    ''' <summary>Runs vAction on the window's thread and waits for it.</summary>
    Public Sub Exécute(vForm As Control, vAction As Action)
        vForm.Invoke(vAction)
    End Sub

    ''' <summary>Starts vAction on the window's thread without waiting, for a click that opens a dialog.</summary>
    Public Sub Lance(vForm As Control, vAction As Action)
        vForm.BeginInvoke(vAction)
    End Sub

    ''' <summary>Closes a dialog with the given result and waits until it is gone.</summary>
    Public Sub Ferme(vForm As Form, vResult As DialogResult)
        Exécute(vForm, Sub() vForm.DialogResult = vResult)
        Fermée(vForm)
    End Sub

    ''' <summary>Waits until a dialog is gone and the code after its ShowDialog has run.</summary>
    Public Sub Fermée(vForm As Form)
        Attendre(Function() Not vForm.Visible)
        Exécute(Principale(), Sub() Application.DoEvents())
    End Sub

    Public Sub Attendre(vCondition As Func(Of Boolean), Optional vSecondes As Integer = 30)
        Dim vFin As Date = Date.Now.AddSeconds(vSecondes)
        Do Until vCondition()
            If Date.Now > vFin Then Throw New TimeoutException("Programme: condition non atteinte")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>A private field of the program's objects (controls and state of a window).</summary>
    Public Function Champ(Of T)(vObjet As Object, vNom As String) As T
        Return CType(vObjet.GetType.GetField(vNom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(vObjet), T)
    End Function

    ''' <summary>Calls a private method of the program's objects, as its event would.</summary>
    Public Function Appel(vObjet As Object, vNom As String, ParamArray vArguments As Object()) As Object
        Return vObjet.GetType.GetMethod(vNom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(vObjet, vArguments)
    End Function
End Module
