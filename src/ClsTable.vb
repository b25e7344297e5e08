''' <summary>
''' Stores one delimited record as a list of strings and converts fields to and from numbers,
''' booleans, dates and enums. The text constructor splits with one of three parsers chosen by
''' quoting, and Join or JoinCSV rebuild the text without trailing empty fields. Reads and writes
''' tolerate bad indexes: an index outside the list reads as empty, zero or the default, and a write
''' to it is ignored. Zero, False and Date.MinValue are stored as empty strings and True as "1". The
''' ...Index members advance a ByRef cursor, so fields can be read or written in sequence.
''' </summary>
Friend Class ClsTable
    Inherits List(Of String)
    Public Sub New(vCapacity As Integer)
        MyBase.New(vCapacity)
    End Sub
    Public Sub New(vCapacity As Integer, vInitialise As String)
        MyBase.New(vCapacity)
        ' Fills in vCapacity copies of vInitialise, so every index below vCapacity can be written
        ' through the setters.
        For Index As Integer = 0 To vCapacity - 1
            MyBase.Add(vInitialise)
        Next
    End Sub
    Public Sub New(ParamArray vListes As String())
        MyBase.New(vListes)
    End Sub
    Public Sub New(vListe As ClsTable)
        MyBase.New(vListe.Count)
        ' String.Copy gives each entry its own string instance instead of sharing the source's.
        For Each Item As String In vListe.ToArray
            MyBase.Add(String.Copy(Item))
        Next
    End Sub
    ''' <summary>
    ''' Each entry is one name of the enum vType, in the order Enum.GetNames returns.
    ''' </summary>
    Public Sub New(vType As Type)
        MyBase.New(System.Enum.GetNames(vType))
    End Sub
    Public Sub New(vTexte As String,
                   vSéparateur As String,
                   Optional vTaille As Integer = 0,
                   Optional vIsolation As String = "",
                   Optional vSupprime As String = "")
        Dim Tableau As String()

        If String.IsNullOrEmpty(vTexte) Then
            ' Empty text gives vTaille empty fields; with vTaille 0 the array has length zero and
            ' the table stays empty.
            ReDim Tableau(vTaille - 1)
        ElseIf Not String.IsNullOrEmpty(vIsolation) OrElse Not String.IsNullOrEmpty(vSupprime) Then
            Tableau = SP_Décode(vTexte, vSéparateur, vIsolation, vSupprime)
        Else
            ' For line separators, a quote anywhere switches to the parser that keeps separators
            ' inside quotes, so a quoted field may span lines.
            If vSéparateur = SLF OrElse vSéparateur = SCR Then
                If vTexte.Contains(""""c) Then
                    Tableau = SP_Décode_CRLF(vTexte, vSéparateur)
                    GoTo Suite
                End If
            End If
            ' Quoted-field parsing is used only when some quote sits just before a separator and
            ' some quote just after one; otherwise a plain split keeps quotes as ordinary text.
            If vTexte.Contains(""""c & vSéparateur) AndAlso vTexte.Contains(vSéparateur & """") Then
                Tableau = SP_DécodeQuote(vTexte, vSéparateur)
            Else
                Tableau = vTexte.Split(New String() {vSéparateur}, StringSplitOptions.None)
            End If
        End If
' A nonzero vTaille truncates or pads the field count: "a;b" with ";" and vTaille 3 gives "a", "b"
' and "". Padded slots and Nothing entries become String.Empty in the loop below.
Suite:  If vTaille <> 0 AndAlso vTaille <> Tableau.Length Then Array.Resize(Tableau, vTaille)
        Capacity = Tableau.Length
        For Each Texte As String In Tableau
            MyBase.Add(If(String.IsNullOrEmpty(Texte), String.Empty, Texte))
        Next
    End Sub
    ''' <summary>
    ''' Splits on the first character of vSéparateur except between double quotes, which toggle the
    ''' quoted state. The quotes stay in the field and each field is trimmed. LIndex is the start of
    ''' the current field and LTaille its length so far.
    ''' </summary>
    Private Function SP_Décode_CRLF(vTexte As String, vSéparateur As String) As String()
        Dim Liste As New List(Of String), LIndex As Integer = 0, LTaille As Integer = 0
        Dim Quote As Boolean
        For Each Lettre As Char In vTexte
            If Lettre = CChar(vSéparateur) Then
                If Quote Then
                    LTaille += 1
                Else
                    Liste.Add(vTexte.Substring(LIndex, LTaille).Trim)
                    LIndex += LTaille + 1
                    LTaille = 0
                End If
            Else
                If Lettre = """"c Then
                    Quote = Not Quote
                    LTaille += 1
                Else
                    LTaille += 1
                End If
            End If
        Next
        Liste.Add(vTexte.Substring(LIndex, LTaille).Trim)
        Return Liste.ToArray
    End Function
    ''' <summary>
    ''' Splits on the first character of vSéparateur, treating a field that starts with a quote as
    ''' quoted: the opening quote is skipped, separators inside it count as text, and a quote
    ''' followed by the separator closes it. For the seven characters "x;y";z with ";", the fields
    ''' are x;y and z; LIndex += LTaille + 2 skips the closing quote and the separator together.
    ''' Fields are not trimmed.
    ''' </summary>
    Private Function SP_DécodeQuote(vTexte As String, vSéparateur As String) As String()
        Dim Liste As New List(Of String), LIndex As Integer = 0, LTaille As Integer = 0
        Dim Begin As Boolean, Quote As Boolean
        For Each Lettre As Char In vTexte
            If Lettre = CChar(vSéparateur) Then
                If Not Begin Then
                    Liste.Add(vTexte.Substring(LIndex, LTaille))
                    LIndex += LTaille + 1 : LTaille = 0 : Begin = False : Quote = False
                ElseIf Quote Then
                    Liste.Add(vTexte.Substring(LIndex, LTaille))
                    LIndex += LTaille + 2 : LTaille = 0 : Begin = False : Quote = False
                Else
                    LTaille += 1
                End If
            Else
                If Lettre = """"c Then
                    ' A quote in the middle of an unquoted field is kept as ordinary text.
                    If Not Begin AndAlso LTaille > 0 Then
                        LTaille += 1
                    ElseIf Not Begin Then
                        LIndex += 1 : Begin = True
                    ElseIf Quote Then
                        LTaille += 1
                    Else
                        ' Inside a quoted field a lone quote is not counted yet; when ordinary
                        ' text follows, it is counted then, so doubled quotes stay doubled in the
                        ' result.
                        Quote = True
                    End If
                Else
                    If Quote Then Quote = False : LTaille += 1
                    LTaille += 1
                End If
            End If
        Next
        Liste.Add(vTexte.Substring(LIndex, LTaille))
        Return Liste.ToArray
    End Function
    ''' <summary>
    ''' Splits on vSéparateur while dropping every vSupprime character and every vIsolation
    ''' character. Separators between an opening and a closing isolation character stay in the
    ''' field, and each field is trimmed. Between isolation characters ', the text 'a''b' yields
    ''' a'b.
    ''' </summary>
    Private Function SP_Décode(vTexte As String, vSéparateur As String, vIsolation As String, Optional vSupprime As String = "") As String()
        Dim Liste As New List(Of String)
        Dim Texte As String = String.Empty
        Dim Lettre As Char
        Dim Isolation As Boolean, Quote As Boolean
        For Each Lettre In vTexte
            Select Case Lettre
                Case vSéparateur
                    Quote = False
                    If Isolation Then
                        Texte &= Lettre
                    Else
                        Liste.Add(Texte.Trim) : Texte = String.Empty
                    End If
                Case vSupprime
                ' Closing sets Quote, so that if ordinary text follows directly, one isolation
                ' character is written back and isolation resumes; a separator right after the
                ' closing character ends the field normally.
                Case vIsolation : If Isolation Then Quote = True : Isolation = False Else Isolation = True
                Case Else
                    If Quote Then
                        Texte &= vIsolation : Isolation = True : Quote = False
                    End If
                    Texte &= Lettre
            End Select
        Next
        Liste.Add(Texte.Trim)
        Return Liste.ToArray
    End Function

    ''' <summary>
    ''' Overwrites every existing entry and never changes Count.
    ''' </summary>
    WriteOnly Property Initialise() As String
        Set(value As String)
            For Index As Integer = 0 To Count - 1
                Me.Item(Index) = value
            Next
        End Set
    End Property
    ReadOnly Property IsNullOrEmpty(vIndex As Integer) As Boolean
        Get
            Return vIndex < 0 OrElse vIndex >= Count OrElse String.IsNullOrEmpty(Item(vIndex))
        End Get
    End Property
    ''' <summary>
    ''' Trailing empty entries are dropped but interior ones are kept: {"a", "", "b", "", ""} with
    ''' ";" gives "a;;b".
    ''' </summary>
    Public Overloads Function Join(vSéparateur As String) As String
        Dim Index As Integer = Count
        While Index >= 1
            If Not String.IsNullOrEmpty(Item(Index - 1)) Then Exit While
            Index -= 1
        End While
        Return String.Join(vSéparateur, ToArray(), 0, Index)
    End Function
    Public Function JoinCSV(vSéparateur As String) As String
        Dim Liste As New ClsTable(Count)
        For Each Texte As String In ToArray()
            ' A field containing the separator is wrapped in double quotes; quotes already inside
            ' it are not doubled.
            Liste.Add(If(Texte.Contains(vSéparateur), """" & Texte & """", Texte))
        Next
        Dim Index As Integer = Liste.Count
        ' Trailing empties are judged on the unquoted entries, which sit at the same positions as
        ' in Liste.
        While Index >= 1
            If Not String.IsNullOrEmpty(Item(Index - 1)) Then Exit While
            Index -= 1
        End While
        Return String.Join(vSéparateur, Liste.ToArray(), 0, Index)
    End Function
    ''' <summary>
    ''' Joins from vDébut onward, dropping trailing empties but always keeping the entry at vDébut.
    ''' With five entries, vDébut 2 and entries 3 and 4 empty, only entry 2 is returned; a vDébut
    ''' equal to Count gives an empty string.
    ''' </summary>
    Public Overloads Function Join(vSéparateur As String, vDébut As Integer) As String
        Dim Fin As Integer = Count - vDébut
        If Fin > Count - vDébut Then Fin = Count - vDébut
        Fin += vDébut : Dim Minimum As Integer = vDébut + 1
        While Fin >= Minimum
            If Not String.IsNullOrEmpty(Item(Fin - 1)) Then Exit While
            Fin -= 1
        End While
        Return String.Join(vSéparateur, ToArray(), vDébut, Fin - vDébut)
    End Function
    ''' <summary>
    ''' Empty or Nothing values are skipped, so later entries take lower positions.
    ''' </summary>
    Public Shadows Sub Add_Test(value As String)
        If Not String.IsNullOrEmpty(value) Then MyBase.Add(value)
    End Sub
    ''' <summary>
    ''' These overloads store zero, False and Date.MinValue as empty strings, which the typed
    ''' getters read back as zero, False or the default date.
    ''' </summary>
    Public Overloads Sub Add(value As Integer)
        MyBase.Add(If(value = 0, String.Empty, value.ToString()))
    End Sub
    Public Overloads Sub Add(vDécimal As Decimal)
        ' Uses two decimals with group separators; CDecimalSeparator is replaced by "," and spaces
        ' are removed, the form that ItemDec and SPC_ConvDécimal undo.
        MyBase.Add(If(vDécimal = 0D, String.Empty, vDécimal.ToString("#,0.00").Replace(CDecimalSeparator, ",")).Replace(" ", String.Empty))
    End Sub
    Public Overloads Sub Add(vDécimal As Decimal, vVirgule As Integer)
        ' vVirgule fixes the number of decimals, with no grouping: 1.5 with vVirgule 3 gets three
        ' decimal places before CDecimalSeparator becomes ",".
        MyBase.Add(If(vDécimal = 0D, String.Empty, String.Format("{0:#0." & New String("0", vVirgule) & "}", vDécimal).Replace(CDecimalSeparator, ",")).Replace(" ", String.Empty))
    End Sub
    Public Overloads Sub Add(value As Long)
        MyBase.Add(If(value = 0L, String.Empty, value.ToString()))
    End Sub
    Public Overloads Sub Add(value As Double)
        ' The percent format multiplies by 100, so 0.125 is written as 12.50 followed by a space
        ' and the percent sign; unlike the Decimal overloads, spaces are kept.
        MyBase.Add(If(value = 0D, String.Empty, value.ToString("#,0.00 %").Replace(CDecimalSeparator, ",")))
    End Sub
    Public Overloads Sub Add(value As Boolean)
        MyBase.Add(If(value, "1", String.Empty))
    End Sub
    Public Overloads Sub Add_Hex(value As Integer)
        ' Hexadecimal in upper case: 255 is stored as "FF".
        MyBase.Add(If(value = 0, String.Empty, value.ToString("X")))
    End Sub
    Public Overloads Sub Add(value As Date)
        MyBase.Add(If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateLong)))
    End Sub
    Public Overloads Sub Add(value As Date, vFormat As String)
        MyBase.Add(If(value.Equals(Date.MinValue), String.Empty, value.ToString(vFormat)))
    End Sub
    Public Overloads Sub Add(value As ClsTable)
        MyBase.AddRange(value.ToArray())
    End Sub
    Public Overloads Sub Add(vIndex As Integer, value As String)
        ' An index inside the list inserts before that entry; any other index, including Count or
        ' a negative one, appends.
        If vIndex >= 0 AndAlso vIndex < Count Then
            MyBase.Insert(vIndex, value)
        Else
            MyBase.Add(value)
        End If
    End Sub
    Public Overloads Sub Add(vIndex As Integer, value As ClsTable)
        If vIndex >= 0 AndAlso vIndex < Count Then
            MyBase.InsertRange(vIndex, value.ToArray)
        Else
            MyBase.AddRange(value.ToArray())
        End If
    End Sub
    Public Sub Add_NotContains(value As String)
        ' The comparison is exact and case-sensitive, so "a" and "A" are both kept.
        If Not Contains(value) AndAlso Not String.IsNullOrEmpty(value) Then MyBase.Add(value)
    End Sub
    Public Sub Add_NotContains(value As ClsTable)
        For Each Item As String In value
            Add_NotContains(Item)
        Next
    End Sub
    ''' <summary>
    ''' Hides the inherited indexer: reading outside 0 to Count - 1 returns String.Empty instead of
    ''' throwing, and writing there does nothing. Calls to Item inside this class go through this
    ''' property.
    ''' </summary>
    Public Property Item(vIndex As Integer) As String
        Get
            If vIndex < 0 OrElse vIndex >= Count Then
                Return String.Empty
            Else
                Return MyBase.Item(vIndex)
            End If
        End Get
        Set(value As String)
            If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = value
        End Set
    End Property
    ''' <summary>
    ''' As the default property, table(i) returns the entry trimmed, while writes are stored as
    ''' given, untrimmed.
    ''' </summary>
    Default Public Property ItemTrim(vIndex As Integer) As String
        Get
            If vIndex < 0 OrElse vIndex >= Count Then
                Return String.Empty
            Else
                Return MyBase.Item(vIndex).Trim
            End If
        End Get
        Set(value As String)
            If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = value
        End Set
    End Property
    ''' <summary>
    ''' The ...Index members read or write at vIndex and then always advance it by one, even when it
    ''' is out of range, so a sequence of calls stays aligned with the field positions.
    ''' </summary>
    Public Function ItemIndexTrim(ByRef vIndex As Integer) As String
        Dim ITrim = If(vIndex >= 0 AndAlso vIndex < Count, MyBase.Item(vIndex).Trim, String.Empty)
        vIndex += 1 : ItemIndexTrim = ITrim
    End Function
    Public Sub ItemIndex(ByRef vIndex As Integer, value As String)
        If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = value
        vIndex += 1
    End Sub
    Public Sub ItemIndex(ByRef vIndex As Integer, value As Integer)
        If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(value = 0, String.Empty, value.ToString())
        vIndex += 1
    End Sub
    Public Sub ItemIndex(ByRef vIndex As Integer, value As Boolean)
        If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(Not value, String.Empty, "1")
        vIndex += 1
    End Sub
    Public Sub ItemIndex(ByRef vIndex As Integer, value As Date)
        If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(value.Equals(Date.MinValue), String.Empty, value.ToString(CDateLong))
        vIndex += 1
    End Sub
    ''' <summary>
    ''' True only for an entry whose trimmed text is exactly "1".
    ''' </summary>
    Public Property ItemBool(vIndex As Integer) As Boolean
        Get
            Return vIndex >= 0 AndAlso vIndex < Count AndAlso MyBase.Item(vIndex).Trim = "1"
        End Get
        Set(value As Boolean)
            If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(Not value, String.Empty, "1")
        End Set
    End Property
    Public Function ItemBoolIndex(ByRef vIndex As Integer) As Boolean

        Dim IBool As Boolean = vIndex >= 0 AndAlso vIndex < Count AndAlso MyBase.Item(vIndex).Trim = "1"
        vIndex += 1 : ItemBoolIndex = IBool
    End Function
    ''' <summary>
    ''' Unparseable or out-of-range entries read as 0; Integer.TryParse uses the current culture.
    ''' </summary>
    Public Property ItemInt(vIndex As Integer) As Integer
        Get
            Dim II As Integer
            If vIndex >= 0 AndAlso vIndex < Count Then
                If Not Integer.TryParse(MyBase.Item(vIndex).Trim, II) Then II = 0
            Else : II = 0
            End If
            Return II
        End Get
        Set(value As Integer)
            If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(value = 0, String.Empty, value.ToString())
        End Set
    End Property
    Public Function ItemIntIndex(ByRef vIndex As Integer) As Integer

        Dim II As Integer
        If vIndex >= 0 AndAlso vIndex < Count Then
            If Not Integer.TryParse(MyBase.Item(vIndex).Trim, II) Then II = 0
        Else : II = 0
        End If
        vIndex += 1 : ItemIntIndex = II
    End Function
    Public Property ItemLong(vIndex As Integer) As Long
        Get
            Dim LL As Long
            If vIndex >= 0 AndAlso vIndex < Count Then
                Dim texte = MyBase.Item(vIndex).Trim
                If String.IsNullOrEmpty(texte) OrElse Not Long.TryParse(texte, LL) Then LL = 0
            Else : LL = 0
            End If
            Return LL
        End Get
        Set(value As Long)
            If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(value = 0L, String.Empty, value.ToString())
        End Set
    End Property

    Public Property ItemDec(vIndex As Integer) As Decimal
        Get
            Dim DD As Decimal
            If vIndex >= 0 AndAlso vIndex < Count Then
                Dim texte As String = MyBase.Item(vIndex).Trim
                ' Spaces are removed and "," becomes CDecimalSeparator before parsing, reversing
                ' the format written by Add and the setter; unparseable text reads as 0.
                If String.IsNullOrEmpty(texte) OrElse Not Decimal.TryParse(texte.Replace(" ", String.Empty).Replace(",", CDecimalSeparator), DD) Then DD = 0D
            Else : DD = 0D
            End If
            Return DD
        End Get
        Set(value As Decimal)
            If vIndex >= 0 AndAlso vIndex < Count Then MyBase.Item(vIndex) = If(value = 0D, String.Empty, value.ToString("#,0.00").Replace(CDecimalSeparator, ",")).Trim
        End Set
    End Property
    Public ReadOnly Property ItemDate(vIndex As Integer, vDéfaut As Date) As Date
        Get
            Return If(vIndex >= 0 AndAlso vIndex < Count, SP_DateConv(MyBase.Item(vIndex).Trim, vDéfaut), vDéfaut)
        End Get
    End Property
    Public ReadOnly Property ItemDate(vIndex As Integer) As Date
        Get
            Return If(vIndex >= 0 AndAlso vIndex < Count, SP_DateConv(MyBase.Item(vIndex).Trim, Date.MinValue), Date.MinValue)
        End Get
    End Property

    Public Function ItemDateIndex(ByRef vIndex As Integer, vDéfaut As Date) As Date

        Dim DD As Date = If(vIndex >= 0 AndAlso vIndex < Count, SP_DateConv(MyBase.Item(vIndex).Trim, vDéfaut), vDéfaut)
        vIndex += 1 : ItemDateIndex = DD
    End Function
    ''' <summary>
    ''' A numeric entry is matched against the enum's values, and other text must equal a member
    ''' name exactly. Empty or out-of-range entries return the first value in GetValues order, and
    ''' text that matches nothing yields the default value of T.
    ''' </summary>
    Public Function ItemEnum(Of T)(vIndex As Integer) As T
        Dim Valeurs As Array = [Enum].GetValues(GetType(T))
        If vIndex >= 0 AndAlso vIndex < Count Then
            Dim ii As Integer, EEnum As Object
            Dim texte = MyBase.Item(vIndex).Trim
            If Integer.TryParse(texte, ii) Then
                For Each EEnum In Valeurs
                    If CInt(EEnum) = ii Then Return CType(EEnum, T)
                Next
            ElseIf Not String.IsNullOrEmpty(texte) Then
                For Each EEnum In Valeurs
                    If EEnum.ToString() = texte Then Return CType(EEnum, T)
                Next
            Else
                Return CType(Valeurs.GetValue(0), T)
            End If
        Else
            Return CType(Valeurs.GetValue(0), T)
        End If
    End Function
    Public Function ItemMajMin() As String
        For Index As Integer = 0 To Count - 1
            Dim Chaine = MyBase.Item(Index).Trim
            ' Entries are rewritten in place, trimmed, with the first letter upper case and the
            ' rest lower case, so "jean " becomes "Jean". The result joins all entries with
            ' spaces, empty ones included.
            If Not String.IsNullOrEmpty(Chaine) Then MyBase.Item(Index) = Chaine.Substring(0, 1).ToUpper & Chaine.Substring(1).ToLower
        Next
        ItemMajMin = String.Join(" ", ToArray())
    End Function
    ReadOnly Property ItemPrix(vIndex As Integer, vSaison As Boolean) As String
        Get
            If vIndex >= 0 AndAlso vIndex < Count Then
                ' A zero or unparseable price gives an empty string; otherwise the integer is
                ' grouped with no decimals and followed by CFranc when vSaison is True, else by
                ' CEuro.
                Dim EPrix As Integer = SPC_ConvInteger(Item(vIndex).Trim)
                Return If(EPrix <> 0, String.Format("{0:#,0.} {1}", EPrix, If(vSaison, CFranc, CEuro)), String.Empty)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only the first space-separated token is parsed, as day/month/year with "-" treated as "/";
    ''' missing parts read as 0.
    ''' </summary>
    Private ReadOnly Property SP_DateConv(vTexte As String, vDéfaut As Date) As Date
        Get
            Dim ADate As Date = vDéfaut
            If Not String.IsNullOrEmpty(vTexte) Then
                Dim Jour, Mois, Année As Integer
                Dim TexteT As ClsTable = New ClsTable(vTexte, " ", 1)
                Dim SplitT = New ClsTable(TexteT.ItemTrim(0).Replace("-", "/"), "/", 3)
                Jour = SplitT.ItemInt(0)
                Mois = SplitT.ItemInt(1)
                Année = SplitT.ItemInt(2)
                ' Two-digit years pivot on (current year + 5) mod 100: when that is 29, 24 becomes
                ' 124 and then 2024, while 85 becomes 1985.
                If Année < 100 Then
                    If Année < (Date.Today.Year + 5) Mod 100 Then Année += 100
                    Année += 1900
                End If
                TexteT = Nothing
                ' The checks are nested so that DaysInMonth is called only with a year and month
                ' already known to be valid, since it throws otherwise; any invalid part leaves
                ' vDéfaut.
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
            ' .Date drops any time part, including one carried by vDéfaut.
            Return ADate.Date
        End Get
    End Property
End Class
