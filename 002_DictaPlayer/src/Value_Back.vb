' Shared helpers that coerce loosely typed values, including Nothing, DBNull and strings, into
' Double, Integer, Decimal, Boolean, String, Guid and Date, mostly returning a zero-like default
' instead of raising. The _DBNull variants reuse the plain converters and turn their default
' results into DBNull.Value. Further groups convert between images, streams and byte arrays,
' format dates and German weekday names, filter text down to XML-legal characters, and render byte
' counts and second counts as readable text. The members hold no state and need no call order, so
' each can be used on its own.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Friend Class Value_Back
#Region "Convert to Double"


    ''' <summary>
    ''' Late-bound on Object, so any failure, including Nothing or a non-numeric string, is caught
    ''' and yields 0.0.
    ''' </summary>
    Public Shared ReadOnly Property CDouble(ByVal Item_value As Object) As Double
        Get
            Try
                If Item_value.ToString.Length = 0 Then Return 0.0
                ' Negatives come back negated, so the result is never below zero: -3.5 gives 3.5.
                If Item_value < 0 Then Return ((0 - Item_value))
                Return Item_value
            Catch ex As Exception
                Return 0.0
            End Try
        End Get

    End Property
#End Region
#Region "Zahlen extrahieren"


    ''' <summary>
    ''' Keeps only single characters IsNumeric accepts plus '-', ',', '.' and uppercase 'X', in
    ''' their original order: "Ab-1,5X kg" gives "-1,5X".
    ''' </summary>
    Public Shared ReadOnly Property Zahl_Extract_From_String(ByVal Item_String As String) As String
        Get
            Dim Extracted As String = ""
            For i As Integer = 0 To Item_String.Length - 1
                If IsNumeric(Item_String.Substring(i, 1)) Then
                    Extracted += Item_String.Substring(i, 1)
                ElseIf Item_String.Substring(i, 1) = "-" Then
                    Extracted += "-"
                ElseIf Item_String.Substring(i, 1) = "," Then
                    Extracted += ","
                ElseIf Item_String.Substring(i, 1) = "." Then
                    Extracted += "."
                ElseIf Item_String.Substring(i, 1) = "X" Then
                    Extracted += "X"
                End If
            Next

            Return Extracted
        End Get

    End Property
