' Runs the drawing control's toolbar, its pop-up pickers, the stamp and image lists, the movable
' layer panel and the strip menu. Toolbar clicks either open a pop-up (a width list, a
' transparency slider panel or the layer panel) or pass on to the _Click_ operations, and most
' then redraw through _Change_SelectedImage or reset through _Click_Default. Each layer grid row
' holds a one-letter code, a "1" visible flag, an icon and a name in columns 0 to 3.
' m_intCurrentLayer is the selected row, and btnLayer mirrors that row's icon and name. Drawn
' records in the DataTable letDatDraw point to a layer through their code02 column, so deleting or
' merging layers rebuilds that table, and grid changes go on through sSetting_LayerTable.
Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl

#Region "メインメニュー画面の描画系処理"
    ''' <summary>
    ''' Opens a list of the widths 1 to 9 with the current width already selected. The current width
    ''' is read back from the button caption, not from letDrawWidth.
    ''' </summary>
    Private Sub btnDrawWidth_Click(sender As System.Object, e As System.EventArgs) Handles btnDrawWidth.Click
        pnlSelectItem.Visible = False
        ' The layer panel is hidden only when letAutoCloseLayerTablePanel is set; otherwise it
        ' stays open next to the list.
        If letAutoCloseLayerTablePanel = True Then pnlLayerTable.Visible = False
        lstSelectItem.Items.Clear()
        For idx As Integer = 1 To 9
            lstSelectItem.Items.Add(idx)
        Next
        Dim strWidth As String = btnDrawWidth.Text
        strWidth = strWidth.Replace(FORMAT_DRAWINGWIDTH, "")
        ' The caption is FORMAT_DRAWINGWIDTH followed by the width, so stripping the prefix from a
        ' caption ending in 3 leaves "3", which selects index 2. Items were just cleared, so this
        ' change raises SelectedIndexChanged, and that handler writes the same width back to the
        ' caption and letDrawWidth.
        lstSelectItem.SelectedIndex = Integer.Parse(strWidth) - 1
        ' The list and pnlSelectItem open at the same fixed point. Each opener hides the other
        ' first, so only one of them shows at a time.
        lstSelectItem.Location = New Point(270, 104)
        lstSelectItem.Visible = True
        lstSelectItem.BringToFront()
        lstSelectItem.Focus()

    End Sub

    ''' <summary>
    ''' Opens the slider panel with the current percentage and paints a black preview swatch whose
    ''' alpha matches it.
    ''' </summary>
    Private Sub btnTransparent_Click(sender As System.Object, e As System.EventArgs) Handles btnTransparent.Click
        lstSelectItem.Visible = False
        If letAutoCloseLayerTablePanel = True Then pnlLayerTable.Visible = False
        ' The caption is FORMAT_TRANSPARENT, the percentage and "%". After both are stripped, the
        ' remaining digits convert implicitly to Integer.
        Dim nPerc As Integer = btnTransparent.Text.Replace(FORMAT_TRANSPARENT, "").Replace("%", "")
        ' Maps 0–100 percent to a 0–255 alpha. For example, 40 gives 255*40/100 = 102. The
        ' division is floating-point and the assignment rounds to even, so 50 gives 127.5, which
        ' becomes 128.
        Dim nTransparent As Integer = 255 * nPerc / 100
        Me.lblPercentage.Text = nPerc & "%"
        ' Refresh repaints the panel right away, which erases any earlier swatch before the new
        ' one is drawn.
        Me.pnlSelectItem.Refresh()
        ' Setting Value in code does not raise Scroll, so letTransparent and the caption stay as
        ' they are. The value must lie within the slider's Minimum..Maximum, or the setter throws.
        Me.TrackBar1.Value = nPerc
        Me.pnlSelectItem.Location = New Point(270, 104)
        Me.pnlSelectItem.Visible = True
        Me.pnlSelectItem.BringToFront()
        ' The swatch is drawn straight onto the panel with CreateGraphics and is not part of its
        ' Paint handling. Any later repaint of the panel wipes it until the next click or Scroll
        ' draws it again.
        Dim g As Graphics = pnlSelectItem.CreateGraphics
        Dim s As SolidBrush = New SolidBrush(Color.FromArgb(nTransparent, Color.Black))
        g.FillRectangle(s, 140, 17, 30, 8)
        g.Dispose()
        s.Dispose()
        TrackBar1.Focus()

    End Sub

    Private Sub btnShadow_Click(sender As System.Object, e As System.EventArgs) Handles btnShadow.Click
        '描画データにシャドウがあるか設定を切り替える。
        letShadow = Not letShadow
        Select Case letShadow
            Case True : Me.btnShadow.Image = My.Resources.id_shadowon
            Case False : Me.btnShadow.Image = My.Resources.id_shadowoff
        End Select
        Return

    End Sub

    ''' <summary>
    ''' Runs the range operation first and only then _Click_Default. The delete and
    ''' horizontal/vertical line buttons below use the same two steps.
    ''' </summary>
    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        _Click_CopyRange()
        _Click_Default()

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        _Click_DeleteRange()
        _Click_Default()

    End Sub

    Private Sub btnOnHorizontalLine_Click(sender As System.Object, e As System.EventArgs) Handles btnOnHorizontalLine.Click
        _Click_HolizontalInLineRange()
        _Click_Default()

    End Sub

    Private Sub btnOnVerticalLine_Click(sender As System.Object, e As System.EventArgs) Handles btnOnVerticalLine.Click
        _Click_VerticalInLineRange()
        _Click_Default()

    End Sub

    Private Sub btnCoodinatesLine_Click(sender As System.Object, e As System.EventArgs) Handles btnCoodinatesLine.Click
        _Click_CoodinatesLine()

    End Sub

    Private Sub btnGridLine_Click(sender As System.Object, e As System.EventArgs) Handles btnGridLine.Click
        ' After the grid line setting changes, the current image is redrawn at
        ' letSelectedImageIndex.
        _Click_GridLine()
        _Change_SelectedImage(letSelectedImageIndex)

    End Sub

    Private Sub btnUndoRecord_Click(sender As System.Object, e As System.EventArgs) Handles btnUndoRecord.Click
        ' Both undo buttons share _Click_Undo and differ only in its argument: True here, False
        ' for btnUndoRecordValidLayer.
        _Click_Undo(True)

    End Sub

    Private Sub btnUndoRecordValidLayer_Click(sender As System.Object, e As System.EventArgs) Handles btnUndoRecordValidLayer.Click
        _Click_Undo(False)

    End Sub

    Private Sub btnClearAllRecords_Click(sender As System.Object, e As System.EventArgs) Handles btnClearAllRecords.Click
        ' Both clear buttons share _Click_AllClear: False here, True for
        ' btnClearCompletlyAllRecords. mnuS2LoadImages_Click also passes False.
        _Click_AllClear(False)

    End Sub

    Private Sub btnClearCompletlyAllRecords_Click(sender As System.Object, e As System.EventArgs) Handles btnClearCompletlyAllRecords.Click
        _Click_AllClear(True)

    End Sub

    ''' <summary>
    ''' Shows the layer panel at a fixed point and highlights the current layer's row.
    ''' </summary>
    Private Sub btnLayer_Click(sender As System.Object, e As System.EventArgs) Handles btnLayer.Click
        lstSelectItem.Visible = False
        pnlSelectItem.Visible = False
        ' Resetting this flag means the panel's first MouseLeave after opening only arms
        ' auto-close; see pnlLayerTable_MouseLeave.
        m_blnVisibleLayerTable = False
        pnlLayerTable.Location = New Point(200, 104)
        pnlLayerTable.Visible = True
        pnlLayerTable.BringToFront()
        pnlLayerTable.Focus()
        dgvLayerTable.ClearSelection()
        ' m_intCurrentLayer must be a valid row index here, or Rows() throws.
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True

    End Sub

    Private Sub lstSelectItems_LostFocus(sender As System.Object, e As System.EventArgs) Handles lstSelectItem.LostFocus
        ' The width list has no close button. Losing focus or the pointer leaving it hides it, and
        ' by then SelectionIndexChanged has already applied any pick.
        lstSelectItem.Visible = False

    End Sub

    Private Sub lstSelectItems_MouseLeave(sender As System.Object, e As System.EventArgs) Handles lstSelectItem.MouseLeave
        lstSelectItem.Visible = False

    End Sub

    Private Sub lstSelectItems_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstSelectItem.SelectedIndexChanged
        ' SelectedItem is one of the Integers 1–9 added by btnDrawWidth_Click. It is converted
        ' implicitly for Integer.Parse.
        Dim nWidth As Integer = Integer.Parse(lstSelectItem.SelectedItem)
        ' Keeps the caption in the FORMAT_DRAWINGWIDTH-plus-number form that btnDrawWidth_Click
        ' strips the next time it opens.
        Me.btnDrawWidth.Text = FORMAT_DRAWINGWIDTH & nWidth.ToString
        Me.letDrawWidth = nWidth

    End Sub

    Private Sub TrackBar1_LostFocus(sender As System.Object, e As System.EventArgs) Handles TrackBar1.LostFocus
        ' Like the width list, the slider panel closes on focus loss or mouse leave. Scroll has
        ' already stored the value.
        pnlSelectItem.Visible = False

    End Sub

    Private Sub TrackBar1_MouseLeave(sender As System.Object, e As System.EventArgs) Handles TrackBar1.MouseLeave
        pnlSelectItem.Visible = False

    End Sub

    Private Sub TrackBar1_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar1.Scroll
        Dim nPerc As Integer = TrackBar1.Value
        ' Uses the same percent-to-alpha mapping as btnTransparent_Click. For example, 80 gives
        ' 204.
        Dim nTransparent As Integer = 255 * nPerc / 100
        lblPercentage.Text = nPerc & "%"
        pnlSelectItem.Refresh()
        Dim g As Graphics = Me.pnlSelectItem.CreateGraphics
        Dim s As SolidBrush = New SolidBrush(Color.FromArgb(nTransparent, Color.Black))
        g.FillRectangle(s, 140, 17, 30, 8)
        g.Dispose()
        s.Dispose()
        ' The caption must keep the FORMAT_TRANSPARENT + number + "%" form, because
        ' btnTransparent_Click parses it back into a number.
        Me.btnTransparent.Text = FORMAT_TRANSPARENT & nPerc & "%"
        Me.letTransparent = nTransparent

    End Sub
#End Region

#Region "メインメニュー画面のスタンプ・イメージグリッドビュー"
    Private Sub btnSelectImage_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectImage.Click
        ' Each button toggles its list, so a second click hides it again.
        lsvImage.Visible = Not lsvImage.Visible

    End Sub

    Private Sub btnSelectStamp_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectStamp.Click
        lsvStamp.Visible = Not lsvStamp.Visible

    End Sub

    ''' <summary>
    ''' Copies dropped files into letImagePath and reloads the image list. Nothing happens when drag
    ''' registration is off or the folder is missing.
    ''' </summary>
    Private Sub lsvImage_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lsvImage.DragDrop
        If letAllowDragDropRegistration = False Then Return
        If System.IO.Directory.Exists(letImagePath) = False Then Return

        Dim nCount As Integer = 0
        Dim strFilePath As New Object
        Dim fileInfo As System.IO.FileInfo
        ' FileDrop data is an array of full paths. strFilePath is an Object, so the File calls
        ' below take it through late binding.
        For Each strFilePath In e.Data.GetData(DataFormats.FileDrop, False)
            If System.IO.File.Exists(strFilePath) = True Then
                ' fblnCheck_ValidFile decides which files are accepted. Others are skipped without
                ' a message unless none at all pass.
                If fblnCheck_ValidFile(strFilePath) = True Then
                    fileInfo = New System.IO.FileInfo(strFilePath)
                    ' letImagePath must end with a path separator, because the file name is
                    ' appended directly. A file whose name is already there is kept as it is.
                    If System.IO.File.Exists(letImagePath & fileInfo.Name) = False Then
                        System.IO.File.Copy(CType(strFilePath, String), letImagePath & fileInfo.Name)
                    End If
                    ' The count includes valid files that were not copied because their name
                    ' already existed. A drop of only such files still reloads the list and shows
                    ' no warning.
                    nCount = nCount + 1
                End If
            End If
        Next

        If nCount > 0 Then
            ' The warning appears only when no dropped file passed the existence and validity
            ' checks.
            sSetting_ImageFiles()
        Else
            clsCom._MsgWrn("有効なファイル(BMP、JPEG、PNG)ではありません。", "")
        End If

    End Sub

    ''' <summary>
    ''' Shows the copy cursor only for file drops. When registration is off, Effect is left as it
    ''' arrived.
    ''' </summary>
    Private Sub lsvImage_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lsvImage.DragEnter
        If letAllowDragDropRegistration = False Then Return

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub lsvImage_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lsvImage.SelectedIndexChanged
        ' The event also fires when the selection is cleared. With nothing selected, the handler
        ' returns before touching the index.
        If lsvImage.SelectedItems.Count <= 0 Then Return

        letSelectedImageIndex = lsvImage.SelectedItems(0).Index
        ' The clicked item's index becomes the current image, which is redrawn before
        ' _Click_Default resets the state.
        _Change_SelectedImage(letSelectedImageIndex)
        _Click_Default()

    End Sub

    ''' <summary>
    ''' Works like lsvImage_DragDrop but copies into letStampPath and reloads the stamp list through
    ''' sSetting_StampFiles.
    ''' </summary>
    Private Sub lsvStamp_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lsvStamp.DragDrop
        If letAllowDragDropRegistration = False Then Return
        If System.IO.Directory.Exists(letStampPath) = False Then Return

        Dim nCount As Integer = 0
        Dim strFilePath As New Object
        Dim fileInfo As System.IO.FileInfo
        For Each strFilePath In e.Data.GetData(DataFormats.FileDrop, False)
            If System.IO.File.Exists(strFilePath) = True Then
                If fblnCheck_ValidFile(strFilePath) = True Then
                    fileInfo = New System.IO.FileInfo(strFilePath)
                    ' letStampPath must end with a path separator, because the file name is
                    ' appended directly. A file whose name is already there is kept as it is.
                    If System.IO.File.Exists(letStampPath & fileInfo.Name) = False Then
                        System.IO.File.Copy(CType(strFilePath, String), letStampPath & fileInfo.Name)
                    End If
                    nCount = nCount + 1
                End If
            End If
        Next

        If nCount > 0 Then
            sSetting_StampFiles()
        Else
            clsCom._MsgWrn("有効なファイル(BMP、JPEG、PNG)ではありません。", "")
        End If

    End Sub

    Private Sub lsvStamp_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lsvStamp.DragEnter
        If letAllowDragDropRegistration = False Then Return

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub lsvStamp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lsvStamp.SelectedIndexChanged
        If lsvStamp.SelectedItems.Count <= 0 Then Return

        letSelectedStampIndex = lsvStamp.SelectedItems(0).Index
        ' Only the index is stored here; _Click_DrawStamp is left to use letSelectedStampIndex.
        _Click_DrawStamp()

    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only when it is attached with AddHandler.
    ''' </summary>
    Private Sub ctlDrawing_Resize(sender As System.Object, e As System.EventArgs)
        sReLocate_PictureBox()

    End Sub
