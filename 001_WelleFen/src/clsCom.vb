' Shared helpers for screen display: measuring text height and width with GDI+ on a throwaway
' PictureBox, cutting text to a width with a ".." marker, formatting and range-checking dates,
' showing message boxes, and converting colors, flags and font styles. The DataTable overload of
' _GetDrawSizeWidth ties most of them together: each cell is classified by _GetDataType, dates are
' rendered by _GetFormattedDate (which checks range with _IsDate2 and names weekdays with
' _GetWeekDay), and every text is measured and cut by fblnGet_DrawSizeWidth, which asks _GetLenB
' how many characters to drop. _ColorList builds its lists by running each COLOR_RGB entry through
' _GetColorName and _GetColor. All members are Shared, and the only shared state is the font,
' color, padding and date-range fields.
Option Strict On
Option Explicit On

''' <summary>
''' 画面表示用の，定数，変数，関数を集める
''' </summary>
Public Class clsCom
#Region "定数定義"

    ''' <summary>パラメータで複数の値を持つときのセパレータ文字（スペース）</summary>
    Public Const STRING_SP As String = "_@_"
    ''' <summary>パラメータで複数の値を持つときのセパレータ文字（#@@@@@#）</summary>
    Public Const STRING_SP2 As String = "#@@@@@#"
    ''' <summary>一般表示タイトル</summary>
    Public Const m_strTitle As String = "APPLICATION"

    Public Shared FONT_BASE As Font = New Font("ＭＳ ゴシック", 10)
    ''' <summary>初期文字色（黒）</summary>
    Public Shared COLOR_FORE As Color = System.Drawing.Color.Black
    ''' <summary>初期背景色（白）</summary>
    Public Shared COLOR_BACK As Color = System.Drawing.Color.White
    ''' <summary>罫線色</summary>
    Public Shared COLOR_LINE As Color = System.Drawing.Color.LightGray
    ''' <summary>行背景色（交互）</summary>
    Public Shared COLOR_ALTERNATIVE As Color = System.Drawing.Color.Honeydew
    ''' <summary>タイトル背景色（白煙）</summary>
    Public Shared COLOR_COLUMNHEADER As Color = System.Drawing.Color.WhiteSmoke
    ''' <summary>行ヘッダー背景色</summary>
    Public Shared COLOR_ROWHEADER As Color = System.Drawing.Color.Gainsboro

    ''' <summary>
    ''' Padding added to every measured height in _GetDrawSizeHeight and, through
    ''' fblnGet_DrawSizeWidth, to every measured width as well.
    ''' </summary>
    Public Shared NUM_ADJUSTMENT_HEIGHT As Integer = 4

#End Region

#Region "変数定義"
    ''' <summary>
    ''' Two copies of the same bounds: this pair is used by _IsDate2, which compares in minutes,
    ''' while the gVALID pair is used by _IsDate and _GetDateObject, which compare in seconds.
    ''' </summary>
    Private Shared m_dteMinDate As Date = CDate("1900/01/01 00:00:00")
    Private Shared m_dteMaxDate As Date = CDate("2999/12/31 23:59:59")
    ''' <summary>日付チェック範囲開始</summary>
    Private Shared gVALID_DATE_S As DateTime = CDate("1900/01/01 00:00:00")
    ''' <summary>日付チェック範囲終了</summary>
    Private Shared gVALID_DATE_E As DateTime = CDate("2999/12/31 23:59:59")
    ''' <summary>
    ''' HTML-style "#RRGGBB" strings in ascending hex order; _ColorList turns each entry into a name
    ''' and a Color, in this order.
    ''' </summary>
    Public Shared COLOR_RGB As String() = {"#000000", "#000080", "#00008B", "#0000CD", "#0000FF", "#006400", "#008000", "#008080", "#008B8B", "#00BFFF", "#00CED1", "#00FA9A", _
                                    "#00FF00", "#00FF7F", "#00FFFF", "#191970", "#1E90FF", "#20B2AA", "#228B22", "#2E8B57", "#2F4F4F", "#32CD32", "#3CB371", "#40E0D0", _
                                    "#4169E1", "#4682B4", "#483D8B", "#48D1CC", "#4B0082", "#556B2F", "#5F9EA0", "#6495ED", "#66CDAA", "#696969", "#6A5ACD", "#6B8E23", _
                                    "#708090", "#778899", "#7B68EE", "#7CFC00", "#7FFF00", "#7FFFD4", "#800000", "#800080", "#808000", "#808080", "#87CEEB", "#87CEFA", _
                                    "#8A2BE2", "#8B0000", "#8B008B", "#8B4513", "#8FBC8B", "#90EE90", "#9370DB", "#9400D3", "#98FB98", "#9932CC", "#9ACD32", "#A0522D", _
                                    "#A52A2A", "#A9A9A9", "#ADD8E6", "#ADFF2F", "#AFEEEE", "#B0C4DE", "#B0E0E6", "#B22222", "#B8860B", "#BA55D3", "#BC8F8F", "#BDB76B", _
                                    "#C0C0C0", "#C71585", "#CD5C5C", "#CD853F", "#D2691E", "#D2B48C", "#D3D3D3", "#D8BFD8", "#DA70D6", "#DAA520", "#DB7093", "#DC143C", _
                                    "#DCDCDC", "#DDA0DD", "#DEB887", "#E0FFFF", "#E6E6FA", "#E9967A", "#EE82EE", "#EEE8AA", "#F08080", "#F0E68C", "#F0F8FF", "#F0FFF0", _
                                    "#F0FFFF", "#F4A460", "#F5DEB3", "#F5F5DC", "#F5F5F5", "#F8F8FF", "#FA8072", "#FAEBD7", "#FAF0E6", "#FAFAD2", "#FDF5E6", "#FF0000", _
                                    "#FF00FF", "#FF1493", "#FF4500", "#FF6347", "#FF69B4", "#FF7F50", "#FF8C00", "#FFA07A", "#FFA500", "#FFB6C1", "#FFC0CB", "#FFD700", _
                                    "#FFDAB9", "#FFDEAD", "#FFE4B5", "#FFE4C4", "#FFE4E1", "#FFEBCD", "#FFEFD5", "#FFF0F5", "#FFF5EE", "#FFF8DC", "#FFFACD", "#FFFAF0", _
                                    "#FFFAFA", "#FFFF00", "#FFFFE0", "#FFFFF0", "#FFFFFF"}