#End Region
#Region "Convert to Integer"
    ''' <summary>
    ''' Nothing, empty text and the infinity sign all give 0, as does any text IsNumeric rejects.
    ''' </summary>
    Public Shared ReadOnly Property CInteger(ByVal IntegerValue As Object) As Integer
        Get
            If IntegerValue Is Nothing Then Return 0
            If IntegerValue.ToString.Length = 0 Then Return 0
            If IntegerValue.ToString = "∞" Then Return 0
            If IsNumeric(IntegerValue.ToString) Then
                ' CInt rounds to the nearest even integer, so "2.5" gives 2 and "3.5" gives 4;
                ' numeric text outside the Integer range raises OverflowException.
                Return CInt(IntegerValue.ToString)
            Else
                Return 0
            End If
        End Get

    End Property

    Public Shared ReadOnly Property CInteger_DBNull(ByVal IntegerValue As Object) As Object
        Get
            If IntegerValue = Nothing Then Return DBNull.Value
            If IntegerValue.ToString.Length = 0 Then Return DBNull.Value
            ' Any input CInteger maps to 0, a real zero included, becomes DBNull.Value; "abc"
            ' gives DBNull and "7" gives a boxed 7.
            If CInteger(IntegerValue) = 0 Then
                Return DBNull.Value
            Else
                Return CInteger(IntegerValue)
            End If

        End Get
    End Property
#End Region

#Region "Convert to Decimal"


    Public Shared ReadOnly Property CDecimal(ByVal DecimalValue As Object) As Decimal
        Get
            Dim value As Decimal
            If IsDBNull(DecimalValue) Then Return 0.0
            If DecimalValue = Nothing Then Return 0.0

            ' The late-bound argument is parsed as text under the current culture, and anything
            ' unparsable gives 0.
            If Decimal.TryParse(DecimalValue, value) Then
                Return value
            Else
                Return 0.0
            End If

        End Get
    End Property
#End Region

#Region "Convert to Boolean"


    Public Shared ReadOnly Property CBoolean(ByVal _Boolean As Object) As Object
        Get
            If _Boolean Is Nothing Then Return False
            If IsDBNull(_Boolean) Then Return False
            If _Boolean.ToString.Length = 0 Then Return False
            ' CBool accepts numbers (nonzero is True) and "True"/"False" text; other text such as
            ' "yes" raises InvalidCastException, which is not caught here.
            Return CBool(_Boolean)

        End Get
    End Property
#End Region

#Region "Convert to String"


    Public Shared ReadOnly Property CString(ByVal _String As Object) As Object
        Get
            If _String Is Nothing Then Return ""
            If IsDBNull(_String) Then Return ""
            Return _String.ToString

        End Get
    End Property
#End Region

#Region "Convert to GUID"


    ''' <summary>
    ''' Returning Nothing from a Guid property yields Guid.Empty, and so does any input that skips
    ''' the If below.
    ''' </summary>
    Public Shared ReadOnly Property CUnique(ByVal _GUID As Object) As Guid
        Get
            If _GUID Is Nothing Then Return Nothing
            ' Only 36-character text, the hyphenated 8-4-4-4-12 form, is parsed; a 36-character
            ' string that is not a GUID raises FormatException from the constructor.
            If Not IsDBNull(_GUID) And _GUID.ToString.Length = 36 Then
                Return New Guid(_GUID.ToString)
            End If


        End Get
    End Property
#End Region
#Region "Convert to GUID_DBNULL"


    Public Shared ReadOnly Property CUnique_DBNull(ByVal _GUID As Object) As Object
        Get
            If _GUID = Nothing Then Return DBNull.Value
            If _GUID.ToString.Length = 0 Then Return DBNull.Value
            ' CUnique returns Guid.Empty for unparsable input, and comparing with Nothing tests
            ' for exactly that empty value.
            If CUnique(_GUID) = Nothing Then Return DBNull.Value
            Return CUnique(_GUID)

        End Get
    End Property
#End Region

#Region "Convert into Dataview"


    ''' <summary>
    ''' Turns "a,b" into "Convert(a, 'System.Guid'),Convert(b, 'System.Guid')" using DataColumn
    ''' expression syntax; Nothing or empty input gives an empty string.
    ''' </summary>
    Public Shared ReadOnly Property CDataviewFilterGUID(ByVal _GUIDs As String) As Object
        Get
            Dim Filter As String = ""
            If Not _GUIDs Is Nothing Then
                If _GUIDs.Length > 0 Then
                    For Each GuidItem As String In _GUIDs.Split(",")
                        ' Each item goes in verbatim, spaces and quotes included, with a trailing
                        ' comma.
                        Filter &= "Convert(" & GuidItem & ", 'System.Guid'),"
                    Next
                    ' Removes the comma left after the last item.
                    Filter = Filter.Remove(Filter.Length - 1)
                Else : Filter = ""
                End If
            Else
                Filter = ""
            End If

            Return Filter
        End Get
    End Property
#End Region

#Region "Convert to Date"


    ''' <summary>
    ''' Empty text or text IsDate rejects yields Nothing, which for Date is MinValue; Nothing as
    ''' input raises on ToString.
    ''' </summary>
    Public Shared ReadOnly Property CDatum(ByVal Datestring As Object) As Date
        Get
            If Datestring.ToString.Length = 0 Then Return Nothing
            If IsDate(Datestring) Then
                ' CDate reads the text under the current culture.
                Return CDate(Datestring)
            Else
                Return Nothing
            End If

        End Get
    End Property
#End Region

#Region "Convert to DBNull Date"


    ''' <summary>
    ''' Returns the original object unchanged, not a converted Date, when IsDate accepts it.
    ''' </summary>
    Public Shared ReadOnly Property CDatum_DBNull(ByVal Datestring As Object) As Object
        Get
            If Datestring.ToString.Length = 0 Then Return DBNull.Value
            If IsDate(Datestring) Then
                ' A Date equal to its default value (MinValue) compares equal to Nothing and
                ' becomes DBNull.
                If Datestring = Nothing Then
                    Return DBNull.Value
                Else
                    Return Datestring
                End If
            Else
                Return DBNull.Value
            End If

        End Get
    End Property
#End Region

#Region "SQL Date Value"


    Public Shared ReadOnly Property SQL_Date(ByVal Datestring As Date) As String
        Get
            ' Builds a month-first literal without zero padding, whatever the culture: month 3,
            ' day 5, year Y gives "#3/5/Y#".
            Return ("#" & CStr(DatePart(DateInterval.Month, Datestring)) & "/" & CStr(DatePart(DateInterval.Day, Datestring)) & "/" & CStr(DatePart(DateInterval.Year, Datestring)) & "#")
        End Get
    End Property
