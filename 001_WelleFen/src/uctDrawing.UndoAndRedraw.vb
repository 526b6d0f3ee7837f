' Undoes and clears drawing records, then repaints the picture from them. Every drawn object is a
' row of letDatDraw tagged with an image name (item5), a layer code (code02) and a mode (item6).
' fblnUndo_DrawDat and _Click_AllClear change or remove rows, then both call fblnRead_DrawDat.
' That method reloads the bare image through fblnReImage_PictureBox, adds the grid and replays the
' remaining rows. Rows with item1 = 1 stay in the table but are not drawn, and range operations
' hide, restore or move other rows through link ids held in code03 to code07.
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Microsoft.VisualBasic


Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl

#Region "クリア"

    ''' <summary>
    ''' 数行 描画データーの最終行を UNDO
    ''' </summary>
    Private Function fblnUndo_DrawDat(ByVal blnAllRecord As Boolean) As Boolean

        ' Returns False only when no table exists; an empty table, or no row for the current
        ' image, counts as nothing to undo and returns True.
        If IsNothing(letDatDraw) Then Return False
        If letDatDraw.Rows.Count = 0 Then Return True

        '取消処理をする
        Dim intItem7 As Integer     'posx
        Dim intItem8 As Integer     'posy
        Dim intItem9 As Integer
        Dim intItem10 As Integer
        Dim intClickX As Integer
        Dim intClickY As Integer
        Dim idx As Integer
        ' -1 means no row for the current image (and layer) has been found yet.
        Dim idxTart As Integer = -1
        Dim lngSubNo As Long
        Dim lngCurNo As Long
        Dim strSubNo As String
        Dim strImageName As String = letImageNames(letSelectedImageIndex)
        '2016.01.18
        '最後の１行を削除にした
        If blnAllRecord Then
            'ALLの場合
            For idx = letDatDraw.Rows.Count - 1 To 0 Step -1
                ' Scanning from the end finds the most recently added row for the image; with
                ' blnAllRecord that row may be on any layer.
                If (strImageName = letDatDraw.Rows(idx)("item5")) Then
                    idxTart = idx
                    Exit For
                End If
            Next
        Else
            ' Otherwise the layer code is read from column 0 of layer grid row m_intCurrentLayer,
            ' and only that layer's newest row is undone.
            Dim strLayerNo As String = CStr(dgvLayerTable.Item(0, m_intCurrentLayer).Value)
            For idx = letDatDraw.Rows.Count - 1 To 0 Step -1
                If (strImageName = letDatDraw.Rows(idx)("item5")) And (strLayerNo = letDatDraw.Rows(idx)("code02")) Then
                    idxTart = idx
                    Exit For
                End If
            Next
        End If
        If (idxTart = -1) Then Return True

        ' code03 is the id that linked items carry in code04 to code07. When it is empty, lngSubNo
        ' stays 0, so rows whose link value is 0 also count as linked.
        strSubNo = CStr(letDatDraw.Rows(idxTart)("code03"))
        If (strSubNo <> "") Then
            lngSubNo = CLng(letDatDraw.Rows(idxTart)("code03"))
        End If
        ' item7 to item10 are the target row's rectangle; in the range cases below, a linked row
        ' is matched only if its item7/item8 point lies strictly inside it.
        intItem7 = CInt(letDatDraw.Rows(idxTart)("item7"))
        intItem8 = CInt(letDatDraw.Rows(idxTart)("item8"))
        intItem9 = CInt(letDatDraw.Rows(idxTart)("item9"))
        intItem10 = CInt(letDatDraw.Rows(idxTart)("item10"))

        With letDatDraw
            '石類描画
            strSubNo = ""

            ' The target row's mode only decides how linked rows are undone; the target itself is
            ' removed after this Select Case for every mode, DRAW_NONE and unlisted modes
            ' included.
            Select Case (.Rows(idxTart)("item6"))
                Case draw_mode(ENUM_DRAWINGTYPE.DRAW_NONE)
                Case draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_COPY)  '１箇所
                    ' Rows that carry this copy's id in code04 are deleted outright, while range
                    ' rows are never touched. Walking backwards keeps lower indexes valid when a
                    ' deletion takes a row out of the collection.
                    For idx = letDatDraw.Rows.Count - 1 To 0 Step -1
                        Select Case (letDatDraw.Rows(idx)("item6"))
                            Case draw_mode(ENUM_DRAWINGTYPE.DRAW_NONE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_COPY), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL)

                            Case Else
                                strSubNo = CStr(letDatDraw.Rows(idx)("code04"))
                                If strSubNo <> "" Then
                                    lngCurNo = Long.Parse(strSubNo)
                                    If lngSubNo = lngCurNo Then
                                        letDatDraw.Rows(idx).Delete()
                                        idxTart = idxTart - 1
                                    End If
                                End If
                        End Select
                    Next
                ' Matching rows get code05 and item1 cleared, so fblnRead_DrawDat draws them
                ' again; copied rows are not excluded here, so they can be restored as well.
                Case draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE)
                    For idx = letDatDraw.Rows.Count - 1 To 0 Step -1
                        Select Case (letDatDraw.Rows(idx)("item6"))
                            Case draw_mode(ENUM_DRAWINGTYPE.DRAW_NONE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL)

                            Case Else
                                strSubNo = CStr(letDatDraw.Rows(idx)("code05"))
                                If strSubNo <> "" Then
                                    lngCurNo = Long.Parse(strSubNo)
                                    intClickX = CInt(letDatDraw.Rows(idx)("item7"))
                                    intClickY = CInt(letDatDraw.Rows(idx)("item8"))
                                    ' Example: with rectangle 10,20 to 100,200 and id 5, a row at
                                    ' (50,60) with code05 = "5" is restored, but one at x = 10 is
                                    ' not, since the bounds are exclusive.
                                    If (intItem7 < intClickX And intClickX < intItem9) AndAlso (intItem8 < intClickY And intClickY < intItem10) AndAlso (lngSubNo = lngCurNo) Then
                                        letDatDraw.Rows(idx)("code05") = ""
                                        letDatDraw.Rows(idx)("item1") = 0
                                    End If
                                End If
                        End Select
                    Next
                ' item36 holds the coordinates to restore as x1_@_y1_@_x2_@_y2; a horizontal range
                ' writes back only the y values, fields 1 and 3.
                Case draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL)
                    For idx = letDatDraw.Rows.Count - 1 To 0 Step -1
                        Select Case (letDatDraw.Rows(idx)("item6"))
                            Case draw_mode(ENUM_DRAWINGTYPE.DRAW_NONE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL)

                            Case Else
                                strSubNo = CStr(letDatDraw.Rows(idx)("code06"))
                                If strSubNo <> "" Then
                                    lngCurNo = Long.Parse(strSubNo)
                                    intClickX = CInt(letDatDraw.Rows(idx)("item7"))
                                    intClickY = CInt(letDatDraw.Rows(idx)("item8"))
                                    If (intItem7 < intClickX And intClickX < intItem9) AndAlso (intItem8 < intClickY And intClickY < intItem10) AndAlso (lngSubNo = lngCurNo) Then
                                        Dim strTmpUndoData As String = CStr(letDatDraw.Rows(idx)("item36"))
                                        Dim strTmp() As String = Nothing
                                        strTmp = Split(strTmpUndoData, "_@_")
                                        letDatDraw.Rows(idx)("code06") = ""
                                        letDatDraw.Rows(idx)("item1") = 0
                                        ' With item36 = "40_@_30_@_90_@_80", item8 becomes 30 and
                                        ' item10 becomes 80; a value with fewer than four fields
                                        ' throws here.
                                        letDatDraw.Rows(idx)("item8") = Integer.Parse(strTmp(1))
                                        letDatDraw.Rows(idx)("item10") = Integer.Parse(strTmp(3))
                                    End If

                                End If

                        End Select
                    Next
                ' Mirrors the horizontal case with code07, writing back only the x values, fields
                ' 0 and 2 of item36.
                Case draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL)
                    For idx = letDatDraw.Rows.Count - 1 To 0 Step -1
                        Select Case (letDatDraw.Rows(idx)("item6"))
                            Case draw_mode(ENUM_DRAWINGTYPE.DRAW_NONE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL), draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL)

                            Case Else
                                strSubNo = CStr(letDatDraw.Rows(idx)("code07"))
                                If strSubNo <> "" Then
                                    lngCurNo = Long.Parse(strSubNo)
                                    intClickX = CInt(letDatDraw.Rows(idx)("item7"))
                                    intClickY = CInt(letDatDraw.Rows(idx)("item8"))
                                    If (intItem7 < intClickX And intClickX < intItem9) AndAlso (intItem8 < intClickY And intClickY < intItem10) AndAlso (lngSubNo = lngCurNo) Then
                                        Dim strTmpUndoData As String = CStr(letDatDraw.Rows(idx)("item36"))
                                        Dim strTmp() As String = Nothing
                                        strTmp = Split(strTmpUndoData, "_@_")
                                        letDatDraw.Rows(idx)("code07") = ""
                                        letDatDraw.Rows(idx)("item1") = 0
                                        letDatDraw.Rows(idx)("item7") = Integer.Parse(strTmp(0))
                                        letDatDraw.Rows(idx)("item9") = Integer.Parse(strTmp(2))
                                    End If
                                End If
                        End Select
                    Next
            End Select
            ' The linked rows deleted above are committed first, so the search below reads only
            ' live rows.
            .AcceptChanges()
            ' Raised with True, as _Click_AllClear does, before the target row itself is removed
            ' and the picture redrawn.
            RaiseEvent Event_DrawSomething(True)
            'レイヤーNo・描画モード・画像名もクリア
            idxTart = -1
            ' The target is searched for again because the deletions above may have removed rows
            ' and shifted indexes, so the earlier idxTart may no longer point at the same row.
            strImageName = letImageNames(letSelectedImageIndex)
            If blnAllRecord Then
                For idx = .Rows.Count - 1 To 0 Step -1
                    If (strImageName = .Rows(idx)("item5")) Then
                        idxTart = idx
                        Exit For
                    End If
                Next
            Else
                Dim strLayerNo As String = CStr(dgvLayerTable.Item(0, m_intCurrentLayer).Value)
                For idx = .Rows.Count - 1 To 0 Step -1
                    If (strImageName = .Rows(idx)("item5")) And (strLayerNo = .Rows(idx)("code02")) Then
                        idxTart = idx
                        Exit For
                    End If
                Next
            End If
            If idxTart > -1 Then
                .Rows(idxTart).Delete()
            End If
            ' AcceptChanges commits this deletion before the redraw reads the table.
            .AcceptChanges()
        End With

        ' The picture is rebuilt from the updated table; a failed redraw returns False even though
        ' the table has already been changed.
        If fblnRead_DrawDat() = False Then Return False


        Return True
    End Function


    ''' <summary>
    ''' With blnComplete, every row of every image is removed; otherwise only the rows of the
    ''' selected image go. In both cases the picture is redrawn and Event_DrawSomething raised
    ''' afterwards.
    ''' </summary>
    Public Function _Click_AllClear(Optional ByVal blnComplete As Boolean = False) As Boolean

        If blnComplete = True Then
            letDatDraw.Rows.Clear()
        Else
            'letDatDrawのコピー作成
            Dim strImageName As String = letImageNames(letSelectedImageIndex)
            Dim datTmp As DataTable = letDatDraw.Clone
            ' The filter keeps the rows of other images; single quotes in the name are doubled for
            ' the filter expression, so a name a'b is written as 'a''b'.
            Dim drwFind As DataRow() = letDatDraw.Select("item5 <> '" & Replace(strImageName, "'", "''") & "'")
            For idx As Integer = 0 To drwFind.Count - 1
                datTmp.ImportRow(drwFind(idx))
            Next
            ' The table is replaced by a copy of the clone, which keeps the schema; any code still
            ' holding the old letDatDraw object does not see the new table.
            letDatDraw = datTmp.Copy
        End If
        If fblnRead_DrawDat() = False Then Return False
        RaiseEvent Event_DrawSomething(True)
        Return True
    End Function