#End Region

#Region "レイヤーテーブル"
    Private Sub dgvLayerTable_CellPainting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvLayerTable.CellPainting
        ' Row or column -1 is a header cell. Headers keep their default painting, and only data
        ' cells are painted here.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ' Paints every requested part except the focus rectangle. Handled = True then stops
            ' the grid from drawing the cell again with it.
            Dim paintParts As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus
            e.Paint(e.ClipBounds, paintParts)
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' After a cell edit, such as renaming a layer in column 3, the current row is highlighted
    ''' again and btnLayer picks up the new icon and name.
    ''' </summary>
    Private Sub dgvLayerTable_CellEndEdit(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayerTable.CellEndEdit
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        Me.btnLayer.Image = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        Me.btnLayer.Text = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)
        sSetting_LayerTable()

    End Sub

    Private Sub pnlLayerTable_MouseLeave(sender As System.Object, e As System.EventArgs) Handles pnlLayerTable.MouseLeave
        ' Closing takes two leaves. With auto-close on, btnLayer_Click clears the flag, the first
        ' leave sets it and the second hides the panel. With auto-close off, the flag stays False
        ' and only the close button hides it.
        If m_blnVisibleLayerTable = True Then
            pnlLayerTable.Visible = False
        Else
            If letAutoCloseLayerTablePanel = True Then m_blnVisibleLayerTable = True
        End If

    End Sub

    ''' <summary>
    ''' Swaps all four columns of the current row with the row above, so the layer moves up one
    ''' place and stays current.
    ''' </summary>
    Private Sub btnLayerUp_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerUp.Click
        ' The first row cannot move up. Without this check, index -1 would throw.
        If m_intCurrentLayer <= 0 Then Return

        Dim strCurrentLayerCode As String
        Dim strVisible As String
        Dim imgVisible As System.Drawing.Image
        Dim strName As String
        Dim strOneUpLayerCode As String
        Dim strUpVisible As String
        Dim strUpName As String
        Dim imgUpVisible As System.Drawing.Image

        strCurrentLayerCode = CType(dgvLayerTable.Item(0, m_intCurrentLayer).Value, String)
        strVisible = CType(dgvLayerTable.Item(1, m_intCurrentLayer).Value, String)
        imgVisible = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        strName = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)

        strOneUpLayerCode = CType(dgvLayerTable.Item(0, m_intCurrentLayer - 1).Value, String)
        strUpVisible = CType(dgvLayerTable.Item(1, m_intCurrentLayer - 1).Value, String)
        imgUpVisible = CType(dgvLayerTable.Item(2, m_intCurrentLayer - 1).Value, System.Drawing.Image)
        strUpName = CType(dgvLayerTable.Item(3, m_intCurrentLayer - 1).Value, String)

        dgvLayerTable.Item(0, m_intCurrentLayer).Value = strOneUpLayerCode
        dgvLayerTable.Item(1, m_intCurrentLayer).Value = strUpVisible
        dgvLayerTable.Item(2, m_intCurrentLayer).Value = imgUpVisible
        dgvLayerTable.Item(3, m_intCurrentLayer).Value = strUpName
        dgvLayerTable.Item(0, m_intCurrentLayer - 1).Value = strCurrentLayerCode
        dgvLayerTable.Item(1, m_intCurrentLayer - 1).Value = strVisible
        dgvLayerTable.Item(2, m_intCurrentLayer - 1).Value = imgVisible
        dgvLayerTable.Item(3, m_intCurrentLayer - 1).Value = strName

        ' The index follows the moved layer. The ClearSelection and Selected calls raise
        ' SelectionChanged, which lands on the same row.
        m_intCurrentLayer = m_intCurrentLayer - 1
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        ' The changed row order goes to sSetting_LayerTable before the image is redrawn.
        sSetting_LayerTable()
        _Change_SelectedImage(letSelectedImageIndex)

    End Sub

    Private Sub btnLayerDown_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerDown.Click
        ' The last row cannot move down, which keeps m_intCurrentLayer + 1 inside the grid.
        If m_intCurrentLayer >= dgvLayerTable.Rows.Count - 1 Then Return

        Dim strCurrentLayerCode As String
        Dim strVisible As String
        Dim imgVisible As System.Drawing.Image
        Dim strName As String

        Dim strOneDownLayerCode As String
        Dim strDownVisible As String
        Dim strDownName As String
        Dim imgDownVisible As System.Drawing.Image

        strCurrentLayerCode = CType(dgvLayerTable.Item(0, m_intCurrentLayer).Value, String)
        strVisible = CType(dgvLayerTable.Item(1, m_intCurrentLayer).Value, String)
        imgVisible = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        strName = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)

        strOneDownLayerCode = CType(dgvLayerTable.Item(0, m_intCurrentLayer + 1).Value, String)
        strDownVisible = CType(dgvLayerTable.Item(1, m_intCurrentLayer + 1).Value, String)
        imgDownVisible = CType(dgvLayerTable.Item(2, m_intCurrentLayer + 1).Value, System.Drawing.Image)
        strDownName = CType(dgvLayerTable.Item(3, m_intCurrentLayer + 1).Value, String)

        dgvLayerTable.Item(0, m_intCurrentLayer).Value = strOneDownLayerCode
        dgvLayerTable.Item(1, m_intCurrentLayer).Value = strDownVisible
        dgvLayerTable.Item(2, m_intCurrentLayer).Value = imgDownVisible
        dgvLayerTable.Item(3, m_intCurrentLayer).Value = strDownName
        dgvLayerTable.Item(0, m_intCurrentLayer + 1).Value = strCurrentLayerCode
        dgvLayerTable.Item(1, m_intCurrentLayer + 1).Value = strVisible
        dgvLayerTable.Item(2, m_intCurrentLayer + 1).Value = imgVisible
        dgvLayerTable.Item(3, m_intCurrentLayer + 1).Value = strName

        m_intCurrentLayer = m_intCurrentLayer + 1
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        sSetting_LayerTable()
        _Change_SelectedImage(letSelectedImageIndex)

    End Sub

    Private Sub btnLayerAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerAdd.Click
        Dim blnExists As Boolean
        Dim imgVisible As System.Drawing.Image
        Dim strName As String
        Dim strLayerCode As String = ""
        Dim strVisible As String

        For intCode As Integer = 97 To 122
            blnExists = False
            For idx As Integer = 0 To dgvLayerTable.Rows.Count - 1
                If dgvLayerTable.Item(0, idx).Value = Chr(intCode) Then
                    blnExists = True
                    Exit For
                End If
            Next
            If blnExists = False Then
                strLayerCode = Chr(intCode)
                Exit For
            End If
        Next
        If strLayerCode = "" Then strLayerCode = "z"

        strVisible = "1"
        ' The default name is "レイヤー" plus the code in upper case. Code c gives "レイヤーC".
        strName = "レイヤー" & UCase(strLayerCode)
        imgVisible = My.Resources.layer_visibleon
        ' The argument order must match the grid columns: code, visible flag "1", icon, name.
        dgvLayerTable.Rows.Add(strLayerCode, strVisible, imgVisible, strName)

        ' The new row is always appended last and becomes the current layer.
        m_intCurrentLayer = dgvLayerTable.Rows.Count - 1
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        btnLayer.Image = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        btnLayer.Text = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)
        sSetting_LayerTable()

    End Sub

    Private Sub btnLayerDel_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerDel.Click
        Dim intRowCount As Integer = dgvLayerTable.Rows.Count
        ' At least one layer must remain, so deleting the only row is refused.
        If intRowCount <= 1 Then
            clsCom._MsgWrn("レイヤーは1つ以上必要なため、削除できません。", "")
            Return
        End If

        Dim strCurrentLayerCode As String = CType(dgvLayerTable.Item(0, m_intCurrentLayer).Value, String)
        Dim dra() As DataRow
        Dim drs As DataRow
        ' Drawn records belong to a layer through their code02 value. Any match means deleting the
        ' layer would also drop drawings, so the user must confirm first.
        dra = letDatDraw.Select("code02 = '" & strCurrentLayerCode & "'")
        If dra.Count > 0 Then
            Dim blnYes As Boolean = clsCom._MsgConf("削除するレイヤーには、描画したデータが存在します。データも削除されますがよろしいですか？",
                                                    "※元に戻すことはできません。ご注意ください。")
            If blnYes = False Then Return
        End If

        ' The grid row is removed first, and the current layer then resets to row 0, which exists
        ' because at least two rows were present.
        dgvLayerTable.Rows.RemoveAt(m_intCurrentLayer)
        sSetting_LayerTable()

        m_intCurrentLayer = 0
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        btnLayer.Image = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        btnLayer.Text = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)

        ' A layer with no drawn records needs no data change.
        If dra.Count = 0 Then Return

        '念のため、並び順を持ったデータテーブルを作る。
        dra = letDatDraw.Select("code02 <> '" & strCurrentLayerCode & "'")
        ' Clone copies only the table's columns. ImportRow then copies every record of the other
        ' layers in the order Select returned them, which drops the deleted layer's records.
        Dim newDatDraw As DataTable = letDatDraw.Clone
        For Each drs In dra
            newDatDraw.ImportRow(drs)
        Next
        letDatDraw = Nothing
        letDatDraw = newDatDraw.Copy
        ' The image is redrawn only in the branch that changed letDatDraw.
        _Change_SelectedImage(letSelectedImageIndex)

    End Sub

    ''' <summary>
    ''' Merges every row whose flag is "1" into the first such row's layer. The other merged rows
    ''' are removed, and their drawn records are given that layer's code.
    ''' </summary>
    Private Sub btnLayerMerge_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerMerge.Click
        Dim nCount As Integer = 0
        Dim strChecked As String = ""
        Dim strCheceks As String() = Nothing
        ' The first visible row's code goes to strChecked, and later ones are appended to
        ' strCheceks, which grows by one each time. For rows a(1), b(0), c(1), d(1), strChecked is
        ' "a", strCheceks is {"c","d"} and nCount is 3.
        For idx As Integer = 0 To dgvLayerTable.Rows.Count - 1
            If dgvLayerTable.Item(1, idx).Value = "1" Then
                If strChecked = "" Then
                    strChecked = CType(dgvLayerTable.Item(0, idx).Value, String)
                Else
                    If IsNothing(strCheceks) Then
                        ReDim strCheceks(0)
                    Else
                        ReDim Preserve strCheceks(strCheceks.Length)
                    End If
                    strCheceks(strCheceks.Length - 1) = dgvLayerTable.Item(0, idx).Value
                End If
                nCount = nCount + 1
            End If
        Next
        ' Fewer than two visible rows leave nothing to merge.
        If strChecked = "" Or nCount <= 1 Then
            clsCom._MsgWrn("可視状態のレイヤーがない、または2つ以上ないため、レイヤーをまとめることができません。", "")
            Return
        End If

        Dim blnYes As Boolean = clsCom._MsgConf("可視状態のレイヤーを一つにまとめます。よろしいですか？", "※元に戻すことはできません。ご注意ください。")
        If blnYes = False Then Return

        ' For each merged code, only the first grid row with that code is removed. The strChecked
        ' row is never in the list, so it stays.
        For idx As Integer = 0 To strCheceks.Length - 1
            For idy As Integer = 0 To dgvLayerTable.Rows.Count - 1
                If dgvLayerTable.Item(0, idy).Value = strCheceks(idx) Then
                    dgvLayerTable.Rows.RemoveAt(idy)
                    Exit For
                End If
            Next
        Next

        If IsNothing(letDatDraw) = False Then
            If letDatDraw.Rows.Count > 0 Then
                Dim dra As DataRow()
                Dim drs As DataRow
                For idx As Integer = 0 To strCheceks.Length - 1
                    ' Both selects run before any recoding, so drx holds exactly the rows outside
                    ' this code. Each pass rebuilds the table with those rows first and the
                    ' recoded rows last. For records a1, c1, a2, d1, merging c and then d ends as
                    ' a1, a2, c1, d1, all with code a.
                    dra = letDatDraw.Select("code02 = '" & strCheceks(idx) & "'")
                    Dim drx As DataRow() = letDatDraw.Select("code02 <> '" & strCheceks(idx) & "'")
                    For Each drs In dra
                        drs.Item("code02") = strChecked
                    Next
                    Dim newDatDraw As DataTable = letDatDraw.Clone
                    For Each drs In drx
                        newDatDraw.ImportRow(drs)
                    Next
                    For Each drs In dra
                        newDatDraw.ImportRow(drs)
                    Next
                    letDatDraw = Nothing
                    letDatDraw = newDatDraw.Copy
                Next
            End If
        End If

        ' After the merge, the first row becomes current and btnLayer is refreshed from it.
        m_intCurrentLayer = 0
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        btnLayer.Image = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        btnLayer.Text = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)
        sSetting_LayerTable()
        _Change_SelectedImage(letSelectedImageIndex)

    End Sub

    Private Sub btnLayerVisibleAllOn_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerVisibleAllOn.Click
        For idx As Integer = 0 To dgvLayerTable.Rows.Count - 1
            ' Both the icon in column 2 and the "1" flag in column 1 are set, so the merge and
            ' other code reading the flag see every layer as visible.
            dgvLayerTable.Item(2, idx).Value = My.Resources.layer_visibleon
            dgvLayerTable.Item(1, idx).Value = "1"
        Next
        dgvLayerTable.ClearSelection()
        dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
        btnLayer.Image = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
        btnLayer.Text = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)
        sSetting_LayerTable()
        _Change_SelectedImage(letSelectedImageIndex)

    End Sub

    Private Sub btnLayerTableMove_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnLayerTableMove.MouseDown
        ' The panel position and the cursor position (screen coordinates) at the press are the
        ' base that MouseMove adds the cursor's movement to.
        m_blnLayerTablePanelMove = True
        m_pntLayerTablePanel = Me.pnlLayerTable.Location
        m_pntCurrentCursor = System.Windows.Forms.Cursor.Position

    End Sub

    Private Sub btnLayerTableMove_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnLayerTableMove.MouseMove
        If m_blnLayerTablePanelMove = True Then
            ' New location = start location + cursor movement since the press. For example, a
            ' panel at (200,104) with the cursor going from (500,300) to (530,290) lands at
            ' (230,94). Screen coordinates stay steady while the panel moves under the cursor.
            Me.pnlLayerTable.Location = New Point(m_pntLayerTablePanel.X + (System.Windows.Forms.Cursor.Position.X - m_pntCurrentCursor.X),
                                                  m_pntLayerTablePanel.Y + (System.Windows.Forms.Cursor.Position.Y - m_pntCurrentCursor.Y))
        End If

    End Sub

    Private Sub btnLayerTablePanelClose_Click(sender As System.Object, e As System.EventArgs) Handles btnLayerTablePanelClose.Click
        pnlLayerTable.Visible = False

    End Sub

    Private Sub btnLayerTableMove_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnLayerTableMove.MouseUp
        ' Ends the drag, so MouseMove stops moving the panel.
        m_blnLayerTablePanelMove = False

    End Sub

    Private Sub dgvLayerTable_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgvLayerTable.SelectionChanged
        ' The first selected row becomes the current layer, and btnLayer shows its icon and name.
        ' When no row is selected, as right after ClearSelection, m_intCurrentLayer keeps its old
        ' value.
        For idx As Integer = 0 To dgvLayerTable.Rows.Count - 1
            If dgvLayerTable.Rows(idx).Selected = True Then
                m_intCurrentLayer = idx
                dgvLayerTable.Rows(m_intCurrentLayer).Selected = True
                btnLayer.Image = CType(dgvLayerTable.Item(2, m_intCurrentLayer).Value, System.Drawing.Image)
                btnLayer.Text = CType(dgvLayerTable.Item(3, m_intCurrentLayer).Value, String)
                Exit For
            End If
        Next

    End Sub