#End Region

#Region "Bilder konvertieren"


    Public Shared ReadOnly Property CImageToByte(ByVal _Image As System.Drawing.Image, ByVal Imageformat As Imaging.ImageFormat) As Byte()
        Get
            If _Image Is Nothing Then Return Nothing
            Dim _MemoryStream As New System.IO.MemoryStream
            _Image.Save(_MemoryStream, Imageformat)
            Dim _Bytes(_MemoryStream.Length - 1) As Byte
            ' Save leaves the position at the end, so without this rewind Read copies nothing and
            ' the array stays all zero.
            _MemoryStream.Position = 0
            _MemoryStream.Read(_Bytes, 0, _MemoryStream.Length)
            Return _Bytes
        End Get
    End Property

    ''' <summary>
    ''' Needs a seekable stream for Position and Length, and always reads from the start, whatever
    ''' the earlier position.
    ''' </summary>
    Public Shared Function StreamToByteArray(inputStream As IO.Stream) As Byte()
        If inputStream Is Nothing Then Return Nothing
        inputStream.Position = 0

        Dim returnByteArray(inputStream.Length - 1) As Byte
        Dim byteCounter = 0
        ' Read may return fewer bytes than asked for, so the loop continues until Length bytes are
        ' in the array.
        While (byteCounter < inputStream.Length)
            byteCounter += inputStream.Read(returnByteArray, byteCounter, Convert.ToInt32(inputStream.Length) - byteCounter)
        End While
        Return returnByteArray

    End Function

    ''' <summary>
    ''' The MemoryStream wraps the given array rather than a copy, cannot grow, and writes through
    ''' it change that array.
    ''' </summary>
    Public Shared Function ByteArrayToStream(inputByte() As Byte) As System.IO.Stream
        If inputByte Is Nothing Then Return Nothing
        Return New System.IO.MemoryStream(inputByte)
    End Function

    ''' <summary>
    ''' Undecodable data yields Nothing, while a Nothing array raises in the MemoryStream
    ''' constructor before the Try.
    ''' </summary>
    Public Shared ReadOnly Property CBytesToImage(ByVal _Bytes() As Byte) As System.Drawing.Image
        Get
            Dim _MemoryStream As New System.IO.MemoryStream(_Bytes)
            Try
                ' The stream stays open because an image from Image.FromStream needs its stream
                ' for as long as the image is used.
                Return System.Drawing.Image.FromStream(_MemoryStream)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
#End Region
#Region "Date Handling"


    Public Shared ReadOnly Property Date_Short(ByVal Date_string As String) As String
        Get
            ' VB string comparison treats Nothing as equal to "", so both return empty text.
            If Date_string = "" Or Date_string Is Nothing Then
                Return ""
            Else
                Return Format(Date_string, "Short Date")

            End If


        End Get
    End Property

    ''' <summary>
    ''' Maps DayOfWeek (Sunday = 0) to a Monday-based index: Monday 1 gives 0, Saturday 6 gives 5,
    ''' Sunday 0 gives 6, matching DayIndex_Wochentag.
    ''' </summary>
    Public Shared ReadOnly Property Date_WeekDay(ByVal Date_Value As Date) As Integer
        Get
            If Date_Value.ToString = "" Then
                Return 0
            Else
                If Date_Value.DayOfWeek > 0 Then
                    Return Date_Value.DayOfWeek - 1
                Else
                    Return 6
                End If

            End If


        End Get
    End Property

    ''' <summary>
    ''' Index 0 is Monday, as produced by Date_WeekDay; indexes outside 0 to 6 give "".
    ''' </summary>
    Public Shared ReadOnly Property DayIndex_Wochentag(ByVal Day_index As Integer) As String
        Get

            If Day_index.ToString = "" Then
                Return ""
            Else
                Dim Return_String As String = ""
                Select Case (Day_index)
                    Case 0 : Return_String = "Montag"
                    Case 1 : Return_String = "Dienstag"
                    Case 2 : Return_String = "Mittwoch"
                    Case 3 : Return_String = "Donnerstag"
                    Case 4 : Return_String = "Freitag"
                    Case 5 : Return_String = "Samstag"
                    Case 6 : Return_String = "Sonntag"
                End Select
                Return Return_String

            End If


        End Get
    End Property

    ''' <summary>
    ''' Reads DayOfWeek directly, so no Monday-based index is involved.
    ''' </summary>
    Public Shared ReadOnly Property Day_Wochentag_Short(ByVal Datum As Date) As String
        Get

            If Datum.ToString = "" Then
                Return ""
            Else
                Dim Return_String As String = ""
                Select Case (Datum.DayOfWeek)
                    Case DayOfWeek.Sunday : Return_String = "So"
                    Case DayOfWeek.Monday : Return_String = "Mo"
                    Case DayOfWeek.Tuesday : Return_String = "Di"
                    Case DayOfWeek.Wednesday : Return_String = "Mi"
                    Case DayOfWeek.Thursday : Return_String = "Do"
                    Case DayOfWeek.Friday : Return_String = "Fr"
                    Case DayOfWeek.Saturday : Return_String = "Sa"

                End Select
                Return Return_String

            End If


        End Get
    End Property

