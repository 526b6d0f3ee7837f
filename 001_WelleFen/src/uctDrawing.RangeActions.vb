' Deletes, copies and aligns the drawn shapes whose start point lies inside a rubber-band
' selection, and adds small helpers for sequence numbers, image names and centring the picture
' box. Each action works on rows of the letDatDraw table, not on pixels: it flags or rewrites the
' affected rows and then appends one marker row. The marker is typed as the range action, holds
' the selection corners in item7 to item10 and carries a fresh sequence number in code03. That
' same number goes into the affected rows (code05 for delete, code06 for horizontal, code07 for
' vertical, code04 for copied rows), which ties each row to the action that touched it. Delete and
' align finish at once by clearing m_blnCurRange and reloading through fblnRead_DrawDat. Copy is
' split in two: fblnSet_DrawRangeDat only sets m_blnCurRangeCopy, and fblnCopy_RangeDrawDat writes
' the rows once it is given a target point.
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl

#Region "範囲選択"
    '範囲選択処理
    Private Function fblnSet_DrawRangeDat(ByVal enmRangeAction As ENUM_RANGE_ACTION) As Boolean
        ' A True result means either that no range is selected or that the action finished. False
        ' comes from a missing or empty table (Exit Function returns the Boolean default) or from
        ' a failed reload. The sequence number is taken before these checks, so even an early exit
        ' uses one up.
        Dim blnRet As Boolean
        Dim lngUniqueNo As Long = flngGet_UniqueNo()

        If m_blnCurRange = False Then
            Return True
        End If
        If IsNothing(letDatDraw) = True Then
            Exit Function
        End If

        If letDatDraw.Rows.Count = 0 Then
            Exit Function
        End If

        ' blnRet never changes after this line, so Event_DrawSomething below always reports True.
        blnRet = True

        Select Case enmRangeAction
            ' Copy changes no rows here and leaves m_blnCurRange set, so the selection survives
            ' for fblnCopy_RangeDrawDat, which takes the target point and writes the copies.
            Case ENUM_RANGE_ACTION.DO_COPY
                Call clsCom._MsgInfo("コピー先をクリックしてください。", "")
                Me.Cursor = Cursors.Hand
                m_blnCurRangeCopy = True
            Case ENUM_RANGE_ACTION.DO_DELETE
                Dim lngCount As Integer = letDatDraw.Rows.Count - 1
                Dim drTmp As DataRow
                Dim lngX, lngY As Integer

                ' A row is hit when its start point (item7, item8) lies strictly inside the
                ' selection. Rows on the border are missed, and a selection whose start is not
                ' above and left of its end matches nothing. Only the start point is tested, so a
                ' shape that reaches outside the box still counts. This loop does not test item1,
                ' so rows hidden by an earlier delete are stamped again with this number.
                For i As Integer = 0 To lngCount
                    lngX = CInt(letDatDraw.Rows(i).Item("item7"))
                    lngY = CInt(letDatDraw.Rows(i).Item("item8"))

                    If (m_meaPosStart.X < lngX And lngX < m_meaPosEnd.X) _
                    AndAlso (m_meaPosStart.Y < lngY And lngY < m_meaPosEnd.Y) Then
                        ' Rows are hidden rather than removed: item1 = 1 marks them as deleted,
                        ' and code05 records which delete hid them, so their coordinates stay in
                        ' the table.
                        letDatDraw.Rows(i).Item("code05") = lngUniqueNo
                        letDatDraw.Rows(i).Item("item1") = 1
                    End If
                Next

                ' The marker's code03 holds the same number written into code05 above. Its layer
                ' in code02 comes from column 0 of the current layer's row in dgvLayerTable, not
                ' from the deleted rows.
                drTmp = letDatDraw.NewRow

                ' When the fresh row's code01 reads as empty, it takes code02 from the first row
                ' of letDatDrawInfo, so that table must hold at least one row at this point.
                If clsCom._Value(drTmp.Item("code01")) = "" Then drTmp.Item("code01") = letDatDrawInfo.Rows(0).Item("code02")
                drTmp.Item("code02") = dgvLayerTable(0, m_intCurrentLayer).Value
                drTmp.Item("code03") = lngUniqueNo
                drTmp.Item("code04") = -1
                drTmp.Item("code05") = -1
                drTmp.Item("code06") = -1
                drTmp.Item("code07") = -1
                drTmp.Item("item1") = 0 '削除対象にしない
                drTmp.Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item4") = ""
                ' letSelectedImageIndex is used directly as an index, so it must be valid here;
                ' unlike fstrGet_ImageName, there is no fallback to the first name.
                drTmp.Item("item5") = letImageNames(letSelectedImageIndex)
                drTmp.Item("item6") = draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE) '選択範囲削除
                drTmp.Item("item7") = m_meaPosStart.X
                drTmp.Item("item8") = m_meaPosStart.Y
                drTmp.Item("item9") = m_meaPosEnd.X
                drTmp.Item("item10") = m_meaPosEnd.Y
                drTmp.Item("item11") = ""
                drTmp.Item("item12") = 0
                drTmp.Item("item13") = 0
                drTmp.Item("item14") = False
                drTmp.Item("item15") = ""
                drTmp.Item("item16") = letClickPoint
                drTmp.Item("item17") = letStampDirection
                drTmp.Item("item18") = clsCom._ValueBtoI(True)
                drTmp.Item("item19") = ""
                drTmp.Item("item20") = 0.0
                drTmp.Item("item21") = 0
                drTmp.Item("item22") = ""
                drTmp.Item("item23") = ""
                drTmp.Item("item24") = clsCom._ValueBtoI(True)
                drTmp.Item("item25") = clsCom._ValueBtoI(True)
                drTmp.Item("item26") = clsCom._ValueBtoI(True)
                drTmp.Item("item27") = clsCom._ValueBtoI(True)
                drTmp.Item("item28") = clsCom._ValueBtoI(True)
                drTmp.Item("item29") = clsCom._ValueBtoI(True)
                drTmp.Item("item30") = clsCom._ValueBtoI(True)
                drTmp.Item("item31") = ""
                drTmp.Item("item32") = ""
                drTmp.Item("item33") = ""
                drTmp.Item("item34") = ""
                drTmp.Item("item35") = ""
                drTmp.Item("item36") = ""
                letDatDraw.Rows.Add(drTmp)
                ' m_blnCurRange is cleared before the reload. If the reload fails, the function
                ' returns False and no event is raised, but the table changes made above remain.
                m_blnCurRange = False
                If fblnRead_DrawDat(Nothing) = False Then
                    Exit Function
                End If
            Case ENUM_RANGE_ACTION.DO_HOLIZONTAL_INLINE

                ' 選択された範囲のx,yの最小値を求める
                ' 30000 is only the starting minimum. If no row lies inside the selection, it is
                ' never applied, because the second loop matches no row either. As in the copy,
                ' only live rows (item1 = 0) count, so rows hidden by a range delete stay hidden.
                Dim lngTmpX As Integer = 30000
                Dim lngTmpY As Integer = 30000
                Dim lngCount As Integer = letDatDraw.Rows.Count - 1
                Dim drTmp As DataRow
                Dim lngX, lngY As Integer

                ' First pass over the rows. Although both minimums are gathered, only lngTmpY is
                ' used in this branch.
                For i As Integer = 0 To lngCount
                    lngX = CInt(letDatDraw.Rows(i).Item("item7"))
                    lngY = CInt(letDatDraw.Rows(i).Item("item8"))

                    If (m_meaPosStart.X < lngX And lngX < m_meaPosEnd.X) _
                    AndAlso (m_meaPosStart.Y < lngY And lngY < m_meaPosEnd.Y) _
                    AndAlso letDatDraw.Rows(i).Item("item1") = 0 Then
                        If lngTmpX > letDatDraw.Rows(i).Item("item7") Then
                            lngTmpX = CInt(letDatDraw.Rows(i).Item("item7"))
                        End If
                        If lngTmpY > letDatDraw.Rows(i).Item("item8") Then
                            lngTmpY = CInt(letDatDraw.Rows(i).Item("item8"))
                        End If
                    End If
                Next

                ' The second pass repeats the same test as the first, so it changes exactly the
                ' rows the first pass measured.
                For i As Integer = 0 To lngCount
                    lngX = CInt(letDatDraw.Rows(i).Item("item7"))
                    lngY = CInt(letDatDraw.Rows(i).Item("item8"))

                    If (m_meaPosStart.X < lngX And lngX < m_meaPosEnd.X) _
                    AndAlso (m_meaPosStart.Y < lngY And lngY < m_meaPosEnd.Y) _
                    AndAlso letDatDraw.Rows(i).Item("item1") = 0 Then

                        letDatDraw.Rows(i).Item("item1") = 0
                        letDatDraw.Rows(i).Item("code06") = lngUniqueNo
                        ' item36 is overwritten with the row's coordinates before alignment, in
                        ' the form x1_@_y1_@_x2_@_y2, so the old position is kept in the row
                        ' itself.
                        letDatDraw.Rows(i).Item("item36") = letDatDraw.Rows(i).Item("item7").ToString & "_@_" & _
                                                            letDatDraw.Rows(i).Item("item8").ToString & "_@_" & _
                                                            letDatDraw.Rows(i).Item("item9").ToString & "_@_" & _
                                                            letDatDraw.Rows(i).Item("item10").ToString

                        ' Circles and squares keep item9 and item10 as they are. For every other
                        ' type, item10 moves by the same amount as item8, so the shape keeps its
                        ' vertical extent. Example: start y 120, end y 180 and lngTmpY 100 give
                        ' item10 = 180 - (120 - 100) = 160, and then item8 = 100.
                        Select Case letDatDraw.Rows(i).Item("item6")
                            Case draw_mode(ENUM_DRAWINGTYPE.DRAW_CIRCLE), draw_mode(ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME), draw_mode(ENUM_DRAWINGTYPE.DRAW_SQUARE), draw_mode(ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME)
                            Case Else
                                letDatDraw.Rows(i).Item("item10") = letDatDraw.Rows(i).Item("item10") - (letDatDraw.Rows(i).Item("item8") - lngTmpY)
                        End Select
                        ' The start is assigned after the end value, so the subtraction above
                        ' still reads the old start y.
                        letDatDraw.Rows(i).Item("item8") = lngTmpY

                    End If
                Next

                ' The marker has the same layout as in the delete branch but is typed as a
                ' horizontal range action; the aligned rows point to it through code06.
                drTmp = letDatDraw.NewRow

                If clsCom._Value(drTmp.Item("code01")) = "" Then drTmp.Item("code01") = letDatDrawInfo.Rows(0).Item("code02")
                drTmp.Item("code02") = dgvLayerTable(0, m_intCurrentLayer).Value
                drTmp.Item("code03") = lngUniqueNo
                drTmp.Item("code04") = -1
                drTmp.Item("code05") = -1
                drTmp.Item("code06") = -1
                drTmp.Item("code07") = -1
                drTmp.Item("item1") = 0 '削除対象にしない
                drTmp.Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item4") = ""
                drTmp.Item("item5") = letImageNames(letSelectedImageIndex)
                drTmp.Item("item6") = draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL) '水平にそろえる
                drTmp.Item("item7") = m_meaPosStart.X
                drTmp.Item("item8") = m_meaPosStart.Y
                drTmp.Item("item9") = m_meaPosEnd.X
                drTmp.Item("item10") = m_meaPosEnd.Y
                drTmp.Item("item11") = ""
                drTmp.Item("item12") = 0
                drTmp.Item("item13") = 0
                drTmp.Item("item14") = False
                drTmp.Item("item15") = ""
                drTmp.Item("item16") = letClickPoint
                drTmp.Item("item17") = letStampDirection
                drTmp.Item("item18") = clsCom._ValueBtoI(True)
                drTmp.Item("item19") = ""
                drTmp.Item("item20") = 0.0
                drTmp.Item("item21") = 0
                drTmp.Item("item22") = ""
                drTmp.Item("item23") = ""
                drTmp.Item("item24") = clsCom._ValueBtoI(True)
                drTmp.Item("item25") = clsCom._ValueBtoI(True)
                drTmp.Item("item26") = clsCom._ValueBtoI(True)
                drTmp.Item("item27") = clsCom._ValueBtoI(True)
                drTmp.Item("item28") = clsCom._ValueBtoI(True)
                drTmp.Item("item29") = clsCom._ValueBtoI(True)
                drTmp.Item("item30") = clsCom._ValueBtoI(True)
                drTmp.Item("item31") = ""
                drTmp.Item("item32") = ""
                drTmp.Item("item33") = ""
                drTmp.Item("item34") = ""
                drTmp.Item("item35") = ""
                drTmp.Item("item36") = ""
                letDatDraw.Rows.Add(drTmp)
                m_blnCurRange = False
                If fblnRead_DrawDat(Nothing) = False Then
                    Exit Function
                End If
            ' Vertical alignment mirrors the horizontal branch on the x axis. Matched rows get
            ' code07, item9 moves with item7, and every matched start x becomes the smallest one,
            ' which lines the shapes up in one column.
            Case ENUM_RANGE_ACTION.DO_VERTICAL_INLINE

                ' 選択された範囲のx,yの最小値を求める
                Dim lngTmpX As Integer = 30000
                Dim lngTmpY As Integer = 30000
                Dim lngCount As Integer = letDatDraw.Rows.Count - 1
                Dim drTmp As DataRow
                Dim lngX, lngY As Integer

                For i As Integer = 0 To lngCount
                    lngX = CInt(letDatDraw.Rows(i).Item("item7"))
                    lngY = CInt(letDatDraw.Rows(i).Item("item8"))

                    If (m_meaPosStart.X < lngX And lngX < m_meaPosEnd.X) _
                    AndAlso (m_meaPosStart.Y < lngY And lngY < m_meaPosEnd.Y) _
                    AndAlso letDatDraw.Rows(i).Item("item1") = 0 Then
                        If lngTmpX > letDatDraw.Rows(i).Item("item7") Then
                            lngTmpX = CInt(letDatDraw.Rows(i).Item("item7"))
                        End If
                        If lngTmpY > letDatDraw.Rows(i).Item("item8") Then
                            lngTmpY = CInt(letDatDraw.Rows(i).Item("item8"))
                        End If
                    End If
                Next

                For i As Integer = 0 To lngCount
                    lngX = CInt(letDatDraw.Rows(i).Item("item7"))
                    lngY = CInt(letDatDraw.Rows(i).Item("item8"))

                    If (m_meaPosStart.X < lngX And lngX < m_meaPosEnd.X) _
                    AndAlso (m_meaPosStart.Y < lngY And lngY < m_meaPosEnd.Y) _
                    AndAlso letDatDraw.Rows(i).Item("item1") = 0 Then

                        letDatDraw.Rows(i).Item("item1") = 0
                        letDatDraw.Rows(i).Item("code07") = lngUniqueNo
                        letDatDraw.Rows(i).Item("item36") = letDatDraw.Rows(i).Item("item7").ToString & "_@_" & _
                                                                letDatDraw.Rows(i).Item("item8").ToString & "_@_" & _
                                                                letDatDraw.Rows(i).Item("item9").ToString & "_@_" & _
                                                                letDatDraw.Rows(i).Item("item10").ToString

                        Select Case letDatDraw.Rows(i).Item("item6")
                            Case draw_mode(ENUM_DRAWINGTYPE.DRAW_CIRCLE), draw_mode(ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME), draw_mode(ENUM_DRAWINGTYPE.DRAW_SQUARE), draw_mode(ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME)
                            Case Else
                                ' Example: start x 80, end x 140 and lngTmpX 50 give item9 = 140 -
                                ' (80 - 50) = 110, and then item7 = 50.
                                letDatDraw.Rows(i).Item("item9") = letDatDraw.Rows(i).Item("item9") - (letDatDraw.Rows(i).Item("item7") - lngTmpX)
                        End Select
                        letDatDraw.Rows(i).Item("item7") = lngTmpX
                    End If
                Next

                drTmp = letDatDraw.NewRow

                If clsCom._Value(drTmp.Item("code01")) = "" Then drTmp.Item("code01") = letDatDrawInfo.Rows(0).Item("code02")
                drTmp.Item("code02") = dgvLayerTable(0, m_intCurrentLayer).Value
                drTmp.Item("code03") = lngUniqueNo
                drTmp.Item("code04") = -1
                drTmp.Item("code05") = -1
                drTmp.Item("code06") = -1
                drTmp.Item("code07") = -1
                drTmp.Item("item1") = 0 '削除対象にしない
                drTmp.Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item4") = ""
                drTmp.Item("item5") = letImageNames(letSelectedImageIndex)
                drTmp.Item("item6") = draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL) '垂直にそろえる
                drTmp.Item("item7") = m_meaPosStart.X
                drTmp.Item("item8") = m_meaPosStart.Y
                drTmp.Item("item9") = m_meaPosEnd.X
                drTmp.Item("item10") = m_meaPosEnd.Y
                drTmp.Item("item11") = ""
                drTmp.Item("item12") = 0
                drTmp.Item("item13") = 0
                drTmp.Item("item14") = False
                drTmp.Item("item15") = ""
                drTmp.Item("item16") = letClickPoint
                drTmp.Item("item17") = letStampDirection
                drTmp.Item("item18") = clsCom._ValueBtoI(True)
                drTmp.Item("item19") = ""
                drTmp.Item("item20") = 0.0
                drTmp.Item("item21") = 0
                drTmp.Item("item22") = ""
                drTmp.Item("item23") = ""
                drTmp.Item("item24") = clsCom._ValueBtoI(True)
                drTmp.Item("item25") = clsCom._ValueBtoI(True)
                drTmp.Item("item26") = clsCom._ValueBtoI(True)
                drTmp.Item("item27") = clsCom._ValueBtoI(True)
                drTmp.Item("item28") = clsCom._ValueBtoI(True)
                drTmp.Item("item29") = clsCom._ValueBtoI(True)
                drTmp.Item("item30") = clsCom._ValueBtoI(True)
                drTmp.Item("item31") = ""
                drTmp.Item("item32") = ""
                drTmp.Item("item33") = ""
                drTmp.Item("item34") = ""
                drTmp.Item("item35") = ""
                drTmp.Item("item36") = ""
                letDatDraw.Rows.Add(drTmp)
                m_blnCurRange = False
                If fblnRead_DrawDat(Nothing) = False Then
                    Exit Function
                End If
        End Select

        ' This line is reached only after an action finishes or copy mode is armed; the early
        ' exits above skip the event.
        RaiseEvent Event_DrawSomething(blnRet)
        Return True

    End Function

    '範囲選択後、範囲をコピーする
    Private Function fblnCopy_RangeDrawDat(ByVal intPosX As Integer, intPosY As Integer) As Boolean
        ' Copies each live row whose start point lies strictly inside the selection, shifted so
        ' the selection's start corner lands on (intPosX, intPosY), and then appends a copy
        ' marker. Example: selection start (50, 40) and target (200, 100) give a move of (150,
        ' 60), so a line from (60, 50) to (90, 70) is copied to (210, 110)-(240, 130). The method
        ' neither clears m_blnCurRange nor reloads the drawing.
        Dim lngUniqueNo As Long = flngGet_UniqueNo()
        Dim drTmp As DataRow
        Dim intMovePosX As Integer = intPosX - m_meaPosStart.X   'コピー先を移動し現在のステータスバーの位置になるよう位置を修正
        Dim intMovePosY As Integer = intPosY - m_meaPosStart.Y   'コピー先を移動し現在のステータスバーの位置になるよう位置を修正
        ' The loop bound is fixed before the loop starts, so copies appended inside it are never
        ' visited and cannot be copied a second time.
        Dim lngCount As Integer = letDatDraw.Rows.Count - 1
        Dim lngX, lngY, lngItem9, lngItem10 As Integer

        For i As Integer = 0 To lngCount
            lngX = CInt(letDatDraw.Rows(i).Item("item7"))
            lngY = CInt(letDatDraw.Rows(i).Item("item8"))
            lngItem9 = CInt(letDatDraw.Rows(i).Item("item9"))
            lngItem10 = CInt(letDatDraw.Rows(i).Item("item10"))

            If (m_meaPosStart.X < lngX And lngX < m_meaPosEnd.X) _
            AndAlso (m_meaPosStart.Y < lngY And lngY < m_meaPosEnd.Y) _
            AndAlso letDatDraw.Rows(i).Item("item1") = 0 Then

                letDatDraw.Rows(i).Item("item1") = 0
                ' Circles and squares move only their start point and keep item9 and item10
                ' unchanged; other types shift both ends by the same offset.
                Select Case letDatDraw.Rows(i).Item("item6")
                    Case draw_mode(ENUM_DRAWINGTYPE.DRAW_CIRCLE), draw_mode(ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME), draw_mode(ENUM_DRAWINGTYPE.DRAW_SQUARE), draw_mode(ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME)
                    Case Else
                        lngItem9 = lngItem9 + intMovePosX
                        lngItem10 = lngItem10 + intMovePosY
                End Select
                lngX = lngX + intMovePosX
                lngY = lngY + intMovePosY

                drTmp = letDatDraw.NewRow
                If clsCom._Value(drTmp.Item("code01")) = "" Then drTmp.Item("code01") = letDatDrawInfo.Rows(0).Item("code02")
                ' Each copy keeps the layer of its source row, while the marker below takes the
                ' current layer. code03 is -1 on copies, and code04 carries this copy's number,
                ' which matches the marker's code03.
                drTmp.Item("code02") = letDatDraw.Rows(i).Item("code02")
                drTmp.Item("code03") = -1
                drTmp.Item("code04") = lngUniqueNo
                drTmp.Item("code05") = -1
                drTmp.Item("code06") = -1
                drTmp.Item("code07") = -1
                drTmp.Item("item1") = 0
                drTmp.Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                drTmp.Item("item4") = letDatDraw.Rows(i).Item("item4")
                drTmp.Item("item5") = letDatDraw.Rows(i).Item("item5")
                drTmp.Item("item6") = letDatDraw.Rows(i).Item("item6")
                drTmp.Item("item7") = lngX
                drTmp.Item("item8") = lngY
                drTmp.Item("item9") = lngItem9
                drTmp.Item("item10") = lngItem10
                drTmp.Item("item11") = letDatDraw.Rows(i).Item("item11")
                drTmp.Item("item12") = letDatDraw.Rows(i).Item("item12")
                drTmp.Item("item13") = letDatDraw.Rows(i).Item("item13")
                ' item14 is written as the text "1" or "0" from the source value, while the marker
                ' rows store False in this column.
                drTmp.Item("item14") = IIf(letDatDraw.Rows(i).Item("item14"), "1", "0")
                drTmp.Item("item15") = letDatDraw.Rows(i).Item("item15")
                drTmp.Item("item16") = letDatDraw.Rows(i).Item("item16")
                drTmp.Item("item17") = letDatDraw.Rows(i).Item("item17")
                drTmp.Item("item18") = letDatDraw.Rows(i).Item("item18")
                drTmp.Item("item19") = letDatDraw.Rows(i).Item("item19")
                drTmp.Item("item20") = letDatDraw.Rows(i).Item("item20")
                drTmp.Item("item21") = letDatDraw.Rows(i).Item("item21")
                drTmp.Item("item22") = letDatDraw.Rows(i).Item("item22")
                drTmp.Item("item23") = letDatDraw.Rows(i).Item("item23")
                drTmp.Item("item24") = letDatDraw.Rows(i).Item("item24")
                drTmp.Item("item25") = letDatDraw.Rows(i).Item("item25")
                drTmp.Item("item26") = letDatDraw.Rows(i).Item("item26")
                drTmp.Item("item27") = letDatDraw.Rows(i).Item("item27")
                drTmp.Item("item28") = letDatDraw.Rows(i).Item("item28")
                drTmp.Item("item29") = letDatDraw.Rows(i).Item("item29")
                drTmp.Item("item30") = letDatDraw.Rows(i).Item("item30")
                drTmp.Item("item31") = letDatDraw.Rows(i).Item("item31")
                drTmp.Item("item32") = letDatDraw.Rows(i).Item("item32")
                drTmp.Item("item33") = letDatDraw.Rows(i).Item("item33")
                drTmp.Item("item34") = letDatDraw.Rows(i).Item("item34")
                drTmp.Item("item35") = letDatDraw.Rows(i).Item("item35")
                ' item36 is copied unchanged, so any saved pre-alignment coordinates still
                ' describe where the source row used to be.
                drTmp.Item("item36") = letDatDraw.Rows(i).Item("item36")

                letDatDraw.Rows.Add(drTmp)
            End If
        Next

        ' The marker is appended even when no row was inside the selection, so every copy adds at
        ' least one row.
        drTmp = letDatDraw.NewRow

        If clsCom._Value(drTmp.Item("code01")) = "" Then drTmp.Item("code01") = letDatDrawInfo.Rows(0).Item("code02")
        drTmp.Item("code02") = dgvLayerTable(0, m_intCurrentLayer).Value
        drTmp.Item("code03") = lngUniqueNo
        drTmp.Item("code04") = -1
        drTmp.Item("code05") = -1
        drTmp.Item("code06") = -1
        drTmp.Item("code07") = -1
        drTmp.Item("item1") = 0 '削除対象にしない
        drTmp.Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        drTmp.Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        drTmp.Item("item4") = ""
        drTmp.Item("item5") = letImageNames(letSelectedImageIndex)
        drTmp.Item("item6") = draw_mode(ENUM_DRAWINGTYPE.DRAW_RANGE_COPY) 'コピー
        drTmp.Item("item7") = m_meaPosStart.X
        drTmp.Item("item8") = m_meaPosStart.Y
        drTmp.Item("item9") = m_meaPosEnd.X
        drTmp.Item("item10") = m_meaPosEnd.Y
        drTmp.Item("item11") = ""
        drTmp.Item("item12") = 0
        drTmp.Item("item13") = 0
        drTmp.Item("item14") = False
        drTmp.Item("item15") = ""
        drTmp.Item("item16") = letClickPoint
        drTmp.Item("item17") = letStampDirection
        drTmp.Item("item18") = clsCom._ValueBtoI(True)
        drTmp.Item("item19") = ""
        drTmp.Item("item20") = 0.0
        drTmp.Item("item21") = 0
        drTmp.Item("item22") = ""
        drTmp.Item("item23") = ""
        drTmp.Item("item24") = clsCom._ValueBtoI(True)
        drTmp.Item("item25") = clsCom._ValueBtoI(True)
        drTmp.Item("item26") = clsCom._ValueBtoI(True)
        drTmp.Item("item27") = clsCom._ValueBtoI(True)
        drTmp.Item("item28") = clsCom._ValueBtoI(True)
        drTmp.Item("item29") = clsCom._ValueBtoI(True)
        drTmp.Item("item30") = clsCom._ValueBtoI(True)
        drTmp.Item("item31") = ""
        drTmp.Item("item32") = ""
        drTmp.Item("item33") = ""
        drTmp.Item("item34") = ""
        drTmp.Item("item35") = ""
        drTmp.Item("item36") = ""
        letDatDraw.Rows.Add(drTmp)

        Return True

    End Function

