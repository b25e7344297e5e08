''' <summary>
''' Collects shared helpers that the forms call independently: unit scaling, double-buffering of
''' controls, tolerant substring extraction, "(suite)" page titles, a reference grid drawn on a
''' Graphics, the July-to-June period around a date, wildcard text filtering, and a reversible text
''' encoding. The helpers keep no state of their own; SPC_Pages only flips the caller's ByRef flag.
''' SPC_Décodage relies on SPC_SubChaînes and undoes SPC_Codage. Both depend on CConversion64 and
''' SCRLF from ModTables, so those must be filled before either is called.
''' </summary>
Module ModSousProgrammes

    Public Function SPC_Pouce(vTaille As Integer) As Integer
        ' CInt rounds to the nearest integer, with halves going to the even value; for example 10
        ' / 0.254 = 39.37 gives 39.
        Return CInt(vTaille / 0.254)
    End Function

    Public Function SPC_Pouce(vTaille As Double) As Integer
        Return CInt(vTaille / 0.254)
    End Function

    ''' <summary>
    ''' DoubleBuffered is a protected member of Control, so reflection is the only way to switch it
    ''' on from outside the control's class.
    ''' </summary>
    Public Sub SPC_Buffered(vContrôle As Control)
        Dim vPropertyInfo As Reflection.PropertyInfo
        vPropertyInfo = vContrôle.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        vPropertyInfo.SetValue(vContrôle, True, Nothing)
    End Sub

    ''' <summary>
    ''' Never throws for out-of-range arguments. A negative start counts back from the end, length 0
    ''' means "to the end", and a negative length is added to the text length. For "ABCDEF", start
    ''' -2 and length 0 give start 4 and length 6, clamped to 2, which returns "EF".
    ''' </summary>
    Public Function SPC_SubChaînes(ByVal vTexte As String, vStart As Integer, vLongueur As Integer) As String
        Dim vNouvelleStart As Integer
        Dim vNouvelleLongueur As Integer
        If String.IsNullOrEmpty(vTexte) Then
            Return String.Empty
        End If
        vNouvelleStart = vStart             'débute au début
        If vNouvelleStart < 0 Then          'si il y en a soustrats longueur
            vNouvelleStart += vTexte.Length
        End If
        ' A start that is still negative after the adjustment points past the text, so the result
        ' becomes empty.
        If vNouvelleStart < 0 Then          'avec la soustraction tronque ou avec le début au début
            vNouvelleStart = vTexte.Length
        End If
        vNouvelleLongueur = vLongueur       'débute à la fin de la longueur
        If vNouvelleLongueur = 0 Then       'si la longueur est indéterminée
            vNouvelleLongueur = vTexte.Length
        End If
        If vNouvelleLongueur < 0 Then       'si la longueur est en soustraction
            vNouvelleLongueur += vTexte.Length
        End If
        ' Clamps the length so Substring never runs past the end of the text.
        If vNouvelleStart + vNouvelleLongueur > vTexte.Length Then
            vNouvelleLongueur = vTexte.Length - vNouvelleStart
        End If
        ' Happens when the start lies beyond the text; this forces an empty result instead of an
        ' exception.
        If vNouvelleLongueur < 0 Then
            vNouvelleStart = vTexte.Length
            vNouvelleLongueur = 0
        End If
        Return vTexte.Substring(vNouvelleStart, vNouvelleLongueur)
    End Function

    ''' <summary>
    ''' The first call with vPage False returns the bare title and sets the flag, so every later
    ''' call with the same variable appends " (suite)".
    ''' </summary>
    Public Function SPC_Pages(vTitre As String, ByRef vPage As Boolean) As String
        Dim vNoPage As String
        If vPage Then
            vNoPage = " (suite)"
        Else
            vNoPage = String.Empty
            vPage = True
        End If
        Return vTitre & vNoPage
    End Function

    ''' <summary>
    ''' Draws interior lines every vPas units, inset one step from each edge, in two passes. Light
    ''' lines skip every tenth index, and darker lines are drawn at every tenth index. With a height
    ''' of 100 and vPas 5, indices run 1 to 19, and the darker horizontal line falls at vPoint.Y +
    ''' 50.
    ''' </summary>
    Public Sub SPC_Grille(vGraphics As Graphics,
                          vPoint As Point,
                          vSize As Size,
                          vPas As Single,
                          Optional vCadre As Size = Nothing)
        Dim vPen1 As New Pen(Color.Tomato, 0.1)
        Dim vPen2 As New Pen(Color.Wheat, 0.1)
        Dim vPen3 As New Pen(Color.Red, 0.1)
        Dim vCpt As Single
        With vGraphics
            For vCpt = 1 To vSize.Height / vPas - 1
                If vCpt Mod 10 <> 0 Then
                    .DrawLine(vPen2,
                              vPoint.X + vPas,
                              vPoint.Y + (vCpt * vPas),
                              vPoint.X + vSize.Width - vPas,
                              vPoint.Y + (vCpt * vPas))
                End If
            Next
            For vCpt = 1 To vSize.Width / vPas - 1
                If vCpt Mod 10 <> 0 Then
                    .DrawLine(vPen2,
                              vPoint.X + (vCpt * vPas),
                              vPoint.Y + vPas,
                              vPoint.X + (vCpt * vPas),
                              vPoint.Y + vSize.Height - vPas)
                End If
            Next
            ' Drawn after the light pass, so the darker lines are never covered.
            For vCpt = 10 To vSize.Height / vPas - 1 Step 10
                .DrawLine(vPen1,
                          vPoint.X + vPas,
                          vPoint.Y + (vCpt * vPas),
                          vPoint.X + vSize.Width - vPas,
                          vPoint.Y + (vCpt * vPas))
            Next
            For vCpt = 10 To vSize.Width / vPas - 1 Step 10
                .DrawLine(vPen1,
                          vPoint.X + (vCpt * vPas),
                          vPoint.Y + vPas,
                          vPoint.X + (vCpt * vPas),
                          vPoint.Y + vSize.Height - vPas)
            Next
            ' The default Nothing is an empty Size, so the frame appears only when a size is
            ' passed. It is drawn at the Graphics origin, not at vPoint.
            If vCadre <> Nothing Then
                .DrawRectangle(Pens.Red, 1, 1, vCadre.Width - 2, vCadre.Height - 2)
            End If
        End With
        vPen1.Dispose()
        vPen2.Dispose()
        vPen3.Dispose()
    End Sub

    ''' <summary>
    ''' Returns July 1 of the period that contains the date. Months July to December start the
    ''' period in the same year, and January to June start it in the previous year.
    ''' </summary>
    Public Function SPC_Date_Minimum(vDate As Date) As Date
        Return If(vDate.Month > 6, _
            New Date(vDate.Year, 7, 1), _
            New Date(vDate.Year - 1, 7, 1))
    End Function

    ''' <summary>
    ''' Returns June 30 that closes the same period as SPC_Date_Minimum. A March date therefore ends
    ''' that same year, and an August date ends the next year.
    ''' </summary>
    Public Function SPC_Date_Maximum(vDate As Date) As Date
        Return If(vDate.Month > 6, _
            New Date(vDate.Year + 1, 6, 30), _
            New Date(vDate.Year, 6, 30))
    End Function

    ''' <summary>
    ''' Compares case-insensitively. The pattern holds alternatives (the entries ClsTable yields for
    ''' "|"), and an alternative starting with "^" excludes. Within an alternative, "*" separates
    ''' pieces that must appear in order. Without vContient, the first piece must start the text.
    ''' </summary>
    Public Function SPC_Recherche_Texte(vTexte As String,
                                         vRecherche As String,
                                         vContient As Boolean) As Boolean
        Dim vOK As Boolean = False
        Dim vOK0 As Boolean = True
        Dim vOK1 As Boolean = True
        Dim vTrouve As Boolean
        Dim vOKTrouve As Boolean
        Dim vIndex As Integer
        Dim vAvant As Boolean
        Dim vElement As String
        Dim vTexteCode As String
        Dim vRechercheCode As String
        ' An empty pattern accepts everything, while empty text is rejected by any non-empty
        ' pattern.
        If String.IsNullOrEmpty(vRecherche) Then
            Return vOK1
        End If
        If String.IsNullOrEmpty(vTexte) Then
            Return False
        End If
        vTexteCode = vTexte.ToUpper
        vRechercheCode = vRecherche.ToUpper
        For Each vRechercheCode In New ClsTable(vRechercheCode, "|", 0, "", "")
            If vRechercheCode.StartsWith("^") Then
                vOKTrouve = False
                vRechercheCode = vRechercheCode.Substring(1)
            Else
                vOKTrouve = True
                vOK0 = False
            End If
            ' An empty alternative, such as "" or "^" alone, counts as found.
            vTrouve = True
            If Not String.IsNullOrEmpty(vRechercheCode) Then
                vIndex = 0
                vAvant = True
                For Each vElement In New ClsTable(vRechercheCode, "*", 0, "", "")
                    If Not String.IsNullOrEmpty(vElement) Then
                        ' The search resumes after the previous piece's end, which keeps the
                        ' pieces in order.
                        vIndex = vTexteCode.IndexOf(vElement, vIndex)
                        If vAvant AndAlso Not vContient Then
                            vAvant = False
                            If vIndex <> 0 Then
                                vTrouve = False
                                Exit For
                            End If
                        End If
                        If vIndex = -1 Then
                            vTrouve = False
                            Exit For
                        End If
                        vIndex += vElement.Length
                    End If
                Next
            End If
            If vTrouve Then
                If vOKTrouve Then
                    vOK = True
                Else
                    vOK1 = False
                End If
                ' Only the first matching alternative decides the result.
                Exit For
            End If
        Next
        ' A positive match returns True, and a matching exclusion returns False. With no match,
        ' the result is True only if every alternative examined was an exclusion. For example,
        ' "^TEST" accepts "MATCH" but rejects "TESTING".
        Return If(vOK OrElse vOK0, vOK1, False)
    End Function

    Public Function SPC_Décodage(vTexte As String) As String
        Dim vConvert As List(Of Char) = CConversion64
        Dim vCpt As Integer
        Dim vOctet As Integer
        Dim vX As Integer
        Dim vY As Integer
        Dim vZ As Integer
        Dim vW As Integer
        Dim vString As String
        Dim vTableau As Char()
        Dim vTable As ClsTable
        vString = vTexte.Replace(SCRLF, String.Empty)
        ' Drops trailing characters that do not fill a whole group of four.
        vString = SPC_SubChaînes(vString, 0, (vString.Length \ 4) * 4)
        vTableau = vString.ToCharArray
        vTable = New ClsTable(vTableau.Length \ 4)
        For vCpt = 0 To vTableau.Length - 1 Step 4
            vX = vConvert.IndexOf(vTableau(vCpt)) 'enregistre le code ascii
            vY = vConvert.IndexOf(vTableau(vCpt + 1)) 'enregistre le code ascii
            vZ = vConvert.IndexOf(vTableau(vCpt + 2)) 'enregistre le code ascii
            vW = vConvert.IndexOf(vTableau(vCpt + 3)) 'enregistre le code ascii
            ' A group containing any character absent from CConversion64 is skipped entirely.
            If vX <> -1 AndAlso vY <> -1 AndAlso vZ <> -1 AndAlso vW <> -1 Then
                ' Four 6-bit indices rebuild 24 bits, which are split back into three 8-bit
                ' characters.
                vOctet = (vX << 18) + (vY << 12) + (vZ << 6) + vW
                vTable.Add(Convert.ToChar(vOctet >> 16 And &HFF) &
                           Convert.ToChar(vOctet >> 8 And &HFF) &
                           Convert.ToChar(vOctet And &HFF))
            End If
        Next
        vString = vTable.Join(String.Empty)
        vTable = Nothing
        ' Removes the three-character prefix that SPC_Codage puts in front.
        If vString.IndexOf(Convert.ToChar(20) & "C9") = 0 Then
            vString = SPC_SubChaînes(vString, 3, 0)
        End If
        Return vString
    End Function

    ''' <summary>
    ''' Output is meant for SPC_Décodage. Each character is given 8 bits, so only codes below 256
    ''' come back unchanged.
    ''' </summary>
    Public Function SPC_Codage(vTexte As String) As String
        Dim vConvert As List(Of Char) = CConversion64
        Dim vCpt As Integer
        Dim vDivis As Integer
        Dim vReste As Integer
        Dim vString As String
        Dim vTableau As Char()
        Dim vTable As ClsTable
        ' This marker is what SPC_Décodage tests for and strips.
        vString = Convert.ToChar(20) & "C9" & vTexte
        vDivis = System.Math.DivRem(vString.Length, 3, vReste)
        ' Pads so the length reaches a multiple of three. This holds as long as SCRLF is two
        ' characters and SCR is one.
        Select Case vReste
            Case 1 : vString &= SCRLF
            Case 2 : vString &= SCR
        End Select
        vTableau = vString.ToCharArray
        vDivis = vTableau.Length \ 3
        vReste = 0
        vTable = New ClsTable(vDivis + vDivis \ 57 + 1)
        ' Every three characters form a 24-bit value, written as four characters from the table.
        For vCpt = 0 To vTableau.Length - 1 Step 3
            vDivis = (Convert.ToInt32(vTableau(vCpt)) << 16) +
                     (Convert.ToInt32(vTableau(vCpt + 1)) << 8) +
                     Convert.ToInt32(vTableau(vCpt + 2))
            vTable.Add(vConvert(vDivis >> 18 And &H3F) &
                       vConvert(vDivis >> 12 And &H3F) &
                       vConvert(vDivis >> 6 And &H3F) &
                       vConvert(vDivis And &H3F))
            ' vReste is reused as a group counter, so a line break follows every 19 groups, which
            ' is 76 output characters.
            If vReste = 18 Then
                vTable.Add(SCRLF)
                vReste = 0
            Else
                vReste += 1
            End If
        Next
        vString = vTable.Join(String.Empty) & SCRLF
        vTable = Nothing
        Return vString
    End Function

End Module
