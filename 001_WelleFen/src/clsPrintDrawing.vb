' Measures how wide and tall text will render in a given font, shortens text that would pass a
' maximum width, and wraps message boxes that share one title. Each _GetDrawSizeWidth overload and
' _GetDrawStringText creates a throwaway PictureBox, hands it with each string to
' fblnGet_DrawSizeWidth, and disposes it afterwards. That core method measures through the
' PictureBox's Graphics, adds NUM_ADJUSTMENT_HEIGHT as padding and, when a positive maximum is
' given, cuts the text down, optionally with a ".." ending. _GetLenB supplies the Shift_JIS byte
' count that decides how many characters the ending replaces. All members are Shared, so the only
' shared state is the public, writable padding field.
Option Explicit On
Option Strict On

Imports System
Imports System.Drawing

''' <summary>
''' There is no instance state. NUM_ADJUSTMENT_HEIGHT is the one field a caller can change, and
''' changing it alters both the height and every width these methods report.
''' </summary>
Public Class clsPrintDrawing

    '********************************************************************************
    'Description: clsPrintDrawing 描画関連処理クラス 
    '
    '********************************************************************************

#Region "共通変数領域"

    ' @メッセージタイトル
    Public Const m_strTitle As String = "ImageDecoration"

    ' @調整高さ定数
    Public Shared NUM_ADJUSTMENT_HEIGHT As Integer = 4


#End Region