#End Region

    '新規ユニークNO取得処理
    Private Function flngGet_UniqueNo() As Long
        ' The counter is incremented before it is returned, so each call uses up one number.
        ' Nothing here resets the counter.
        m_lngSeqCount = m_lngSeqCount + 1
        Return m_lngSeqCount
    End Function

    '現在選択中の背景画像のファイル名を取得する
    Private Function fstrGet_ImageName(intCurBackImage As Integer) As String

        ' An index of 0 or more is used as given and must lie inside letImageNames. An index of -1
        ' or lower falls back to the first name, so the list must not be empty.
        Select Case intCurBackImage
            Case Is > -1
                Return letImageNames(intCurBackImage)
            Case Else
                Return letImageNames(0)
        End Select

    End Function

    '現在選択中のスタンプ画像のファイル名を取得する
    Private Function fstrGet_StampName(intCurDrawStamp As Integer) As String

        ' This applies the same fallback rule to letStampNames: a negative index gives the first
        ' stamp name.
        Select Case intCurDrawStamp
            Case Is > -1
                Return letStampNames(intCurDrawStamp)
            Case Else
                Return letStampNames(0)
        End Select

    End Function

    'スタートポジションリセット関数
    Private Sub sSet_DrawStartPosition()

        ' Only the drawing type is reset here; no stored coordinates are changed.
        letCurrentDrawingType = ENUM_DRAWINGTYPE.DRAW_NONE  ' デフォルト (Do nothing)

    End Sub

    '指定されたPictureBoxの位置を再調整する
    Private Sub sReLocate_PictureBox()

        ' True ：中央寄せ
        ' False：寄せない

        If letAlignPictureBox = True Then
            ' Each axis is centred separately: if the picture box is not smaller than Panel1 on an
            ' axis, that coordinate stays 0. The / operator gives a Double, which is rounded to
            ' even when converted to Integer. So 101 spare pixels give an offset of 50, and 103
            ' give 52.
            Dim lngPanelDrawingViewHight As Integer = Panel1.Height
            Dim lngPanelDrawingViewWidth As Integer = Panel1.Width
            Dim lngPictureBoxHight As Integer = PictureBox1.Height
            Dim lngPictureBoxWidth As Integer = PictureBox1.Width
            Dim lngPictureBoxX As Integer = 0
            Dim lngPictureBoxY As Integer = 0

            If lngPanelDrawingViewHight > lngPictureBoxHight Then
                lngPictureBoxY = (lngPanelDrawingViewHight - lngPictureBoxHight) / 2
            End If
            If lngPanelDrawingViewWidth > lngPictureBoxWidth Then
                lngPictureBoxX = (lngPanelDrawingViewWidth - lngPictureBoxWidth) / 2
            End If

            PictureBox1.Location = New Point(lngPictureBoxX, lngPictureBoxY)

        Else
            ' With alignment off, the picture box is pinned to the panel's top-left corner
            ' whatever the sizes.
            PictureBox1.Location = New Point(0, 0)

        End If

    End Sub

End Class
