Imports WelleFen

''' <summary>
''' WelleFen.clsCom: date formatting and the shortening of text that does not fit.
''' </summary>
Public Class WelleFenComTests

    <Fact>
    Public Sub FormattedDate_WesternSeparatorsAndJapaneseEra()
        Dim dte As New Date(2019, 5, 7, 8, 9, 10)
        ' The first two characters pick the style: 00 uses slashes, 01 uses hyphens and colons, 02
        ' uses no separators and 10 uses the Japanese era. The letters after them pick the parts,
        ' with no zero padding.
        Assert.Equal("2019/5/7", clsCom._GetFormattedDate(dte, "00YMD"))
        Assert.Equal("2019-5-7 8:9:10", clsCom._GetFormattedDate(dte, "01YMDHNS"))
        Assert.Equal("201957", clsCom._GetFormattedDate(dte, "02YMD"))
        Assert.Equal("令和1年5月7日", clsCom._GetFormattedDate(dte, "10YMD"))
        ' The last day before the new era still gets the previous era's name and its year 31.
        Assert.Equal("平成31年4月30日", clsCom._GetFormattedDate(New Date(2019, 4, 30), "10YMD"))
        ' Too short a format and dates out of range give "".
        Assert.Equal("", clsCom._GetFormattedDate(dte, "0"))
        Assert.Equal("", clsCom._GetFormattedDate(New Date(1850, 1, 1), "00YMD"))
    End Sub

    <Fact>
    Public Sub DrawSizeWidth_ShortensWithDotsOnlyPastTheWidth()
        Dim objFont As New Font(FontFamily.GenericSansSerif, 10)
        Dim strText As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sngWidth As Single
        ' With no width limit the text stays whole, and sngWidth receives its drawn width, which
        ' serves below as the full-width reference.
        Assert.True(clsCom.fblnGet_DrawSizeWidth(New PictureBox, objFont, Color.Black, strText, sngWidth))
        Assert.Equal("ABCDEFGHIJKLMNOPQRSTUVWXYZ", strText)
        Dim sngFull As Single = sngWidth

        ' With half the full width as the limit, characters are dropped from the end and .. is
        ' appended. sngWidth then reports the limit itself rather than the text's measured width.
        clsCom.fblnGet_DrawSizeWidth(New PictureBox, objFont, Color.Black, strText, sngWidth, sngFull / 2)
        Assert.EndsWith("..", strText)
        Assert.True(strText.Length < 20)
        Assert.Equal(sngFull / 2, sngWidth)

        ' Without blnContinue the text is cut with no marker.
        strText = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        clsCom.fblnGet_DrawSizeWidth(New PictureBox, objFont, Color.Black, strText, sngWidth, sngFull / 2, False)
        ' The cut text still begins with the first letters, so cutting removes characters from the
        ' end.
        Assert.StartsWith("ABC", strText)
        Assert.DoesNotContain(".", strText)

        ' With the marker on, a width that no character fits gives "", one that only "A" fits
        ' keeps "A".
        strText = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        ' A limit of 1 leaves no room for even one character, so the result is empty.
        clsCom.fblnGet_DrawSizeWidth(New PictureBox, objFont, Color.Black, strText, sngWidth, 1)
        Assert.Equal("", strText)
        Dim strOne As String = "A"
        ' Measuring "A" alone gives the width of one character, which becomes the limit for the
        ' full alphabet below.
        clsCom.fblnGet_DrawSizeWidth(New PictureBox, objFont, Color.Black, strOne, sngWidth)
        strText = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        clsCom.fblnGet_DrawSizeWidth(New PictureBox, objFont, Color.Black, strText, sngWidth, sngWidth)
        ' That limit leaves no room for .. after the A, yet the A is kept unmarked instead of
        ' being emptied as in the 1-unit case.
        Assert.Equal("A", strText)
    End Sub

    <Fact>
    Public Sub DrawSizeWidthOfATable_KeepsTheDisplayTextOfEveryColumnType()
        Dim objFont As New Font(FontFamily.GenericSansSerif, 10)
        Dim datData As New DataTable
        datData.Columns.Add("D", GetType(Date))
        datData.Columns.Add("N", GetType(Decimal))
        datData.Columns.Add("I", GetType(Integer))
        datData.Rows.Add(New Date(2019, 5, 7), 1.5D, DBNull.Value)
        Dim datRes As DataTable = Nothing
        Dim sngWidth() As Single = Nothing
        ' Each cell becomes its display text: the Date column uses the 10YMD era format, the
        ' Decimal its plain form and DBNull an empty string. One width comes back for each column.
        clsCom._GetDrawSizeWidth(datData, objFont, "10YMD", Color.Black, datRes, sngWidth)
        Assert.Equal({"令和1年5月7日", "1.5", ""}, datRes.Rows(0).ItemArray)
        Assert.Equal(3, sngWidth.Length)

        ' clsPrintDrawing's table form stores the empty and the shortened text too.
        datData.Rows.Add(New Date(2019, 5, 7), 2D, 123456789)
        ' The print form takes a width limit of 40 instead of a date format. The nine-digit
        ' integer exceeds it and is shortened with .., while row 0's null stays empty.
        clsPrintDrawing._GetDrawSizeWidth(datData, objFont, Color.Black, datRes, sngWidth, 40)
        Assert.Equal("", datRes.Rows(0)("I"))
        Assert.EndsWith("..", CStr(datRes.Rows(1)("I")))
    End Sub

End Class