#End Region

#Region "型宣言"
    '日付の表示形式（西暦or和暦）
    Public Enum gENUM_DATE_FORMAT1
        ''' <summary>
        ''' Chosen by the first character of the format code given to _GetFormattedDate; only 1
        ''' selects the Japanese era form, and every other digit falls to the Gregorian branch.
        ''' </summary>
        DATE_SEIREKI = 0
        DATE_WAREKI = 1
    End Enum

    '日付の表示形式（セパレートの種類）
    Public Enum gENUM_DATE_FORMAT2
        ''' <summary>
        ''' Chosen by the second character of the format code; SPRIT3 adds no separator and also
        ''' removes spaces from the result.
        ''' </summary>
        DATE_SPRIT1 = 0     'yyyy/MM/dd
        DATE_SPRIT2 = 1     'yyyy-MM-dd
        DATE_SPRIT3 = 2     'yyyyMMdd
    End Enum

    ''' <summary>
    ''' データタイプフラグ戻り値用列挙体
    ''' </summary>
    Public Enum gENUM_DATATYPE
        ''' <summary>変換対象文字列タイプ</summary>
        TYPE_STRING = 0
        ''' <summary>変換対象日付タイプ</summary>
        TYPE_DATE = 1
        ''' <summary>変換対象数値タイプ</summary>
        TYPE_INTEGER = 2
    End Enum
#End Region

