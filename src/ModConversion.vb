''' <summary>
''' Converts text to integers, decimals and dates, returning a fallback value instead of throwing,
''' and formats decimals with "," as the decimal separator, following the same conventions as
''' ClsTable.
''' </summary>
Friend Module ModConversion

    ''' <summary>
    ''' Nothing, empty or unparseable text gives 0.
    ''' </summary>
    Public Function SPC_ConvInteger(vTexte As String) As Integer
        Dim II As Integer
        If Not Integer.TryParse(vTexte, II) Then II = 0
        Return II
    End Function
    Public Function SPC_ConvDécimal(vTexte As String) As Decimal
        Dim DD As Decimal
        If String.IsNullOrEmpty(vTexte) OrElse Not Decimal.TryParse(vTexte.Replace(" ", String.Empty).Replace(",", CDecimalSeparator), DD) Then DD = 0D
        Return DD
    End Function
    ''' <summary>
    ''' Unlike ClsTable's date conversion, there is no two-digit year handling and no first-token
    ''' step: "31-12-1999" parses, while "31/12/99" returns vDéfaut because 99 lies outside 1900 to
    ''' 2099.
    ''' </summary>
    Public Function SPC_ConvDate(vTexte As String, vDéfaut As Date) As Date
        Dim ADate As Date = vDéfaut
        If Not String.IsNullOrEmpty(vTexte) Then
            Dim Jour, Mois, Année As Integer
            Dim Split = vTexte.Replace("-", "/").Split(New String() {"/"}, StringSplitOptions.None)
            ' Pads or truncates the parts to exactly three, so a missing month or year becomes
            ' Nothing, converts to 0 and is rejected.
            ReDim Preserve Split(2)
            For Index As Integer = 0 To Split.Length - 1
                Select Case Index
                    Case 0 : Jour = SPC_ConvInteger(Split(Index))
                    Case 1 : Mois = SPC_ConvInteger(Split(Index))
                    Case Else : Année = SPC_ConvInteger(Split(Index))
                End Select
            Next
            Select Case Année
                Case 1900 To 2099
                    Select Case Mois
                        Case 1 To 12
                            Select Case Jour
                                Case 1 To Date.DaysInMonth(Année, Mois)
                                    ADate = New Date(Année, Mois, Jour)
                            End Select
                    End Select
            End Select
        End If
        Return ADate.Date
    End Function
    Public Function SPC_FormatDécimal(vNombre As Decimal) As String
        Return If(vNombre = 0D, String.Empty, vNombre.ToString("#,0.00").Replace(CDecimalSeparator, ",")).Trim
    End Function
    Public Function SPC_FormatDécimal(vNombre As Decimal, vVirgule As Integer) As String
        ' vVirgule sets the number of decimal places and zero gives an empty string; unlike the
        ' other overload, the result is not trimmed.
        Return If(vNombre <> 0D, String.Format("{0:# ##0." & New String("0", vVirgule) & "}", vNombre).Replace(CDecimalSeparator, ","), String.Empty)
    End Function
End Module
