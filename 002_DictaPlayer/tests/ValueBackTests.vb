Imports System.Drawing.Imaging
Imports System.Globalization

Public Class ValueBackTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test runs under the invariant
        ' culture: "12.5" parses with a dot and Numeric2Bytes writes "1.50", whatever the
        ' machine's settings.
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    <Fact>
    Public Sub NumbersGiveTheirDefaultForEmptyOrUnparsableInput()
        Assert.Equal(2.5, Value_Back.CDouble("-2.5"))
        Assert.Equal(0.0, Value_Back.CDouble(""))
        Assert.Equal(0.0, Value_Back.CDouble("abc"))
        ' CInteger rounds rather than truncates, so 12.6 becomes 13; empty input, Nothing and
        ' non-numeric text all fall back to 0.
        Assert.Equal(13, Value_Back.CInteger("12.6"))
        Assert.Equal(0, Value_Back.CInteger(Nothing))
        Assert.Equal(0, Value_Back.CInteger("∞"))
        Assert.Equal(0, Value_Back.CInteger("zwölf"))
        Assert.Equal(12.5D, Value_Back.CDecimal("12.5"))
        Assert.Equal(0D, Value_Back.CDecimal(DBNull.Value))
        Assert.Equal(0D, Value_Back.CDecimal("abc"))
    End Sub

    <Fact>
    Public Sub CBooleanDefaultsEmptyInputAndThrowsOnOtherText()
        Assert.False(Value_Back.CBoolean(Nothing))
        Assert.False(Value_Back.CBoolean(DBNull.Value))
        Assert.True(Value_Back.CBoolean("True"))
        Assert.True(Value_Back.CBoolean(1))
        ' Unlike the numeric converters, CBoolean has a default only for Nothing and DBNull. Text
        ' that is not a Boolean literal, such as "ja", throws instead of giving False.
        Assert.Throws(Of InvalidCastException)(Function() Value_Back.CBoolean("ja"))
    End Sub

    <Fact>
    Public Sub CUniqueParsesOnlyTheHyphenatedForm()
        Dim Id = Guid.NewGuid
        Assert.Equal(Id, Value_Back.CUnique(Id.ToString))
        ' The "N" format holds the same 32 hex digits without hyphens, yet it still gives
        ' Guid.Empty.
        Assert.Equal(Guid.Empty, Value_Back.CUnique(Id.ToString("N")))
        Assert.Equal(Guid.Empty, Value_Back.CUnique(Nothing))
        ' Each comma-separated item is wrapped in a Convert to System.Guid, and the results are
        ' joined with commas again.
        Assert.Equal("Convert(a, 'System.Guid'),Convert(b, 'System.Guid')", Value_Back.CDataviewFilterGUID("a,b"))
        Assert.Equal("", Value_Back.CDataviewFilterGUID(Nothing))
    End Sub

    <Fact>
    Public Sub DatesConvertAndFormatAsStated()
        Assert.Equal(New Date(2024, 1, 31), Value_Back.CDatum("2024-01-31"))
        Assert.Equal(Date.MinValue, Value_Back.CDatum("kein Datum"))
        Assert.Equal(Date.MinValue, Value_Back.CDatum(""))
        ' The time of day is dropped, and the date comes out as month/day/year between # signs.
        Assert.Equal("#1/2/2024#", Value_Back.SQL_Date(New Date(2024, 1, 2, 13, 5, 0)))
        ' The parts are not zero-padded: 125 s is 0 h, 2 min, 5 s, and 3725 s is 3600 + 120 + 5,
        ' so 1:2:5.
        Assert.Equal("0:2:5", Value_Back.SecondsToTime(125))
        Assert.Equal("1:2:5", Value_Back.SecondsToTime(3725))
    End Sub

    <Fact>
    Public Sub WeekdaysCountFromMonday()
        ' 2 June 2024 is a Sunday, which maps to 6; the Monday after it maps to 0.
        Dim Sonntag = New Date(2024, 6, 2)
        Assert.Equal(6, Value_Back.Date_WeekDay(Sonntag))
        Assert.Equal(0, Value_Back.Date_WeekDay(Sonntag.AddDays(1)))
        Assert.Equal("Sonntag", Value_Back.DayIndex_Wochentag(Value_Back.Date_WeekDay(Sonntag)))
        Assert.Equal("Montag", Value_Back.DayIndex_Wochentag(0))
        Assert.Equal("", Value_Back.DayIndex_Wochentag(7))
        Assert.Equal("So", Value_Back.Day_Wochentag_Short(Sonntag))
    End Sub

    <Fact>
    Public Sub ImagesAndStreamsRoundTrip()
        Dim Bytes = Value_Back.CImageToByte(New Bitmap(3, 2), ImageFormat.Png)
        Assert.Equal(New Size(3, 2), Value_Back.CBytesToImage(Bytes).Size)
        Assert.Null(Value_Back.CBytesToImage({1, 2, 3}))
        Dim Strom = Value_Back.ByteArrayToStream(Bytes)
        ' With the position at the end, the assertion shows that StreamToByteArray returns the
        ' whole stream, not only what follows the current position.
        Strom.Position = Strom.Length
        Assert.Equal(Bytes, Value_Back.StreamToByteArray(Strom))
    End Sub

    <Fact>
    Public Sub XMLCharactersDropsWhatXmlForbidsAndTheRegisteredSign()
        ' The tab and € stay. ChrW(1), ® and the surrogate pair ChrW(&HD83D) ChrW(&HDE00) are all
        ' removed.
        Assert.Equal("a" & vbTab & "b€", Value_Back.XMLCharacters("a" & vbTab & ChrW(1) & "®b€" & ChrW(&HD83D) & ChrW(&HDE00)))
        Assert.Equal("", Value_Back.XMLCharacters(Nothing))
    End Sub

    <Fact>
    Public Sub Numeric2BytesPicksTheLargestUnitWithThreeDigits()
        ' 1536 / 1024 is 1.5, shown with three significant digits as 1.50. A value below one byte
        ' gives an empty string.
        Assert.Equal("1.50 KB", Value_Back.Numeric2Bytes(1536))
        Assert.Equal("12.0 MB", Value_Back.Numeric2Bytes(12 * 1024 ^ 2))
        Assert.Equal("123 Bytes", Value_Back.Numeric2Bytes(123))
        Assert.Equal("", Value_Back.Numeric2Bytes(0.5))
    End Sub
End Class