#Region "関数、プロシージャ"

    ''' <summary>
    ''' 文字列幅をピクセル単位で取得（高さ）
    ''' </summary>
    ''' <returns>文字列の長さ</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetDrawSizeHeight( _
                        ByVal sdcColorFore As System.Drawing.Color, _
                        ByVal objFont As System.Drawing.Font) As Single

        ' The sample mixes kana, digits, Latin letters and symbols, so the height is that of one
        ' line holding all of them; the text itself is never drawn.
        Dim strSample As String = "あいうえお0123456789ABCabc#$/-"

        Dim sngDrawHeight As Single = 0         '文字列
        Dim intMaxSize As Integer = 1024        '取得最大文字列サイズ
        ' Default StringFormat with a 1024 layout width, so text this short is measured as a
        ' single line.
        Dim objStrFormat As New System.Drawing.StringFormat
        Dim objPictureBox As New PictureBox
        Dim objDrawSize As SizeF                '描画サイズ
        Dim intAdjustmentHeight As Integer = NUM_ADJUSTMENT_HEIGHT

        sngDrawHeight = 0


        objPictureBox.Refresh()

        ' A Graphics from an undisplayed PictureBox is enough for MeasureString; the control is
        ' disposed below together with the Graphics, brush and format.
        Dim objGraphics As Graphics = objPictureBox.CreateGraphics()
        Dim objBrush As New SolidBrush(System.Drawing.Color.FromArgb(sdcColorFore.ToArgb()))

        ' 文字列の描画幅を取得する        
        objDrawSize = objGraphics.MeasureString(strSample, objFont, intMaxSize, objStrFormat)
        ' For example, a measured height of 13.5 returns 17.5 with the padding of 4.
        sngDrawHeight = objDrawSize.Height + intAdjustmentHeight

        objGraphics.Dispose()
        objBrush.Dispose()
        objStrFormat.Dispose()
        objPictureBox.Dispose()

        Return sngDrawHeight

    End Function

    ''' <summary>
    ''' 文字列幅をピクセル単位で取得（幅）
    ''' </summary>
    ''' <returns>文字列の長さ</returns>
    ''' <remarks></remarks>
    Public Shared Sub _GetDrawSizeWidth( _
                        ByVal datData As DataTable, _
                        ByVal objFont As System.Drawing.Font, _
                        ByVal strDateFormat As String, _
                        ByVal sdcColorFore As System.Drawing.Color, _
                        ByRef datRes As DataTable, _
                        ByRef sngWidth() As Single, _
                        Optional ByVal sngMaxWidth As Single = -1, _
                        Optional ByVal blnContinue As Boolean = True)

        ' Outputs are reset first, so a Nothing table leaves the caller with Nothing in both.
        datRes = Nothing
        sngWidth = Nothing

        If IsNothing(datData) Then
            Exit Sub
        End If

        ' Display strings are written into this copy, whose columns all hold text; datData itself
        ' is never changed.
        datRes = datData.Clone()
        ' DataType can only be changed while the table has no rows, which is why the change
        ' happens on the empty clone before any row is imported.
        For Each objColumn As DataColumn In datRes.Columns
            objColumn.DataType = GetType(String)
        Next
        ' Rows are imported in the same order, so row index intRowLoop refers to the same row in
        ' datData and datRes when the text is written back below.
        For Each objRow As DataRow In datData.Rows
            datRes.ImportRow(objRow)
        Next

        Dim objPictureBox As New PictureBox
        Dim objCheck As Object = Nothing
        Dim sngDrawWidth As Single = 0
        Dim sngMaxWidth2 As Single = 0
        Dim strVal As String = ""


        sngDrawWidth = 0
        sngMaxWidth2 = 0

        ' One width per column, indexed like datData.Columns.
        ReDim sngWidth(0 To datData.Columns.Count - 1)
        For intColLoop As Integer = 0 To datData.Columns.Count - 1

            strVal = datData.Columns(intColLoop).ColumnName

            sngDrawWidth = 0
            ' The column name's width starts the column maximum, so a column is never narrower
            ' than its header; the header text is measured but not written anywhere.
            fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strVal, sngDrawWidth, sngMaxWidth, blnContinue)
            sngMaxWidth2 = sngDrawWidth

            For intRowLoop As Integer = 0 To datData.Rows.Count - 1

                ' Values are read from datData, not datRes, so the original type (Date, number,
                ' string) decides how each cell is rendered.
                objCheck = datData.Rows(intRowLoop).Item(intColLoop)

                If IsDBNull(objCheck) Then
                    objCheck = ""
                End If

                ' Anything that is neither String nor Date, including Nothing, numbers and
                ' Booleans, lands in Case Else.
                Select Case _GetDataType(objCheck)

                    Case gENUM_DATATYPE.TYPE_STRING
                        strVal = CType(objCheck, String)

                    Case gENUM_DATATYPE.TYPE_DATE
                        ' strDateFormat is the format code of _GetFormattedDate; an invalid code
                        ' or an out-of-range date yields "".
                        strVal = _GetFormattedDate(CType(objCheck, Date), strDateFormat)

                    Case Else
                        ' Every value that is neither String nor Date is shown as its text.
                        strVal = CStr(objCheck)

                End Select

                ' When sngMaxWidth is positive, strVal comes back cut to that width (with ".."
                ' when blnContinue), and the cut text is what datRes stores.
                fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strVal, sngDrawWidth, sngMaxWidth, blnContinue)
                datRes.Rows(intRowLoop).Item(intColLoop) = strVal

                ' sngDrawWidth is at most sngMaxWidth here, so the column width is capped in the
                ' same way as each cell.
                If sngDrawWidth > sngMaxWidth2 Then
                    sngMaxWidth2 = sngDrawWidth
                End If

            Next intRowLoop

            ' Result per column is max(header width, widest cell width), padding included.
            sngWidth(intColLoop) = sngMaxWidth2

        Next intColLoop

        objPictureBox.Dispose()

    End Sub

    ''' <summary>
    ''' 文字列幅をピクセル単位で取得（幅）
    ''' </summary>
    ''' <returns>文字列の長さ</returns>
    ''' <remarks></remarks>
    Public Shared Sub _GetDrawSizeWidth( _
                        ByVal strRange() As String, _
                        ByVal objFont As System.Drawing.Font, _
                        ByVal sdcColorFore As System.Drawing.Color, _
                        ByRef strText() As String, _
                        ByRef sngWidth() As Single, _
                        Optional ByVal sngMaxWidth As Single = -1, _
                        Optional ByVal blnContinue As Boolean = True)

        ' Same reset as the DataTable overload: a Nothing array returns Nothing in both outputs.
        strText = Nothing
        sngWidth = Nothing

        If IsNothing(strRange) Then
            Exit Sub
        End If

        Dim objPictureBox As New PictureBox
        Dim sngDrawWidth As Single = 0
        Dim strVal As String = ""

        sngDrawWidth = 0

        ' Both outputs are parallel to strRange: strText(i) is the possibly cut text and
        ' sngWidth(i) its width, with no maximum taken across entries.
        ReDim strText(0 To strRange.Length - 1)
        ReDim sngWidth(0 To strRange.Length - 1)

        For intRowLoop As Integer = 0 To strRange.Length - 1

            strVal = strRange(intRowLoop)
            sngDrawWidth = 0
            ' Each string is measured separately; sngMaxWidth <= 0 keeps every string whole.
            fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strVal, sngDrawWidth, sngMaxWidth, blnContinue)

            strText(intRowLoop) = strVal
            sngWidth(intRowLoop) = sngDrawWidth

        Next intRowLoop

        objPictureBox.Dispose()

    End Sub

    ''' <summary>
    ''' 描画して返す文字列を取得する
    ''' </summary>
    ''' <returns>文字列の長さ</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetDrawStringText( _
                        ByVal objFont As System.Drawing.Font, _
                        ByVal sdcColorFore As System.Drawing.Color, _
                        ByVal strText As String, _
                        ByVal sngWidth As Single, _
                        ByVal blnContinue As Boolean) As String

        ' sngWidth is passed ByVal here, so using it as both the width output and the maximum
        ' leaves the caller's value alone; the result is strText cut to fit sngWidth, with ".."
        ' when blnContinue.
        Dim strRes As String = strText
        Dim objPictureBox As New PictureBox

        If Not fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strRes, sngWidth, sngWidth, blnContinue) Then
            strRes = ""
        End If
        objPictureBox.Dispose()

        Return strRes

    End Function

    ''' <summary>
    ''' 文字列の描画時のサイズを取得する
    ''' </summary>
    ''' <returns>文字列の長さ</returns>
    ''' <remarks></remarks>
    Public Shared Function fblnGet_DrawSizeWidth( _
                        ByVal objPictureBox As System.Windows.Forms.PictureBox, _
                        ByVal objFont As System.Drawing.Font, _
                        ByVal sdcColorFore As System.Drawing.Color, _
                        ByRef strText As String, _
                        ByRef sngWidth As Single, _
                        Optional ByVal sngMaxWidth As Single = -1, _
                        Optional ByVal blnContinue As Boolean = True) As Boolean

        Dim blnReturn As Boolean = True
        Dim intMaxSize As Integer = 1024        '取得最大文字列サイズ
        Dim objStrFormat As New System.Drawing.StringFormat
        Dim objDrawSize As SizeF                '描画サイズ
        ' The height padding constant is reused as width padding, so every width is measured width
        ' + 4.
        Dim intAdjustmentWidth As Integer = NUM_ADJUSTMENT_HEIGHT

        ' The PictureBox belongs to the caller and is reused across calls; this method disposes
        ' only the Graphics, brush and StringFormat it creates.
        objPictureBox.Refresh()
        Dim objGraphics As Graphics = objPictureBox.CreateGraphics()
        Dim objBrush As New SolidBrush(System.Drawing.Color.FromArgb(sdcColorFore.ToArgb()))

        ' 文字列の描画幅を取得する        
        objDrawSize = objGraphics.MeasureString(strText, objFont, intMaxSize, objStrFormat)
        ' This width is what the caller gets when no maximum applies.
        sngWidth = objDrawSize.Width + intAdjustmentWidth

        ' A maximum of 0 or less (default -1) turns cutting off, and strText is left unchanged.
        If sngMaxWidth > 0 Then

            If sngWidth > sngMaxWidth Then

                Dim objTmpSize As SizeF
                Dim strText2 As String = ""
                Dim sngDraw As Single = 0
                ' Prefixes grow one character at a time; strText2 always holds the longest prefix
                ' that fit, so the first prefix that overflows ends the search.
                For intLoop As Integer = 1 To strText.Length

                    ' Each prefix is measured from scratch with the same font, format and padding
                    ' as the whole text, so prefix widths compare directly with sngMaxWidth.
                    objTmpSize = objGraphics.MeasureString(strText.Substring(0, intLoop), objFont, intMaxSize, objStrFormat)
                    sngDraw = objTmpSize.Width + intAdjustmentWidth

                    ' Example: max 40, text "ABCDEF", "ABCD" measures 38 and "ABCDE" 46; the loop
                    ' stops here at intLoop 5 with strText2 = "ABCD", which becomes "AB.." when
                    ' blnContinue.
                    If sngDraw > sngMaxWidth Then

                        If blnContinue AndAlso strText2.Length > 0 Then

                            ' A last kept character of 1 byte in Shift_JIS drops two characters; a
                            ' 2-byte one drops one. This makes room for "..": "ABCD" fitting
                            ' becomes "AB..", "あいう" fitting becomes "あい..". A single fitting
                            ' half-width character stays as it is, with no marker.
                            If _GetLenB(strText2.Substring(strText2.Length - 1, 1)) = 1 Then
                                If strText2.Length > 1 Then strText2 = strText2.Substring(0, strText2.Length - 2) + ".."
                            Else
                                strText2 = strText2.Substring(0, strText2.Length - 1) + ".."
                            End If

                            Exit For

                        Else
                            ' Without blnContinue, or when nothing fits, the text is cut at the
                            ' longest fitting prefix with no marker.
                            Exit For
                        End If
                    End If

                    ' Reached only while the prefix still fits.
                    strText2 = strText.Substring(0, intLoop)

                Next intLoop

                blnReturn = False
                ' After a cut the reported width is exactly the maximum, not the cut text's
                ' measured width.
                sngWidth = sngMaxWidth
                ' With blnContinue False the caller gets the longest fitting prefix; if not even
                ' the first character fits, it gets "".
                strText = strText2

            End If

        End If

        objGraphics.Dispose()
        objBrush.Dispose()
        objStrFormat.Dispose()

        ' The result reports only whether the final width is nonzero; whether the text was cut is
        ' visible through strText and sngWidth.
        Return (Not sngWidth = 0)

    End Function

    ''' <summary>
    ''' 日付を変換する
    ''' </summary>
    ''' <returns>Date型</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetFormattedDate(ByVal dteDate As Date, ByVal strDateFormat As String) As String

        ' Format code: first character era flag, second separator type, rest letters Y, M, D, W,
        ' H, N, S (any case) choosing parts; codes shorter than 3 return "".
        Dim strReturn As String = ""
        Dim blnFormat As Boolean = False

        blnFormat = False
        If Not strDateFormat = "" Then
            If strDateFormat.Length >= 3 Then
                blnFormat = True
            Else
            End If
        End If

        If Not blnFormat Then

            Return ""

        End If

        ' Dates outside 1900/01/01–2999/12/31 (checked in minutes by _IsDate2) return "".
        If _IsDate2(dteDate) Then

            ' Both flag characters must be digits; any other character makes Integer.Parse throw
            ' FormatException.
            Dim intWaseiFlg As Integer = Integer.Parse(strDateFormat.Substring(0, 1))        '和暦か西暦かのフラグ
            Dim intDateFmt As Integer = Integer.Parse(strDateFormat.Substring(1, 1))        '年月日の表示順と，表示記号
            ' Letter order is ignored: parts are always emitted in the fixed order year, month,
            ' day, weekday, hour, minute, second.
            Dim strElement As String = strDateFormat.Substring(2, strDateFormat.Length - 2)
            Dim strWork As String = ""


            '年号と年月日の区切り
            strElement = UCase(strElement)
            strWork = ""

            Select Case intWaseiFlg

                Case gENUM_DATE_FORMAT1.DATE_WAREKI         '和暦

                    If strElement.IndexOf("Y") > -1 Then
                        '年号を取得し，文字列配列に格納する
                        Dim objCalendar As Globalization.JapaneseCalendar = New Globalization.JapaneseCalendar()
                        ' Indexed by era number from JapaneseCalendar.GetEra minus 1, so era 1
                        ' maps to the first name.
                        Dim gstrNengo As String() = New String(4) {"明治", "大正", "昭和", "平成", "令和"}       '年号文字列用

                        strWork += gstrNengo(objCalendar.GetEra(dteDate) - 1)
                        ' Year counted within the era, with no zero padding, as are month, day,
                        ' hour, minute and second below.
                        strWork += objCalendar.GetYear(dteDate).ToString() + "年" '年号からの年数（2004年なら「16」が戻る）
                    End If

                    If strElement.IndexOf("M") > -1 Then
                        strWork += dteDate.Month.ToString() + "月"
                    End If
                    If strElement.IndexOf("D") > -1 Then
                        strWork += dteDate.Day.ToString() + "日"
                    End If

                    ' Appends the one-character weekday from _GetWeekDay in parentheses, followed
                    ' by a space that the final Trim removes when it ends the text.
                    If strElement.IndexOf("W") > -1 Then
                        strWork += "(" + _GetWeekDay(dteDate) + ") "
                    End If

                    If strElement.IndexOf("H") > -1 Then
                        strWork += dteDate.Hour.ToString() + "時"
                    End If
                    If strElement.IndexOf("N") > -1 Then
                        strWork += dteDate.Minute.ToString() + "分"
                    End If
                    If strElement.IndexOf("S") > -1 Then
                        strWork += dteDate.Second.ToString() + "秒"
                    End If

                Case Else       '西暦

                    ' Separators follow year and month only for SPRIT1 and SPRIT2; "00YM" builds
                    ' "yyyy/M/" and the trailing "/" is stripped below.
                    If strElement.IndexOf("Y") > -1 Then
                        strWork += dteDate.Year.ToString()

                        ' A separator follows the year or the month only when it is included.
                        Select Case intDateFmt
                            Case gENUM_DATE_FORMAT2.DATE_SPRIT1     'スラッシュの場合
                                strWork += "/"
                            Case gENUM_DATE_FORMAT2.DATE_SPRIT2     'ハイフンの場合
                                strWork += "-"
                        End Select
                    End If

                    If strElement.IndexOf("M") > -1 Then
                        strWork += dteDate.Month.ToString()
                        Select Case intDateFmt
                            Case gENUM_DATE_FORMAT2.DATE_SPRIT1     'スラッシュの場合
                                strWork += "/"
                            Case gENUM_DATE_FORMAT2.DATE_SPRIT2     'ハイフンの場合
                                strWork += "-"
                        End Select
                    End If
                    If strElement.IndexOf("D") > -1 Then
                        ' The space separates the date from a following weekday or time; SPRIT3
                        ' removes it, otherwise Trim drops it when nothing follows.
                        strWork += dteDate.Day.ToString() + " "
                    End If

                    If strElement.IndexOf("W") > -1 Then
                        strWork += "(" + _GetWeekDay(dteDate) + ") "
                    End If

                    ' Each time part is followed by ":", so "00HNS" builds "H:N:S:" and the last
                    ' colon is stripped below.
                    If strElement.IndexOf("H") > -1 Then
                        strWork += dteDate.Hour.ToString() + ":"
                    End If
                    If strElement.IndexOf("N") > -1 Then
                        strWork += dteDate.Minute.ToString() + ":"
                    End If
                    If strElement.IndexOf("S") > -1 Then
                        strWork += dteDate.Second.ToString() + ":"
                    End If

            End Select

            ' These trims need a non-empty strWork, so the element part must contain at least one
            ' recognized letter; an empty strWork makes Substring throw. Each check removes at
            ' most one character, in the order ":", "/", "-".
            If strWork.Substring(strWork.Length - 1, 1) = ":" Then
                strWork = strWork.Substring(0, strWork.Length - 1)
            End If

            If strWork.Substring(strWork.Length - 1, 1) = "/" Then
                strWork = strWork.Substring(0, strWork.Length - 1)
            End If

            If strWork.Substring(strWork.Length - 1, 1) = "-" Then
                strWork = strWork.Substring(0, strWork.Length - 1)
            End If

            ' SPRIT3 removes every space, so month 3 and day 7 run together as "37" after the
            ' year.
            Select Case intDateFmt
                Case gENUM_DATE_FORMAT2.DATE_SPRIT3
                    strWork = strWork.Replace(" ", "")
            End Select

            ' Trim removes the trailing space left by a day or weekday part.
            strReturn = strWork.Trim()

        End If


        Return strReturn

    End Function

    ''' <summary>
    ''' 日付を変換する
    ''' </summary>
    ''' <returns>Date型</returns>
    ''' <remarks>無効の場合1900年1月1日を返す</remarks>
    Public Shared Function _GetDateObject(ByVal strDate As String) As DateTime

        ' Fallback for unparsable or out-of-range strings is the start of the valid range, so
        ' callers cannot tell it from a real value equal to that bound.
        Dim dteRes As DateTime = gVALID_DATE_S

        If _IsDate(strDate) Then
            dteRes = CDate(strDate)
        End If

        Return dteRes

    End Function

    ''' <summary>
    ''' 日付範囲内かチェックする
    ''' </summary>
    ''' <returns>有効な日付であればtrue,無効であればfalse</returns>
    ''' <remarks></remarks>
    Public Shared Function _IsDate(ByVal dteDate As DateTime) As Boolean

        ' Both bounds are inclusive: only a date strictly before the start or strictly after the
        ' end fails.
        If DateDiff(DateInterval.Second, dteDate, gVALID_DATE_S) > 0 Then
            Return False
        End If

        If DateDiff(DateInterval.Second, gVALID_DATE_E, dteDate) > 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 無効な日付でないかチェックするメソッド
    ''' </summary>
    ''' <returns>有効な日付であればtrue,無効であればfalse</returns>
    ''' <remarks></remarks>
    Public Shared Function _IsDate( _
                        ByVal strDate As String _
                        ) As Boolean

        ' IsDate first, so CDate (which parses with the current culture) only runs on text it can
        ' convert.
        If Not IsDate(strDate) Then
            Return False
        End If

        If Not _IsDate(CDate(strDate)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 無効な日付でないかチェックするメソッド
    ''' </summary>
    ''' <returns>有効な日付であればtrue,無効であればfalse</returns>
    ''' <remarks></remarks>
    Public Shared Function _IsDate2( _
                        ByVal objDate As Object, _
                        Optional ByVal blnOpenErrorMessage As Boolean = False _
                        ) As Boolean

        ' The function result stays False when an exception is caught below.
        _IsDate2 = False

        Try
            ' 日付であればチェックし，エラーであればメッセージを表示する
            If (Not IsDate(objDate)) Then
                Return False
            End If

            ' Compared in whole minutes, unlike the seconds used by _IsDate.
            If DateDiff(DateInterval.Minute, m_dteMinDate, CType(objDate, Date)) < 0 Then
                Return False
            End If

            If DateDiff(DateInterval.Minute, m_dteMaxDate, CType(objDate, Date)) > 0 Then
                Return False
            End If

            Return True
        Catch ex As System.Exception
            ' The message box appears only when asked for; either way the result is False.
            If (blnOpenErrorMessage = True) Then
                MsgBox("日時エラー" + ControlChars.CrLf + ex.Message, MsgBoxStyle.Critical)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 曜日を取得する
    ''' </summary>
    ''' <returns>文字列の長さ</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetWeekDay( _
                        ByVal dteDate As Date _
                        ) As String

        ' Returns one Japanese weekday character, used by _GetFormattedDate for its W part.
        Dim objWeekDay As System.DayOfWeek = dteDate.DayOfWeek

        Select Case objWeekDay
            Case DayOfWeek.Sunday
                Return "日"
            Case DayOfWeek.Monday
                Return "月"
            Case DayOfWeek.Tuesday
                Return "火"
            Case DayOfWeek.Wednesday
                Return "水"
            Case DayOfWeek.Thursday
                Return "木"
            Case DayOfWeek.Friday
                Return "金"
            Case DayOfWeek.Saturday
                Return "土"
        End Select

        Return ""

    End Function

    ''' <summary>
    ''' シフトJIS文字列頭文字取得プロシージャ
    ''' </summary>
    ''' <param name="strText">文字列</param>
    ''' <returns>バイト文字数</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetLenB(ByVal strText As String) As Integer

        ' Byte count in Shift_JIS: half-width letters and digits count 1 and full-width characters
        ' 2, which is how fblnGet_DrawSizeWidth decides how many characters to drop before "..".
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strText)
    End Function

    ''' <summary>
    ''' データタイプ判定処理プロシージャ
    ''' </summary>
    ''' <param name="objTarget">対象オブジェクト</param>
    ''' <returns>日付種別のフラグ</returns>
    Public Shared Function _GetDataType(ByVal objTarget As Object) As gENUM_DATATYPE

        '文字列かチェック
        If TypeOf objTarget Is String Then
            Return gENUM_DATATYPE.TYPE_STRING
        End If

        '日付かチェック
        If TypeOf objTarget Is Date Then
            ' Checks run String first, then Date; the fallback covers every other type, numbers or
            ' not.
            Return gENUM_DATATYPE.TYPE_DATE
        End If

        '数値かチェック
        Return gENUM_DATATYPE.TYPE_INTEGER

    End Function

    ''' <summary>
    ''' 確認メッセージ表示ルーチン
    ''' </summary>
    ''' <param name="strMessage">メッセージ（1行目）</param>
    ''' <param name="strMessage2Line">メッセージ（2行目）</param>
    ''' <returns>OKならTrue.キャンセル押下ならFalse</returns>
    ''' <remarks></remarks>
    Public Shared Function _MsgConf(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "") As Boolean
        Dim strWorkMessage As String

        strWorkMessage = strMessage

        ' A non-empty second line is added after a blank line.
        If strMessage2Line <> "" Then
            strWorkMessage = strWorkMessage + ControlChars.CrLf + ControlChars.CrLf + strMessage2Line
        End If

        ' Yes/No dialog titled m_strTitle; only Yes returns True.
        If MsgBox(strWorkMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, m_strTitle) = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 確認メッセージ表示ルーチン
    ''' </summary>
    ''' <param name="strMessage">メッセージ（1行目）</param>
    ''' <param name="strMessage2Line">メッセージ（2行目）</param>
    ''' <returns>OKならTrue.キャンセル押下ならFalse</returns>
    ''' <remarks></remarks>
    Public Shared Function _MsgConf2(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "") As Boolean
        Dim strWorkMessage As String

        strWorkMessage = strMessage

        If strMessage2Line <> "" Then
            strWorkMessage = strWorkMessage + ControlChars.CrLf + ControlChars.CrLf + strMessage2Line
        End If

        ' Same layout as _MsgConf but with OK/Cancel buttons; only OK returns True.
        If MsgBox(strWorkMessage, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, m_strTitle) = MsgBoxResult.Ok Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 情報メッセージ表示ルーチン
    ''' </summary>
    ''' <param name="strMessage">メッセージ（1行目）</param>
    ''' <param name="strMessage2Line">メッセージ（2行目）</param>
    ''' <remarks></remarks>
    Public Shared Sub _MsgInfo(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "")
        Dim strWorkMessage As String

        strWorkMessage = strMessage

        If strMessage2Line <> "" Then
            strWorkMessage = strWorkMessage + ControlChars.CrLf + ControlChars.CrLf + strMessage2Line
        End If

        ' Information icon, OK button only.
        MsgBox(strWorkMessage, MsgBoxStyle.Information, m_strTitle)
    End Sub

    ''' <summary>
    ''' 警告メッセージ表示ルーチン
    ''' </summary>
    ''' <param name="strMessage">メッセージ（1行目）</param>
    ''' <param name="strMessage2Line">メッセージ（2行目）</param>
    ''' <remarks></remarks>
    Public Shared Sub _MsgWrn(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "")
        Dim strWorkMessage As String

        strWorkMessage = strMessage

        If strMessage2Line <> "" Then
            strWorkMessage = strWorkMessage + ControlChars.CrLf + ControlChars.CrLf + strMessage2Line
        End If

        ' Exclamation icon, OK button only.
        MsgBox(strWorkMessage, MsgBoxStyle.Exclamation, m_strTitle)
    End Sub

    ''' <summary>
    ''' 警告メッセージ表示ルーチン
    ''' </summary>
    ''' <param name="strMessage">メッセージ（1行目）</param>
    ''' <param name="strMessage2Line">メッセージ（2行目）</param>
    ''' <remarks></remarks>
    Public Shared Sub _MsgCri(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "")
        Dim strWorkMessage As String

        strWorkMessage = strMessage

        If strMessage2Line <> "" Then
            strWorkMessage = strWorkMessage + ControlChars.CrLf + ControlChars.CrLf + strMessage2Line
        End If

        ' Critical icon, OK button only.
        MsgBox(strWorkMessage, MsgBoxStyle.Critical, m_strTitle)
    End Sub

    ''' <summary>
    ''' 定義されている色一覧を取得する
    ''' </summary>
    ''' <returns>色一覧のコレクション</returns>
    ''' <remarks></remarks>
    Public Shared Function _ColorList(ByRef aryColorName As ArrayList, ByRef colColor As Collection) As Boolean

        ' True unless an exception occurs while filling the lists.
        _ColorList = True

        Try

            ' New objects are created on each call, so earlier lists the caller holds are not
            ' changed.
            aryColorName = New ArrayList
            colColor = New Collection
            Dim sdcColor As Color
            Dim strKey As String
            Dim strRGB As String

            For Each strRGB In COLOR_RGB

                strKey = _GetColorName(strRGB)
                sdcColor = _GetColor(strRGB)

                aryColorName.Add(strKey)
                ' The name is also the Collection key, so a duplicate name makes Add throw and the
                ' whole call fails through the Catch.
                colColor.Add(sdcColor, strKey)

            Next

        Catch ex As System.Exception

            ' On failure both outputs are Nothing, not partly filled.
            aryColorName = Nothing
            colColor = Nothing

            _ColorList = False

        End Try

    End Function

    ''' <summary>
    '''   Color.Blueの色名称"Blue"を取り出すにはこのメソッドを使用します。
    ''' </summary>
    ''' <returns>"#0000FF"を渡すと"Blue"が返ります</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetColorName(ByVal strRGB As String) As String

        _GetColorName = ""

        Try

            ' The "#" is swapped for "0x" before FromHtml, and the Color is turned back into text
            ' with ToHtml; any exception returns "".
            Dim sdcColor As Color = System.Drawing.ColorTranslator.FromHtml(strRGB.Replace("#", "0x"))
            Dim strColor As String = System.Drawing.ColorTranslator.ToHtml(sdcColor)

            _GetColorName = strColor

        Catch ex As System.Exception

            _GetColorName = ""

        End Try

    End Function

    ''' <summary>
    ''' Color.Blueの色名称"Blue"を取り出すにはこのメソッドを使用します。
    ''' </summary>
    ''' <returns>Color.Blueを渡すと"Blue"が返ります</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetColorName(ByVal sdcColor As System.Drawing.Color) As String

        ' Reduces the Color to "#RRGGBB" first, so its alpha and name play no part.
        Dim strRGB As String = _GetRGB(sdcColor)

        Return _GetColorName(strRGB)

    End Function

    ''' <summary>
    '''   色名のように記述された色の名称を渡すことでColorオブジェクトを取り出せる
    ''' </summary>
    ''' <returns>"Blue"を渡すとColor.Blueが返ります</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetColor(ByVal strRGB As String) As System.Drawing.Color
        Try
            ' Same "#"-to-"0x" conversion as _GetColorName, so the names and Colors in _ColorList
            ' come from the same parse.
            Return System.Drawing.ColorTranslator.FromHtml(strRGB.Replace("#", "0x"))

        Catch ex As System.Exception

            ' Nothing here is the default Color value, which a caller can tell from a real color
            ' with IsEmpty.
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' 渡された色のRGB値を"#00FF00"のように 2 桁16進表現の文字列として返します。
    ''' </summary>
    ''' <returns>"#00FF00"のように 2 桁16進表現の文字列として返します。</returns>
    ''' <remarks></remarks>
    Public Shared Function _GetRGB(ByVal sdcColor As System.Drawing.Color) As String

        _GetRGB = ""

        Try

            ' Alpha is dropped: Color.FromArgb(255, 0, 128, 255) gives "#0080FF".
            _GetRGB = String.Format("#{0:X2}{1:X2}{2:X2}", sdcColor.R, sdcColor.G, sdcColor.B)

        Catch ex As System.Exception

            _GetRGB = ""

        End Try
    End Function


    ''' <summary>
    ''' 渡した値に対して正しい値を返却する
    ''' </summary>
    ''' <returns>正しい値</returns>
    ''' <remarks></remarks>
    Public Shared Function _Value( _
                        ByVal objValue As Object) As String

        ' DBNull becomes "", so values straight from a DataRow can be passed in.
        If IsDBNull(objValue) Then
            Return ""
        End If

        If TypeOf objValue Is Integer Then
            Return objValue.ToString
        End If

        If TypeOf objValue Is Single Then
            Return objValue.ToString
        End If

        If TypeOf objValue Is String Then
            Return CStr(objValue)
        End If

        ' Every type not listed above, such as Double, Decimal, Date or Nothing, returns "".
        Return ""

    End Function

    Public Shared Function _ValueBtoI( _
                        ByVal blnFlag As Boolean) As Integer

        ' True maps to 1 and False to 0.
        Dim intRes As Integer = 1

        If blnFlag = False Then
            intRes = 0
        Else
            If blnFlag = True Then
                intRes = 1
            End If
        End If

        Return intRes

    End Function

    Public Shared Function _ValueItoB( _
                    ByVal intValue As Integer) As Boolean

        Dim blnRes As Boolean = True

        ' Only 1 maps to True; 0, 2 and -1 all map to False.
        Select Case intValue
            Case 1
                blnRes = True
            Case Else
                blnRes = False
        End Select

        Return blnRes
    End Function

    Public Shared Function _GetUniqueNo( _
                        ByVal strTableName As String) As String

        Dim strNo As String = ""

        ' Table name "1" returns ""; every other name gets "D" plus the current time to the
        ' second, so two calls in the same second return the same number.
        Select Case strTableName

            Case "1"

            Case Else
                strNo = "D" + Now.ToString("yyyyMMddHHmmss")

        End Select

        Return strNo

    End Function

    Public Shared Function _GetFontStyle( _
                        ByVal intFontStyle As Integer) As System.Drawing.FontStyle

        Dim objFontStyle As FontStyle

        ' Only the single-flag codes 1, 2, 4 and 8 are mapped; a combined code such as 3 becomes
        ' Regular.
        Select Case intFontStyle

            Case 1
                objFontStyle = FontStyle.Bold
            Case 2
                objFontStyle = FontStyle.Italic
            Case 8
                objFontStyle = FontStyle.Strikeout
            Case 4
                objFontStyle = FontStyle.Underline
            Case Else
                objFontStyle = FontStyle.Regular

        End Select

        Return objFontStyle

    End Function

    Public Shared Function _GetFontStyleNum( _
                        ByVal objFontStyle As FontStyle) As Integer

        Dim intFontStyle As Integer

        ' Only single styles match; a combined style such as Bold Or Italic returns 0.
        Select Case objFontStyle

            Case FontStyle.Bold
                intFontStyle = 1
            Case FontStyle.Italic
                intFontStyle = 2
            Case FontStyle.Strikeout
                intFontStyle = 8
            Case FontStyle.Underline
                intFontStyle = 4
            Case Else
                intFontStyle = 0

        End Select

        Return intFontStyle

    End Function

#End Region
End Class