#End Region

#Region "ストリップメニュー"
    Private Sub mnuS1CoodinatesLine_Click(sender As System.Object, e As System.EventArgs) Handles mnuS1CoodinatesLine.Click
        ' Each strip menu entry reuses its toolbar button through PerformClick. A button that
        ' cannot be selected, for example hidden or disabled, ignores the call.
        btnCoodinatesLine.PerformClick()

    End Sub

    Private Sub mnuS1GridLine_Click(sender As System.Object, e As System.EventArgs) Handles mnuS1GridLine.Click
        btnGridLine.PerformClick()

    End Sub

    Private Sub mnuS1UndoRecord_Click(sender As System.Object, e As System.EventArgs) Handles mnuS1UndoRecord.Click
        btnUndoRecord.PerformClick()

    End Sub

    Private Sub mnuS1ClearAllRecords_Click(sender As System.Object, e As System.EventArgs) Handles mnuS1ClearAllRecords.Click
        btnClearAllRecords.PerformClick()

    End Sub

    ''' <summary>
    ''' Lets the user pick image files, copies them into letStampPath and then reloads the stamp
    ''' list.
    ''' </summary>
    Private Sub mnuS2LoadStamps_Click(sender As System.Object, e As System.EventArgs) Handles mnuS2LoadStamps.Click
        If IO.Directory.Exists(letStampPath) = False Then
            clsCom._MsgWrn("現在スタンプファイルの追加ができない状態になっています。", "")
            Return
        End If

        '画像の種類（ファイルフィルタ）
        Dim fileFilter As String = ""
        ' The extensions are joined with semicolons into one pattern list, so two entries X and Y
        ' become "X;Y" after the "画像ファイル|" label.
        For Each nm As String In NAMES_EXTENSION
            If fileFilter <> "" Then fileFilter = fileFilter & ";"
            fileFilter = fileFilter & nm
        Next

        '選択ダイアログ
        Dim objOpenFile = New OpenFileDialog()

        With objOpenFile
            .Title = "スタンプファイルの選択"
            .InitialDirectory = Application.StartupPath & "\"
            .FileName = ""
            .Filter = "画像ファイル|" & fileFilter
            .FilterIndex = 1
            .RestoreDirectory = False
            .Multiselect = True

            '[ヘルプ]ボタンを表示しない
            .ShowHelp = False
            '読み取り専用ファイルを開く(ファイル選択ダイアログに[読み取り専用ファイルとして開く]チェックボックスを表示)
            .ShowReadOnly = True
            '初期表示で読み取り専用ファイルにチェックを入れない
            .ReadOnlyChecked = False

            'ファイル選択ダイアログを表示する
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Picked files are copied without fblnCheck_ValidFile, unlike dropped files. Names
                ' already in the folder are skipped.
                For Each strOpenFileName In .FileNames
                    Dim fileInfo As New System.IO.FileInfo(strOpenFileName)
                    If System.IO.File.Exists(letStampPath & fileInfo.Name) = False Then
                        System.IO.File.Copy(strOpenFileName, letStampPath & fileInfo.Name)
                    End If
                Next
            Else
                ' On cancel, the dialog is disposed and the method returns before any reload.
                .Dispose()
                Return
            End If
        End With

        objOpenFile.Dispose()
        objOpenFile = Nothing

        sSetting_StampFiles()

        If lsvStamp.SelectedItems.Count > 0 Then
            letSelectedStampIndex = lsvStamp.SelectedItems(0).Index
            _Change_SelectedImage(letSelectedStampIndex)
            _Click_Default()
        End If

    End Sub

    ''' <summary>
    ''' Does the same as the stamp loader but for letImagePath, and afterwards shows the last picked
    ''' file.
    ''' </summary>
    Private Sub mnuS2LoadImages_Click(sender As System.Object, e As System.EventArgs) Handles mnuS2LoadImages.Click
        Dim strOpenedFile As String = ""

        If IO.Directory.Exists(letImagePath) = False Then
            clsCom._MsgWrn("現在イメージファイルの追加ができない状態になっています。", "")
            Return
        End If

        '画像の種類（ファイルフィルタ）
        Dim fileFilter As String = ""
        For Each nm As String In NAMES_EXTENSION
            If fileFilter <> "" Then fileFilter = fileFilter & ";"
            fileFilter = fileFilter & nm
        Next

        '選択ダイアログ
        Dim objOpenFile = New OpenFileDialog()

        With objOpenFile
            .Title = "イメージファイルの選択"
            .InitialDirectory = Application.StartupPath & "\"
            .FileName = ""
            .Filter = "画像ファイル|" & fileFilter
            .FilterIndex = 1
            .RestoreDirectory = False
            .Multiselect = True

            '[ヘルプ]ボタンを表示しない
            .ShowHelp = False
            '読み取り専用ファイルを開く(ファイル選択ダイアログに[読み取り専用ファイルとして開く]チェックボックスを表示)
            .ShowReadOnly = True
            '初期表示で読み取り専用ファイルにチェックを入れない
            .ReadOnlyChecked = False

            'ファイル選択ダイアログを表示する
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                For Each strOpenFileName In .FileNames
                    strOpenedFile = strOpenFileName
                    Dim fileInfo As New System.IO.FileInfo(strOpenFileName)
                    If System.IO.File.Exists(letImagePath & fileInfo.Name) = False Then
                        System.IO.File.Copy(strOpenFileName, letImagePath & fileInfo.Name)
                    End If
                Next
            Else
                .Dispose()
                Return
            End If
        End With

        objOpenFile.Dispose()
        objOpenFile = Nothing

        sSetting_ImageFiles()
        ' When letSelectionOne is set, the records are cleared through _Click_AllClear(False)
        ' before the new image is shown.
        If letSelectionOne = True Then _Click_AllClear(False)
        _Change_SelectedImage(strOpenedFile)
        _Click_Default()

    End Sub

    ''' <summary>
    ''' Reloads both folders and restores each list's selected index where one is still selected,
    ''' then resets through _Click_Default.
    ''' </summary>
    Private Sub mnuS2ReLoadStampsImages_Click(sender As System.Object, e As System.EventArgs) Handles mnuS2ReLoadStampsImages.Click
        sSetting_StampFiles()

        If lsvStamp.SelectedItems.Count > 0 Then
            letSelectedStampIndex = lsvStamp.SelectedItems(0).Index
            _Change_SelectedImage(letSelectedStampIndex)
        End If
        sSetting_ImageFiles()
        If lsvImage.SelectedItems.Count > 0 Then
            letSelectedImageIndex = lsvImage.SelectedItems(0).Index
            _Change_SelectedImage(letSelectedImageIndex)
        End If
        _Click_Default()

    End Sub

#End Region

End Class
