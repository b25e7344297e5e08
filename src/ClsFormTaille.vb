' Drives modal dialogs through the shared stack CForm. ShowDialog pushes the instance: the first
' one becomes the origin form in CFormBounds, and each later one opens owned by the form beneath
' it, which stays disabled until the dialog closes. The sizes and positions of nested dialogs are
' derived from the origin form according to an EFormatSize, and moving or resizing a child also
' moves or resizes its parent. Layout stays suspended from construction until SetFlag, which also
' sets AFlagBounds. The event handlers act only while that flag is set, and they clear it during
' their own work so the changes they cause do not re-enter them.
Imports ElvaNor.ModBounds
Imports ElvaNor.ModEnumération
Imports ElvaNor.ModSousProgrammes
Imports ElvaNor.ModTables
Imports ElvaNor.ModTableauxUnivers

Friend Class ClsFormTaille
  Implements IDisposable

  Public Delegate Sub DelegateChanged(e As LayoutEventArgs)

  Private AFlagBounds As Boolean
  Public AForm As Form
  Public AClientSize As Size
  ''' <summary>
  ''' Size and client size captured at ShowDialog time; ResizeEnd snaps the origin form's height
  ''' against them.
  ''' </summary>
  Private ASize As Size
  Private AFormat As EFormatSize
  ''' <summary>
  ''' Form précédent de même niveau
  ''' </summary>
  Private APrécédent As ClsFormTaille
  Private ADelegateChanged As DelegateChanged

  Public Sub New(vMe As Form)
    AForm = vMe
    AForm.SuspendLayout()
    AFlagBounds = False
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
  ''' <summary>
  ''' Only drops the form reference and removes the top of CForm, which assumes this instance is the
  ''' one on top when it is disposed.
  ''' </summary>
  Protected Overridable Sub Dispose(vDisposing As Boolean)
    If vDisposing Then
      If AForm IsNot Nothing Then
        AForm = Nothing ' Ne doit pas utiliser .Close() : éviter la récursivité
      End If
      CForm.Pop()
    End If
  End Sub

  Public Function ShowDialog(vMe As Form,
                             vFond As Label,
                             vValider As Button, vQuitter As Button,
                             vFormat As EFormatSize,
                             vChanged As DelegateChanged) As DialogResult
    AForm = vMe
    SPC_Buffered(vMe)
    Dim LPrecedent As Form
    ' An empty stack makes this form the origin that later dialogs size themselves from; otherwise
    ' the form on top of the stack becomes the owner.
    If CForm.Count = 0 Then
      CFormBounds.AFormOrigine = AForm
      APrécédent = Nothing
      LPrecedent = Nothing
    Else
      APrécédent = CForm.Peek
      LPrecedent = APrécédent.AForm
    End If

    CForm.Push(Me)

    ' mémorise pour comparaison pendant l'exécution
    ASize = AForm.Size
    AClientSize = AForm.ClientSize
    AFormat = vFormat
    ADelegateChanged = vChanged

    AForm.Icon = CIcon
    ' Only the form with no predecessor shows in the taskbar.
    AForm.ShowInTaskbar = APrécédent Is Nothing
    AForm.Controls(vFond.Name).Visible = False

    AForm.AcceptButton = vValider       'le bouton déclenchera la valeur DialogResult du formulaire
    AForm.CancelButton = vQuitter
    SP_Initialisation()

    AddHandler AForm.ResizeEnd, AddressOf ResizeEnd
    AddHandler AForm.Layout, AddressOf WindowState_Layout
    AddHandler AForm.LocationChanged, AddressOf WindowState_Location

    AForm.BackColor = Color.FromKnownColor(CKnBackButton)
    AForm.ForeColor = Color.FromKnownColor(CKnForeButton)

    ' The owner is disabled while the modal dialog runs and re-enabled once ShowDialog returns,
    ' whatever the result.
    If LPrecedent IsNot Nothing Then LPrecedent.Enabled = False
    Dim LValue As DialogResult = AForm.ShowDialog(LPrecedent)
    If LPrecedent IsNot Nothing Then LPrecedent.Enabled = True
    ' After a resizable child closes, the parent's layout handler runs with the made-up property
    ' 'Fermeture' and the parent as affected control. This makes its change callback fire for the
    ' size the child may have given it.
    Select Case AForm.FormBorderStyle
      Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
        If LPrecedent IsNot Nothing Then APrécédent.WindowState_Layout(LPrecedent, New LayoutEventArgs(LPrecedent, "Fermeture"))
    End Select
    Return LValue
  End Function

  ''' <summary>
  ''' Root forms start centred on the screen with a minimize box; children start centred on their
  ''' owner with no boxes.
  ''' </summary>
  Private Sub SP_Initialisation()
    Dim LSize As Size
    If APrécédent Is Nothing Then
      AForm.StartPosition = FormStartPosition.CenterScreen
      AForm.WindowState = FormWindowState.Normal
      AForm.MinimizeBox = True
      Select Case AForm.FormBorderStyle
        Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
          AForm.MaximizeBox = True
        Case Else
          AForm.MaximizeBox = False
      End Select
    Else
      AForm.StartPosition = FormStartPosition.CenterParent
      AForm.MinimizeBox = False
      AForm.MaximizeBox = False
      Select Case AForm.FormBorderStyle
        Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
          AForm.MinimumSize = CFormBounds.AFormOrigine.MinimumSize
          AForm.MaximumSize = CFormBounds.AFormOrigine.MaximumSize
          AForm.WindowState = CFormBounds.AFormOrigine.WindowState
        ' Non-resizable children get equal minimum and maximum sizes, which fixes their size.
        ' Normal uses the origin's size, Height and Width use the origin's height or width, and
        ' Maximized uses the working area. Attaché and Libre use Size.Empty, which leaves the size
        ' unconstrained.
        Case Else
          Select Case AFormat
            Case EFormatSize.Normal
              LSize = CFormBounds.AFormOrigine.Size
            Case EFormatSize.Height
              LSize = New Size(AForm.Width, CFormBounds.AFormOrigine.Height)
            Case EFormatSize.Width
              LSize = New Size(CFormBounds.AFormOrigine.Width, AForm.Height)
            Case EFormatSize.Maximized
              LSize = Screen.PrimaryScreen.WorkingArea.Size
            Case EFormatSize.Attaché, EFormatSize.Libre
              LSize = New Size(0, 0)
          End Select
          AForm.MinimumSize = LSize
          AForm.MaximumSize = LSize
      End Select

    End If

  End Sub

  ''' <summary>
  ''' Centres the form using the origin form's size, not this form's size. A 1920×1040 working area
  ''' and a 1000×800 origin give (460, 120); any overflow on either axis falls back to 0.
  ''' </summary>
  Public Sub Bound_Centrée()
    Dim LWorkingArea As Rectangle = Screen.GetWorkingArea(AForm)
    Dim LSize As Size = LWorkingArea.Size
    Dim LSizeOrigine As Size = CFormBounds.AFormOrigine.Size
    Dim LSizeDifference As Size = Size.Subtract(LSize, LSizeOrigine)
    Dim LLocation As New Point(LSizeDifference.Width \ 2, LSizeDifference.Height \ 2)
    If LLocation.X < 0 Then
      LLocation.X = 0
    ElseIf LLocation.X > LSize.Width - LSizeOrigine.Width Then
      LLocation.X = 0
    End If
    If LLocation.Y < 0 Then
      LLocation.Y = 0
    ElseIf LLocation.Y > LSize.Height - LSizeOrigine.Height Then
      LLocation.Y = 0
    End If
    AForm.Location = LLocation
  End Sub

  Public Sub Bound_Défaut()
    AForm.Bounds = CFormBounds.ABoundsDéfaut
  End Sub
  Public Sub Bound_Feuille()
    AForm.Bounds = CFormBounds.ABoundsFeuille
  End Sub

  ''' <summary>
  ''' Copies the origin's bounds, or one of its dimensions, onto a child according to its format. It
  ''' then sets the handler flag and ends the layout suspension started in the constructor.
  ''' </summary>
  Public Sub SetFlag()
    If CFormBounds.AFormOrigine IsNot AForm Then
      Select Case AFormat
        Case EFormatSize.Normal
          AForm.Bounds = CFormBounds.AFormOrigine.Bounds
        Case EFormatSize.Height
          AForm.Height = CFormBounds.AFormOrigine.Height
          AForm.Top = CFormBounds.AFormOrigine.Top
        Case EFormatSize.Width
          AForm.Width = CFormBounds.AFormOrigine.Width
          AForm.Left = CFormBounds.AFormOrigine.Left
        Case Else
      End Select
    End If
    AFlagBounds = True
    AForm.ResumeLayout()
  End Sub
  Public Sub SetFin()
    AFlagBounds = False
  End Sub

  ''' <summary>
  ''' The getter also recomputes the shared button colours from CFond and repaints the form, so
  ''' reading the property has side effects.
  ''' </summary>
  Public Property Fond As EFond
    Get
      CKnBackButton = If(CFond = EFond.GrisFoncé, KnownColor.Gray, KnownColor.Control)
      CKnForeButton = If(CFond = EFond.GrisFoncé, KnownColor.Window, KnownColor.ControlText)
      AForm.BackColor = Color.FromKnownColor(CKnBackButton)
      AForm.ForeColor = Color.FromKnownColor(CKnForeButton)
      Return CFond
    End Get
    Set(vValue As EFond)
      AForm.SuspendLayout()
      CFond = vValue
      CKnBackButton = If(CFond = EFond.GrisFoncé, KnownColor.Gray, KnownColor.Control)
      CKnForeButton = If(CFond = EFond.GrisFoncé, KnownColor.Window, KnownColor.ControlText)
      AForm.BackColor = Color.FromKnownColor(CKnBackButton)
      AForm.ForeColor = Color.FromKnownColor(CKnForeButton)
      AForm.ResumeLayout()
    End Set
  End Property

  ''' <summary>
  ''' Keeps the parent centred behind a moving child. A child of 800×600 at (100, 100) over a
  ''' 1000×800 parent puts the parent at (0, 0). This is skipped when the origin is maximized, or
  ''' when either format falls outside Normal, Height, Width and Attaché.
  ''' </summary>
  Public Sub WindowState_Location(sender As Object, e As EventArgs)
    If AFlagBounds Then
      AFlagBounds = False
      If APrécédent IsNot Nothing AndAlso CFormBounds.AFormOrigine.WindowState <> FormWindowState.Maximized Then
        Select Case AFormat
          Case EFormatSize.Normal, EFormatSize.Height, EFormatSize.Width, EFormatSize.Attaché
            Select Case APrécédent.AFormat
              Case EFormatSize.Normal, EFormatSize.Height, EFormatSize.Width, EFormatSize.Attaché
                Dim LSizeDifference As Size = Size.Subtract(AForm.Size, APrécédent.AForm.Size)
                Dim LLocation As Point = Point.Add(AForm.Location, New Size(LSizeDifference.Width \ 2, LSizeDifference.Height \ 2))
                If APrécédent.AForm.Location <> LLocation Then APrécédent.AForm.Location = LLocation
              Case Else
            End Select
          Case Else
        End Select
      End If
      AFlagBounds = True
    End If
  End Sub

  ''' <summary>
  ''' On a 'Fermeture', 'Visible' or 'Bounds' change, a resizable child gives its size to its
  ''' parent. The change callback then runs only for the target form: the affected control for
  ''' 'Fermeture', otherwise the form on top of CForm. It also runs only when the sender's client
  ''' height is nonzero.
  ''' </summary>
  Public Sub WindowState_Layout(sender As Object, e As LayoutEventArgs)
    If AFlagBounds Then
      AFlagBounds = False
      Select Case e.AffectedProperty
        Case "Fermeture", "Visible", "Bounds"
          Select Case AForm.FormBorderStyle
            Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
              If APrécédent IsNot Nothing AndAlso CFormBounds.AFormOrigine.WindowState <> FormWindowState.Maximized Then
                APrécédent.AForm.Size = AForm.Size
              End If
          End Select
          Dim LForm As Control = If(e.AffectedProperty = "Fermeture", e.AffectedControl, CForm.Peek.AForm)
          Dim LSender As Form = sender
          If ADelegateChanged IsNot Nothing AndAlso LSender Is LForm Then
            If LSender.ClientSize.Height Then
              LForm.SuspendLayout()
              ADelegateChanged(e)
              LForm.ResumeLayout()
            End If
          End If
      End Select
      AFlagBounds = True
    End If
  End Sub

  ''' <summary>
  ''' Unless the origin is maximized, the origin form's height is snapped so its client height moves
  ''' by whole 19-pixel steps from the initial value, truncated toward zero. Example: initial height
  ''' 600 with client 560, dragged to client 600, gives -40 \ 19 = -2, so the height becomes 638.
  ''' </summary>
  Private Sub ResizeEnd(sender As Object, e As EventArgs)
    If CFormBounds.AFormOrigine.WindowState <> FormWindowState.Maximized Then
      If CFormBounds.AFormOrigine Is AForm Then
        Dim LDy As Integer
        AForm.Height = ASize.Height - Math.DivRem(AClientSize.Height - AForm.ClientSize.Height, 19, LDy) * 19
      End If
    Else
      ' With the origin maximized, resizable or Normal-format forms are maximized too. Height and
      ' Width forms are aligned on one edge of their parent and centred along the other.
      Select Case AForm.FormBorderStyle
        Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
          AForm.WindowState = FormWindowState.Maximized
        Case Else
          Select Case AFormat
            Case EFormatSize.Normal
              AForm.WindowState = FormWindowState.Maximized
            Case EFormatSize.Height
              AForm.Top = APrécédent.AForm.Top
              AForm.Left = APrécédent.AForm.Left + (APrécédent.AForm.Width - AForm.Width) \ 2
            Case EFormatSize.Width
              AForm.Left = APrécédent.AForm.Left
              AForm.Top = APrécédent.AForm.Top + (APrécédent.AForm.Height - AForm.Height) \ 2
            Case Else
          End Select
      End Select
    End If
  End Sub

End Class