#Region "共通関数領域"

    '**********************************************************************
    'Description: 描画サイズを取得します
    'Arguments: sdcColorFore       MODE (構造体)System.Drawing.Color (文字色)
    '           objFont            MODE (オブジェクト)System.Drawing.Font (フォント情報)
    '
    'Returns: _retval_ - System.float (高さ)
    '
    '**********************************************************************
    Public Shared Function _GetDrawSizeHeight(ByVal sdcColorFore As Color, ByVal objFont As Font) As Single

        ' Derives one line height for objFont by measuring a fixed sample, which mixes full-width
        ' kana with digits, Latin letters and symbols, and then adding the shared padding.
        Dim objGraphics As Graphics                                         ' 描画オブジェクト

        Dim strText As String                                               ' テキスト
        Dim sngWidth As Single                                              ' 幅
        Dim sngHeight As Single                                             ' 高さ

        Dim lngMaxWidth As Integer                                          ' 最大幅

        Dim intAdjustmentHeight As Integer                                  ' 調整高さ

        Dim objStringFormat As StringFormat                                 ' 文字列管理
        Dim objPictureBox As PictureBox                                     ' PictureBox
        Dim objMeasureSize As SizeF                                         ' エリア測定サイズ
        Dim objSolidBrush As SolidBrush                                     ' 描画色
        Dim sngRetVal As Single

        ' テキスト設定
        strText = "あいうえお0123456789ABCabc#$/-"
        ' 最大幅設定
        lngMaxWidth = 1024
        ' 文字列管理 初期化
        objStringFormat = New StringFormat
        ' コントロール
        objPictureBox = New PictureBox
        ' 台紙からの調整幅
        intAdjustmentHeight = NUM_ADJUSTMENT_HEIGHT

        '戻り値の初期化
        sngRetVal = 0.0

        ' コントロール
        objPictureBox.Refresh() '画面を更新
        ' The Graphics comes from a new PictureBox that is never placed on a form; it is used only
        ' for MeasureString and is disposed below.
        objGraphics = objPictureBox.CreateGraphics '描画オブジェクト作成
        objSolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(sdcColorFore.ToArgb)) '描画色作成
        ' 文字列のサイズを測定
        objMeasureSize = objGraphics.MeasureString(strText, objFont, lngMaxWidth, objStringFormat)

        ' エリア測定サイズ高さ
        sngHeight = objMeasureSize.Height                       'テキスト高さ
        ' 計測エリアの高さに微調整幅を追加
        sngHeight = sngHeight + intAdjustmentHeight

        ' Example: a measured height of 12.0 with the default padding of 4 returns 16.0.
        sngRetVal = sngHeight

        ' リソース解放
        objGraphics.Dispose()
        objSolidBrush.Dispose()
        objStringFormat.Dispose()
        objPictureBox.Dispose()

        Return sngRetVal

    End Function

    '**********************************************************************
    ' Description: テキストの範囲の幅を取得します
    ' Arguments: datData            MODE (オブジェクト)System.Data.DataTable (範囲)
    '            objFont            MODE (オブジェクト)System.Drawing.Font (フォント情報)
    '            sdcColorFore       MODE (構造体)System.Drawing.Color (文字色)
    '            datRes             MODE (オブジェクト)System.Data.DataTable (範囲)
    '            sngWidth           MODE (配列)System.Single (幅)
    '            sngMaxWidth        MODE (値渡し)System.Single (最大幅)
    '
    ' Returns: _retval_ - なし
    '
    '**********************************************************************
    Public Shared Sub _GetDrawSizeWidth(ByVal datData As DataTable, _
                                        ByVal objFont As Font, _
                                        ByVal sdcColorFore As Color, _
                                        ByRef datRes As DataTable, _
                                        ByRef sngWidth() As Single, _
                                        Optional ByVal sngMaxWidth As Single = -1.0, _
                                        Optional ByVal blnContinue As Boolean = True)

        ' Produces a text copy of datData with over-wide cells shortened, plus one width per
        ' column. Each column width is the widest of the header name and every cell, with each of
        ' those measured and capped by fblnGet_DrawSizeWidth.
        Dim objPictureBox As PictureBox                                     'ピクチャーボックス

        Dim objValue As Object
        Dim strText As String                                               'テキスト
        Dim sngWidth1 As Single
        Dim sngWidth2 As Single

        Dim lngCol As Integer
        Dim lngRow As Integer

        ' Both outputs are cleared first, so a Nothing table returns Nothing for each rather than
        ' leaving the caller's old values.
        datRes = Nothing
        sngWidth = Nothing

        If IsNothing(datData) Then Exit Sub

        ' Shortened cell text is written into this copy, whose columns all hold text, so the
        ' caller's table keeps its original values.
        datRes = datData.Clone
        For Each objColumn As DataColumn In datRes.Columns
            objColumn.DataType = GetType(String)
        Next
        For Each objRow As DataRow In datData.Rows
            datRes.ImportRow(objRow)
        Next

        ' コントロール
        objPictureBox = New PictureBox

        objValue = Nothing

        strText = ""
        sngWidth1 = 0.0
        sngWidth2 = 0.0

        ' There is one width slot per column of the source table; a table with no columns yields
        ' an empty array and skips the loop.
        ReDim sngWidth(datData.Columns.Count - 1)

        For lngCol = 0 To datData.Columns.Count - 1

            ' The header is measured first so the column is never narrower than its name, which is
            ' itself capped at sngMaxWidth. Only the header's width is kept; its shortened text is
            ' not written anywhere.
            strText = datData.Columns(lngCol).ColumnName
            sngWidth1 = 0.0

            fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strText, sngWidth1, sngMaxWidth, blnContinue)

            ' Seeds the running maximum with the header width.
            sngWidth2 = sngWidth1

            For lngRow = 0 To datData.Rows.Count - 1

                objValue = datData.Rows(lngRow).Item(lngCol)
                ' DBNull cells are measured as empty text, which still counts as the padding
                ' width, and are written back as empty strings.
                If IsDBNull(objValue) Then
                    objValue = ""
                End If
                strText = CStr(objValue)

                ' strText is passed ByRef, so it comes back shortened when it is wider than a
                ' positive sngMaxWidth.
                fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strText, sngWidth1, sngMaxWidth, blnContinue)

                ' Rows of datRes match datData index for index, because every source row was
                ' imported in order above.
                datRes.Rows(lngRow).Item(lngCol) = strText

                ' Example: header 40 and cells 30, 55 and 48 give a column width of 55. With
                ' sngMaxWidth 50, the 55 cell is reported as 50 and shortened, so the column
                ' becomes 50.
                If sngWidth1 > sngWidth2 Then
                    sngWidth2 = sngWidth1
                End If
            Next

            sngWidth(lngCol) = sngWidth2

        Next

        ' リソース解放
        objPictureBox.Dispose()


    End Sub



    '**********************************************************************
    'Description: 配列の各テキストの幅を取得します
    'Arguments: strRange             MODE (変数_配列)System.String() (範囲)
    '           objFont              MODE (オブジェクト)System.Drawing.Font (フォント情報)
    '           sdcColorFore         MODE (構造体)System.Drawing.Color (文字色)
    '           strText              MODE (変数_配列)System.String() (範囲)
    '           sngWidth             MODE (変数)System.Single (幅)
    '           sngMaxWidth          MODE (値渡し)System.Single (最大幅)
    '
    'Returns: _retval_ - なし
    '
    '**********************************************************************
    Public Shared Sub _GetDrawSizeWidth(ByVal strRange() As String, _
                                        ByVal objFont As Font, _
                                        ByVal sdcColorFore As Color, _
                                        ByRef strText() As String, _
                                        ByRef sngWidth() As Single, _
                                        Optional ByVal sngMaxWidth As Single = -1.0, _
                                        Optional ByVal blnContinue As Boolean = True)

        ' Outputs are cleared before the Nothing check, so a Nothing array yields Nothing for
        ' both.
        strText = Nothing
        sngWidth = Nothing

        If IsNothing(strRange) Then Exit Sub

        Dim objPictureBox As PictureBox                                     'ピクチャーボックス
        Dim sngW As Single                                                  'テキスト幅
        Dim strText1 As String                                              'テキスト
        Dim lngRow As Integer

        ' コントロール
        objPictureBox = New PictureBox

        strText1 = ""
        sngW = 0.0

        ' The output arrays run parallel to strRange: index i holds the possibly shortened text
        ' and the reported width of strRange(i).
        ReDim strText(strRange.Length - 1)
        ReDim sngWidth(strRange.Length - 1)

        For lngRow = 0 To strRange.Length - 1

            strText1 = strRange(lngRow)
            sngW = 0.0

            ' Each element is measured on its own; unlike the table overload, there is no running
            ' maximum.
            fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strText1, sngW, sngMaxWidth, blnContinue)

            strText(lngRow) = strText1
            sngWidth(lngRow) = sngW

        Next

        ' リソース解放
        objPictureBox.Dispose()

    End Sub

    '**********************************************************************
    'Description: テキストの幅を取得します
    'Arguments: strText               MODE (変数)System.String (テキスト)
    '           objFont               MODE (オブジェクト)System.Drawing.Font (フォント情報)
    '           sdcColorFore          MODE (構造体)System.Drawing.Color (文字色)
    '           strRes                MODE (変数)System.String (結果)
    '           sngWidth              MODE (変数参照)System.Single (幅)
    '           sngMaxWidth           MODE (値渡し)System.Single (最大幅)
    '
    'Returns: _retval_ - なし
    '
    '**********************************************************************
    Public Shared Sub _GetDrawSizeWidth(ByVal strText As String, _
                                        ByVal objFont As Font, _
                                        ByVal sdcColorFore As Color, _
                                        ByRef strRes As String, _
                                        ByRef sngWidth As Single, _
                                        Optional ByVal sngMaxWidth As Single = -1.0, _
                                        Optional ByVal blnContinue As Boolean = True)


        Dim objPictureBox As PictureBox                                     'ピクチャーボックス

        ' Unlike the other overloads, a Nothing input returns before strRes and sngWidth are
        ' touched, so both keep whatever the caller passed in.
        If IsNothing(strText) Then Exit Sub

        ' コントロール
        objPictureBox = New PictureBox

        ' strRes starts as the full text and is shortened in place by the core method when it is
        ' wider than a positive sngMaxWidth.
        strRes = strText
        sngWidth = 0.0

        fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strRes, sngWidth, sngMaxWidth, blnContinue)

        ' リソース解放
        objPictureBox.Dispose()

    End Sub


    '**********************************************************************
    'Description: 指定幅に収まる描画テキストを取得します
    'Arguments:  objFont		          MODE (オブジェクト)System.Drawing.Font (フォント情報)
    '            sdcColorFore          MODE (変数の値)System.Drawing.Color (文字色)
    '            strText               MODE (値渡し)System.String (テキスト)
    '            sngWidth              MODE (値渡し)System.Single (幅)
    '            blnContinue           MODE (値渡し)System.Boolean (継続)
    '
    'Returns: _retval_ - System.String (textdrawsizewidth)
    '
    '**********************************************************************
    Public Shared Function _GetDrawStringText(ByVal objFont As Font, _
                                               ByVal sdcColorFore As Color, _
                                               ByVal strText As String, _
                                               ByVal sngWidth As Single, _
                                               ByVal blnContinue As Boolean) As String


        Dim objPictureBox As PictureBox                                     'ピクチャーボックス


        Dim strRetVal As String


        strRetVal = strText

        ' コントロール
        objPictureBox = New PictureBox
        objPictureBox.Name = Now.ToString

        ' sngWidth serves as both the ByRef width output and, copied at call time, the maximum, so
        ' the text is cut to fit the width asked for. The measured width left in the local
        ' parameter is discarded. Example: with sngWidth 0 or less, nothing is shortened and the
        ' full text comes back. The result becomes an empty string only when the core reports
        ' False, which happens when the final width is exactly 0.
        If fblnGet_DrawSizeWidth(objPictureBox, objFont, sdcColorFore, strRetVal, sngWidth, sngWidth, blnContinue) = False Then strRetVal = ""

        objPictureBox.Dispose()


        Return strRetVal


    End Function

    ''' <summary>
    ''' Core measurement. It writes the width of strText plus NUM_ADJUSTMENT_HEIGHT into sngWidth.
    ''' When sngMaxWidth is positive and that width is larger, it shortens strText in place and
    ''' reports sngMaxWidth as the width. The caller owns objPictureBox; the Graphics, brush and
    ''' string format created here are disposed here.
    ''' </summary>
    Private Shared Function fblnGet_DrawSizeWidth(ByVal objPictureBox As PictureBox, _
                                    ByVal objFont As Font, _
                                    ByVal sdcColorFore As Color, _
                                    ByRef strText As String, _
                                    ByRef sngWidth As Single, _
                                    Optional ByVal sngMaxWidth As Single = -1.0, _
                                    Optional ByVal blnContinue As Boolean = True) As Boolean

        Dim objGraphics As Graphics                                         ' 描画オブジェクト
        Dim blnRetVal As Boolean
        Dim lngMaxWidth As Integer
        Dim intAdjustmentWidth As Integer
        Dim objStringFormat As StringFormat                                 ' 文字列管理
        Dim objMeasureSize As SizeF                                         ' エリア測定サイズ

        ' lngMaxWidth is the layout width for MeasureString, so text needing more than 1024 units
        ' wraps onto further lines instead of widening the measure.
        blnRetVal = True
        lngMaxWidth = 1024
        objStringFormat = New StringFormat()
        ' The horizontal padding reuses the height adjustment constant, so widths carry the same
        ' extra amount as _GetDrawSizeHeight.
        intAdjustmentWidth = NUM_ADJUSTMENT_HEIGHT

        objPictureBox.Refresh()
        objGraphics = objPictureBox.CreateGraphics '描画オブジェクト作成
        Dim objSolidBrush As SolidBrush      '描画色作成
        objSolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(sdcColorFore.ToArgb))
        ' 文字列のサイズを測定
        objMeasureSize = objGraphics.MeasureString(strText, objFont, lngMaxWidth, objStringFormat)
        ' Example: a string measuring 83.5 wide is reported as 87.5 with the default padding of 4.
        sngWidth = objMeasureSize.Width
        ' 計測エリアの幅に微調整幅を追加
        sngWidth = sngWidth + intAdjustmentWidth

        ' A maximum of zero or less, including the -1 default, turns shortening off and leaves
        ' strText untouched.
        If sngMaxWidth > 0 Then
            ' 最大幅オーバーへの対応
            If sngWidth > sngMaxWidth Then
                Dim objMeasureSize1 As SizeF
                Dim sngWidth1 As Single
                Dim strText1 As String = ""

                sngWidth1 = 0.0
                ' Grows a prefix one character at a time and re-measures each with the same
                ' padding. Until the first overflow, strText1 holds the longest prefix found to
                ' fit.
                For i As Integer = 1 To strText.Length
                    objMeasureSize1 = objGraphics.MeasureString(strText.Substring(0, i), objFont, lngMaxWidth, objStringFormat)
                    sngWidth1 = objMeasureSize1.Width + intAdjustmentWidth
                    If sngWidth1 > sngMaxWidth Then
                        ' When blnContinue is False, or when even the first character overflows,
                        ' the plain fitting prefix is kept with no ending; that prefix is empty in
                        ' the second case.
                        If blnContinue AndAlso strText1.Length > 0 Then

                            ' Two periods take two Shift_JIS bytes, so they replace either two
                            ' single-byte characters or one double-byte character. Example: a
                            ' fitting prefix "ABCD" becomes "AB..", and "あい" becomes "あ..".
                            If _GetLenB(strText1.Substring(strText1.Length - 1, 1)) = 1 Then
                                ' A single-byte-ending prefix of one or two characters cannot give
                                ' up two characters and keep any text, so it is kept as is without
                                ' the ending; e.g. "AB" stays "AB".
                                If strText1.Length - 2 > 0 Then
                                    strText1 = strText1.Substring(0, strText1.Length - 2) + ".."
                                Else
                                    Exit For
                                End If
                            Else
                                ' A one-character double-byte prefix such as "あ" becomes just
                                ' "..".
                                strText1 = strText1.Substring(0, strText1.Length - 1) + ".."
                            End If

                        End If
                        Exit For
                    Else
                        strText1 = strText.Substring(0, i)
                    End If
                Next

                blnRetVal = False
                ' The reported width is the maximum itself, not the measured width of the
                ' shortened text; e.g. max 60 with a measured 87.5 reports 60.
                sngWidth = sngMaxWidth
                strText = strText1
            End If
        End If

        objGraphics.Dispose()
        objSolidBrush.Dispose()
        objStringFormat.Dispose()

        ' The result depends only on whether the final width is exactly 0, so a shortened text
        ' with a positive width still returns True.
        If sngWidth = 0.0 Then
            Return False
        End If

        Return True
    End Function


    '**********************************************************************
    'Description: 文字列のバイト長を取得します
    'Arguments: strText		System.String (テキスト)
    '
    'Returns: _retval_ - System.Integer (長さバイト)
    '
    '**********************************************************************
    Public Shared Function _GetLenB(ByVal strText As String) As Integer
        ' Counts bytes under Shift_JIS: ASCII and half-width katakana take 1 byte each, while
        ' full-width characters such as kana and kanji take 2. For example, "Aあ" gives 3.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strText)
    End Function


    '**********************************************************************
    'Description: 値を文字列に変換します
    'Arguments: objValue	              MODE (オブジェクト)System.Object (値)
    '
    'Returns: _retval_ - System.String (value)
    '
    '**********************************************************************
    Public Shared Function _Value(ByVal objValue As Object) As String

        ' Only DBNull, Integer and String are handled; any other value, including Nothing, Long,
        ' Decimal or Date, returns an empty string.
        If IsDBNull(objValue) Then

            Return ""
        ElseIf TypeOf objValue Is Integer Then

            Return objValue.ToString
        ElseIf TypeOf objValue Is String Then

            Return CStr(objValue)
        End If

        Return ""

    End Function

    '**********************************************************************
    'Description: メッセージボックスを表示します
    'Arguments: strMessage      MODE (値渡し)System.String (処理内容メッセージ)
    '           strMessage2Line MODE (値渡し)System.String (処理内容メッセージ2行目)
    '
    'Returns: _retval_ - System.Boolean (はい選択)
    '
    '**********************************************************************
    Public Shared Function _MsgConf(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "") As Boolean

        Dim strMsg As String

        strMsg = strMessage

        ' A non-empty second line is separated from the first by a blank line made of two CR LF
        ' pairs; an empty one leaves the message as given.
        If strMessage2Line <> "" Then
            strMsg = strMsg & vbCrLf & vbCrLf & strMessage2Line
        End If

        ' Returns True only when Yes is chosen.
        If MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, m_strTitle) = vbYes Then
            Return True
        End If

        Return False

    End Function

    '**********************************************************************
    'Description: メッセージボックスを表示します
    'Arguments: strMessage      MODE (値渡し)System.String (処理内容メッセージ)
    '           strMessage2Line MODE (値渡し)System.String (処理内容メッセージ2行目)
    '
    'Returns: _retval_ - System.Boolean (OK選択)
    '
    '**********************************************************************
    Public Shared Function _MsgConf2(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "") As Boolean

        Dim strMsg As String

        strMsg = strMessage

        If strMessage2Line <> "" Then
            strMsg = strMsg & vbCrLf & vbCrLf & strMessage2Line
        End If

        ' Choosing Cancel, or closing the dialog, returns False.
        If MsgBox(strMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, m_strTitle) = vbOK Then
            Return True
        End If

        Return False

    End Function


    '**********************************************************************
    'Description: メッセージボックスを表示します
    'Arguments: strMessage      MODE (値渡し)System.String (処理内容メッセージ)
    '           strMessage2Line MODE (値渡し)System.String (処理内容メッセージ2行目)
    '
    'Returns: _retval_ - なし
    '
    '**********************************************************************
    Public Shared Sub _MsgInfo(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "")

        Dim strMsg As String

        strMsg = strMessage

        If strMessage2Line <> "" Then
            strMsg = strMsg & vbCrLf & vbCrLf & strMessage2Line
        End If

        ' Uses the same message layout as _MsgConf, with an information icon and no result.
        MsgBox(strMsg, MsgBoxStyle.Information, m_strTitle)

    End Sub

    '**********************************************************************
    'Description: メッセージボックスを表示します
    'Arguments: strMessage      MODE (値渡し)System.String (処理内容メッセージ)
    '           strMessage2Line MODE (値渡し)System.String (処理内容メッセージ2行目)
    '
    'Returns: _retval_ - なし
    '
    '**********************************************************************
    Public Shared Sub _MsgWrn(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "")

        Dim strMsg As String

        strMsg = strMessage

        If strMessage2Line <> "" Then
            strMsg = strMsg & vbCrLf & vbCrLf & strMessage2Line
        End If

        ' Same layout with a warning icon.
        MsgBox(strMsg, MsgBoxStyle.Exclamation, m_strTitle)

    End Sub
    '**********************************************************************
    'Description: メッセージボックスを表示します
    'Arguments: strMessage      MODE (値渡し)System.String (処理内容メッセージ)
    '           strMessage2Line MODE (値渡し)System.String (処理内容メッセージ2行目)
    '
    '**********************************************************************
    Public Shared Sub _MsgCri(ByVal strMessage As String, Optional ByVal strMessage2Line As String = "")

        Dim strMsg As String

        strMsg = strMessage

        If strMessage2Line <> "" Then
            strMsg = strMsg & vbCrLf & vbCrLf & strMessage2Line
        End If

        ' Same layout with a critical icon.
        MsgBox(strMsg, MsgBoxStyle.Critical, m_strTitle)

    End Sub
#End Region

End Class