#End Region

#Region "画像813"

    ''' <summary>
    ''' 画像を再表示
    ''' </summary>
    Private Function fblnReImage_PictureBox(ByRef objPictureBox As PictureBox, ByVal intCurIndex As Integer) As Boolean

        'パスの取得
        If IsNothing(letImagePath) Then letImagePath = ""
        ' The image is loaded afresh from letImagePath and the name at intCurIndex, so earlier
        ' drawing on the picture is discarded; a missing path is treated as empty.
        Dim imgCur As Image = _GetImage(letImagePath, letImageNames(intCurIndex))
        If IsNothing(imgCur) = True Then Return False

        Dim blnRet As Boolean = True
        '画像をperoにコピー
        Dim grpCur As Graphics = Nothing
        ' Creating a Graphics checks that the image can be drawn on, since GDI+ throws for indexed
        ' pixel formats; the message is shown and False returned instead of failing later in
        ' fblnRead_DrawDat.
        Try
            grpCur = Graphics.FromImage(imgCur)
        Catch ex As Exception
            clsCom._MsgWrn(ex.Message, "")
            blnRet = False
        End Try
        If blnRet = False Then Return False
        grpCur.Dispose()

        '前の描画を消す 'ピクチャーの再設定
        _SetPictureBox(objPictureBox, imgCur)

        ' The label reads the name followed by its size, e.g. "map.png (800 x 600)".
        lblImageInfo.Text = letImageNames(intCurIndex) & " (" & imgCur.Width.ToString & " x " & imgCur.Height.ToString & ")"

        Return blnRet
    End Function

    '2013.05.31 変更
    Private Function fblnRead_DrawDat(Optional ByVal objPictureBox As PictureBox = Nothing) As Boolean

        Dim blnRet As Boolean = True
        '描き開始
        If IsNothing(letDatDraw) = True Then Return False

        ' Without a picture box argument, PictureBox1 is the target.
        If IsNothing(objPictureBox) Then
            objPictureBox = Me.PictureBox1
        End If


        ' The base image is reloaded first, so each call starts from an unmarked picture and the
        ' rows are replayed onto it.
        If fblnReImage_PictureBox(objPictureBox, letSelectedImageIndex) = False Then Return False

        Dim grpCurActv As Graphics = Nothing
        Dim grpCur_NotImage As Graphics = Nothing
        Dim strTemp_DrawItem As String
        Dim strAryItem() As String = Nothing
        '表示グリッド表示
        Dim penGrid As System.Drawing.Pen
        Dim fntGrid As System.Drawing.Font
        Dim grp As Graphics
        ' The grid is drawn on PictureBox1's image even when another box is passed. Lines start at
        ' letGridWidth, so none lies on the 0 edges: with width 50 and image height 120,
        ' horizontal lines fall at y = 50 and 100.
        If (m_blnCurGridLine = True) Then
            penGrid = New System.Drawing.Pen(COLOR_GRIDLINE, 1)
            penGrid.DashStyle = DashStyle.Solid

            fntGrid = New System.Drawing.Font("ＭＳ ゴシック", 9, FontStyle.Regular)

            grp = Graphics.FromImage(PictureBox1.Image)

            Dim j As Integer
            For j = letGridWidth To PictureBox1.Image.Height Step letGridWidth
                'この線はグリッド幅ずつ縦に進み、画像の幅の長さの線（grid行）を引く
                grp.DrawLine(penGrid, 0, j, PictureBox1.Image.Width, j)
            Next

            Dim i As Integer
            For i = letGridWidth To PictureBox1.Image.Width Step letGridWidth
                'この線はiはグリッド幅ずつ横に進み、画像の高さの長さの線（grid列）を引く
                grp.DrawLine(penGrid, i, 0, i, PictureBox1.Image.Height)
            Next
            grp.Dispose()
            penGrid.Dispose()
            fntGrid.Dispose()
        End If

        '/////////////////
        grpCurActv = Graphics.FromImage(objPictureBox.Image)
        ' Two Graphics objects on the same image are handed to fblnDraw_Object for each row; both
        ' are disposed after the loop.
        grpCur_NotImage = Graphics.FromImage(objPictureBox.Image)

        ' Row 0, item7 of letDatDrawInfo lists the layers in drawing order, each entry a layer
        ' code character followed by a visibility flag. For example, "A1_@_B0" draws layer A and
        ' skips B, and later entries paint over earlier ones.
        strTemp_DrawItem = clsCom._Value(letDatDrawInfo.Rows(0)("item7"))
        strAryItem = Nothing
        'BASEは必ず書く
        strAryItem = Split(strTemp_DrawItem, "_@_")

        For Each strTemp_DrawItem In strAryItem
            ' Each entry needs at least two characters, or Substring throws.
            Dim strLayerCode As String = strTemp_DrawItem.Substring(0, 1)
            Dim strVisible As String = strTemp_DrawItem.Substring(1, 1)
            If (strVisible = "1") Then
                '表示項目なので描く
            Else
                '書かない
                Continue For
            End If

            ' Rows are fetched per listed layer, so rows whose code02 is not in the list are never
            ' drawn.
            Dim drwfindRowArray As DataRow() = letDatDraw.Select("code02 = '" & strLayerCode & "'")
            For Each drwfindROW As DataRow In drwfindRowArray
                ' Rows with item1 = 1 stay in the table but are skipped; fblnUndo_DrawDat sets
                ' item1 back to 0 to show them again.
                If drwfindROW("item1") = 1 Then
                    Continue For 'フラグが１の描画のデーターは除外
                End If
                If drwfindROW("item5") <> letImageNames(letSelectedImageIndex) Then
                    Continue For '描画モードデーターの画像と現在選択されている画像が違う場合は除外
                End If
                ' The position of item6 in draw_mode is the mode index passed to fblnDraw_Object;
                ' a row whose mode matches no entry is not drawn.
                For j As Integer = 0 To draw_mode.Count - 1
                    If drwfindROW("item6") = draw_mode(j) Then
                        Dim stcData As stcDrawData = Nothing
                        '"0_@_1_@_2_@_3_@_4_@_5_@_6_@_7_@_8_@_9_@_10_@_11_@_12_@_13_@_14"
                        stcData.strLayerNo = clsCom._Value(drwfindROW("code02"))                  'code02
                        stcData.lngSubNo = clsCom._Value(drwfindROW("code03"))                    'code03
                        stcData.lngSub2No = clsCom._Value(drwfindROW("code04"))                   'code04
                        stcData.lngSub3No = clsCom._Value(drwfindROW("code05"))                   'code05
                        stcData.lngSub4No = clsCom._Value(drwfindROW("code06"))                   'code06
                        stcData.lngSub5No = clsCom._Value(drwfindROW("code07"))                   'code07
                        stcData.strLayerTable = clsCom._Value(drwfindROW("item4"))
                        stcData.strImageName = clsCom._Value(drwfindROW("item5"))
                        stcData.strDrawMode = clsCom._Value(drwfindROW("item6"))
                        stcData.intPosX = clsCom._Value(drwfindROW("item7"))
                        stcData.intPosY = clsCom._Value(drwfindROW("item8"))
                        stcData.intPosX2 = clsCom._Value(drwfindROW("item9"))
                        stcData.intPosY2 = clsCom._Value(drwfindROW("item10"))
                        stcData.strDrawColor = clsCom._Value(drwfindROW("item11"))
                        stcData.intDrawWidth = clsCom._Value(drwfindROW("item12"))
                        stcData.intDrawTransparent = clsCom._Value(drwfindROW("item13"))
                        ' Shadow is on only when item14 is exactly "1".
                        stcData.blnShadow = IIf(clsCom._Value(drwfindROW("item14")) = "1", True, False)
                        stcData.strStampName = clsCom._Value(drwfindROW("item15"))
                        stcData.intStampClickPoint = clsCom._Value(drwfindROW("item16"))
                        stcData.intStampDirection = clsCom._Value(drwfindROW("item17"))
                        stcData.blnDrawTextMode = clsCom._ValueItoB(drwfindROW("item18"))
                        stcData.strDrawText_FontName = clsCom._Value(drwfindROW("item19"))
                        stcData.sngDrawText_FontSize = clsCom._Value(drwfindROW("item20"))
                        stcData.intDrawText_FontStyle = clsCom._Value(drwfindROW("item21"))
                        stcData.strDrawText_ForeColor = clsCom._Value(drwfindROW("item22"))
                        stcData.strTextText = clsCom._Value(drwfindROW("item23"))
                        stcData.blnTableOption = clsCom._ValueItoB(drwfindROW("item24"))
                        stcData.blnViewTitleColor = clsCom._ValueItoB(drwfindROW("item25"))
                        stcData.blnViewBackColor = clsCom._ValueItoB(drwfindROW("item26"))
                        stcData.blnOnFrameLine = clsCom._ValueItoB(drwfindROW("item27"))
                        stcData.blnOnHorizontalLine = clsCom._ValueItoB(drwfindROW("item28"))
                        stcData.blnOnVerticalLine = clsCom._ValueItoB(drwfindROW("item29"))
                        stcData.blnWordWrap = clsCom._ValueItoB(drwfindROW("item30"))
                        stcData.strBackColor = clsCom._Value(drwfindROW("item31"))
                        stcData.strTitleColor = clsCom._Value(drwfindROW("item32"))
                        stcData.strLineColor = clsCom._Value(drwfindROW("item33"))
                        stcData.strTableText = clsCom._Value(drwfindROW("item34"))
                        stcData.strTableWidth = clsCom._Value(drwfindROW("item35"))
                        stcData.strBackupData = clsCom._Value(drwfindROW("item36"))
                        Call fblnDraw_Object(grpCurActv, j, stcData, True, grpCur_NotImage)
                        Exit For
                    End If
                Next
            Next
        Next
        grpCurActv.Dispose()
        grpCur_NotImage.Dispose()

        ' Reaching here returns True; the earlier exits cover a missing table and an image that
        ' could not be loaded.
        Return blnRet
    End Function

#End Region
End Class
