' Turns a saved text into two start-up rectangles for the main window and fits both inside the
' primary screen's working area. An empty text gives a rectangle of the fixed size
' CTaille_Feuille, centred on the screen. A saved text gives a default rectangle that keeps the
' saved bounds, and a sheet rectangle that keeps only the saved position with the CTaille_Feuille
' size. Sauvegarde writes the origin form's current bounds in the same four-field layout.
Imports ElvaNor.ModTables

Friend Class ClsFormBounds
  Public AFormOrigine As Form
  Public ABoundsFeuille As Rectangle
  Public ABoundsDéfaut As Rectangle

  Public Sub New(vTexte As String)
    CForm = New Stack(Of ClsFormTaille)
    Dim LEcran As Size
    Dim LNombre, LReste As Integer
    Dim LDéfaut, LFeuille As Rectangle
    Dim LDifférence As Size
    Dim LWorkingArea As Rectangle = Screen.PrimaryScreen.WorkingArea
    LEcran = LWorkingArea.Size
    Dim LTable As ClsTable
    If String.IsNullOrEmpty(vTexte) Then
      LDifférence = Size.Subtract(LEcran, CTaille_Feuille)
      LDéfaut = New Rectangle(New Point(LDifférence.Width \ 2, LDifférence.Height \ 2), CTaille_Feuille)
      LFeuille = LDéfaut
    Else
      ' Expects four integer fields separated by '¹', in the order left, top, width, height, which
      ' is the order Sauvegarde writes after its prefix.
      LTable = New ClsTable(vTexte, "¹", 4, "", "")
      LDéfaut = New Rectangle(LTable.ItemInt(0), LTable.ItemInt(1), LTable.ItemInt(2), LTable.ItemInt(3))
      LFeuille = New Rectangle(LDéfaut.Location, CTaille_Feuille)
      LTable = Nothing
    End If

    ' A rectangle taller than the screen loses whole 19-pixel steps, rounded up. For example, a
    ' height of 1000 on a 980 screen gives 20 = 1×19 rest 1, so 2 steps are removed and the height
    ' becomes 962.
    If LFeuille.Height > LEcran.Height Then
      LNombre = Math.DivRem(LFeuille.Height - LEcran.Height, 19, LReste)
      If LNombre < 0 Then
        LNombre = 0
      ElseIf LReste > 0 Then
        LNombre += 1
      End If
      LFeuille.Height -= LNombre * 19
    End If
    LDifférence = Size.Subtract(LEcran, LFeuille.Size)
    ' The position is then clamped to lie between 0 and the space the working area leaves beside
    ' the rectangle.
    Select Case LFeuille.Left
      Case Is < 0
        LFeuille.X = 0
      Case Is > LDifférence.Width
        LFeuille.X = LDifférence.Width
    End Select
    Select Case LFeuille.Top
      Case Is < 0
        LFeuille.Y = 0
      Case Is > LDifférence.Height
        LFeuille.Y = LDifférence.Height
    End Select

    If LDéfaut.Height > LEcran.Height Then
      LNombre = Math.DivRem(LDéfaut.Height - LEcran.Height, 19, LReste)
      If LNombre < 0 Then
        LNombre = 0
      ElseIf LReste > 0 Then
        LNombre += 1
      End If
      LDéfaut.Height -= LNombre * 19
    End If
    LDifférence = Size.Subtract(LEcran, LDéfaut.Size)
    Select Case LDéfaut.Left
      Case Is < 0
        LDéfaut.X = 0
      Case Is > LDifférence.Width
        LDéfaut.X = LDifférence.Width
    End Select
    Select Case LDéfaut.Top
      Case Is < 0
        LDéfaut.Y = 0
      Case Is > LDifférence.Height
        LDéfaut.Y = LDifférence.Height
    End Select

    ABoundsDéfaut = LDéfaut
    ABoundsFeuille = LFeuille
  End Sub

  Public Function Delta_Height() As Integer
    Return (AFormOrigine.Height - ABoundsFeuille.Height) \ 19
  End Function

  Public Function Sauvegarde() As String
    Dim LTable As New ClsTable(4)
    LTable.Add(AFormOrigine.Left)
    LTable.Add(AFormOrigine.Top)
    LTable.Add(AFormOrigine.Width)
    LTable.Add(AFormOrigine.Height)
    Dim LReturned As String = "BOUNDS=" & LTable.Join("¹")
    LTable = Nothing
    Return LReturned
  End Function
End Class