#End Region

    ''' <summary>
    ''' Drops characters outside the XML 1.0 character ranges and also the registered sign: "A"
    ''' &amp; ChrW(1) &amp; "B" gives "AB".
    ''' </summary>
    Public Shared Function XMLCharacters(ByVal Content As String) As String
        Dim output As StringBuilder = New StringBuilder()
        Dim ch As Char
        If Content Is Nothing OrElse Content = String.Empty Then Return String.Empty

        For i As Integer = 0 To Content.Length - 1
            ch = Content(i)
            ' AscW of a single UTF-16 unit never exceeds &HFFFF, so surrogate halves match no kept
            ' range and characters beyond the Basic Multilingual Plane are removed.
            Dim isLegal As Boolean = (ch = ChrW(&H9) OrElse ch = ChrW(&HA) OrElse ch = ChrW(&HD) OrElse
                                      (ch >= ChrW(&H20) AndAlso ch <= ChrW(&HD7FF) AndAlso ch <> "®"c) OrElse
                                      (ch >= ChrW(&HE000) AndAlso ch <= ChrW(&HFFFD)) OrElse
                                      (AscW(ch) >= &H10000 AndAlso AscW(ch) <= &H10FFFF))
            If isLegal Then output.Append(ch)
        Next
        Return output.ToString()
    End Function

    ''' <summary>
    ''' Picks the largest unit whose power of 1024 fits: 1536 gives "1.50 KB", 500 gives "500
    ''' Bytes", and values below 1, zero or negatives, give "".
    ''' </summary>
    Public Shared ReadOnly Property Numeric2Bytes(ByVal b As Double) As String
        Get
            Dim tmp As String = ""
            Dim strUnit(8) As String
            strUnit(0) = "Bytes"
            strUnit(1) = "KB"
            strUnit(2) = "MB"
            strUnit(3) = "GB"
            strUnit(4) = "TB"
            strUnit(5) = "PB"
            strUnit(6) = "EB"
            strUnit(7) = "ZB"
            strUnit(8) = "YB"
            Dim i As Integer
            ' Scanning from YB downward makes the first match the largest fitting unit.
            For i = UBound(strUnit) To 0 Step -1
                If b >= (1024 ^ i) Then
                    tmp = ThreeNonZeroDigits(b / (1024 ^ i)) & " " & strUnit(i)
                    Exit For
                End If
            Next
            Return tmp
        End Get
    End Property
    ''' <summary>
    ''' Keeps about three significant digits: 100 and above rounded to an integer, 10 and above with
    ''' one decimal, otherwise two; separators follow the current culture.
    ''' </summary>
    Private Shared Function ThreeNonZeroDigits(ByVal value As Double) As String
        If value >= 100 Then
            Return Format(CInt(value))
        ElseIf value >= 10 Then
            Return Format(value, "0.0")
        Else
            Return Format(value, "0.00")
        End If
    End Function

    ''' <summary>
    ''' Returns unpadded hours:minutes:seconds: 3725 gives "1:2:5" and 90.5 gives "0:1:30.5".
    ''' </summary>
    Public Shared Function SecondsToTime(seconds As Single) As String
        Dim sek As String = seconds Mod 60
        ' sek is held as text and converted back to a number here; subtracting it first leaves a
        ' whole number of minutes before dividing.
        Dim minutes As String = CSng((seconds - sek) / 60) Mod 60
        Dim hours As String = CSng((seconds - sek - (minutes * 60)) / 3600)
        Dim back As String = (hours) & ":" & minutes & ":" & sek
        Return back
    End Function
End Class
