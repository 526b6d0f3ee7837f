' This partial class holds the shared declarations of a drawing user control: tool and option
' enums, a structure for one drawn item, and constants that map logical field names to generic
' database column names. It also handles tool selection, layer visibility and menu reload.
' sClick_Action highlights the chosen tool button, shows its guidance text, and refreshes the
' stamp and image previews from letStampNames and letImageNames at the selected indexes. A click
' on the layer grid can toggle a layer's visibility flag. sSetting_LayerTable then writes the grid
' into letDatDrawInfo's first row before _Change_SelectedImage is called. The reload menu resets
' every setting to its default before calling _ReLoad.
Imports System.IO

Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl


#Region "DECLARE"
    ''' <summary>
    ''' Values are compared in sClick_Action's Select Case; any value without its own branch
    ''' (DRAW_NAVI, DRAW_NONE and the DRAW_EXT_ values) falls to Case Else, which highlights the
    ''' default button and shows no guidance text.
    ''' </summary>
    Public Enum ENUM_DRAWINGTYPE
        DRAW_NAVI = 0
        text_text = 1
        DRAW_LINES = 2
        DRAW_ARROW = 3
        DRAW_SQUARE_FRAME = 4
        DRAW_SQUARE = 5
        DRAW_CIRCLE_FRAME = 6
        DRAW_CIRCLE = 7
        DRAW_TABLE = 8
        DRAW_SELECTWORD = 9
        DRAW_STAMP = 10
        DRAW_NONE = 11
        DRAW_RANGE_COPY = 12
        DRAW_RANGE_DELETE = 13
        DRAW_RANGE_HOLIZONTAL = 14
        DRAW_RANGE_VERTICAL = 15
        DRAW_EXT_UNDO = 16
        DRAW_EXT_ALLCLEAR = 17
        DRAW_EXT_CROSSLINE = 18
    End Enum

    Public Enum ENUM_RANGE_ACTION
        DO_COPY = 0
        DO_DELETE = 1
        DO_VERTICAL_INLINE = 2
        DO_HOLIZONTAL_INLINE = 3
    End Enum

    ''' <summary>
    ''' Stored as a plain Integer in stcDrawData.intStampClickPoint; the reload menu resets the
    ''' choice to CLICK_CENTER.
    ''' </summary>
    Public Enum ENUM_CLICKPOINT
        CLICK_CENTER = 0
        CLICK_TOPLEFT = 1
    End Enum

    ''' <summary>
    ''' One drawn item. Its fields line up with the tDraw column constants: layer and sub numbers,
    ''' position pairs, colors kept as strings, stamp options, text font settings and table options.
    ''' The lngSub fields are declared as String despite their prefix.
    ''' </summary>
    Public Structure stcDrawData
        Dim strLayerNo As String
        Dim lngSubNo As String
        Dim lngSub2No As String
        Dim lngSub3No As String
        Dim lngSub4No As String
        Dim lngSub5No As String

        Dim strLayerTable As String
        Dim strImageName As String
        Dim strDrawMode As String
        Dim intPosX As Integer
        Dim intPosY As Integer
        Dim intPosX2 As Integer
        Dim intPosY2 As Integer
        Dim strDrawColor As String
        Dim intDrawWidth As Integer
        Dim intDrawTransparent As Integer
        Dim blnShadow As Boolean

        Dim strStampName As String
        Dim intStampClickPoint As Integer
        Dim intStampDirection As Integer

        Dim blnDrawTextMode As Boolean
        Dim strDrawText_FontName As String
        Dim sngDrawText_FontSize As Single
        Dim intDrawText_FontStyle As Integer
        Dim strDrawText_ForeColor As String
        Dim strTextText As String

        Dim blnTableOption As Boolean
        Dim blnViewTitleColor As Boolean
        Dim blnViewBackColor As Boolean
        Dim blnOnFrameLine As Boolean
        Dim blnOnHorizontalLine As Boolean
        Dim blnOnVerticalLine As Boolean
        Dim blnWordWrap As Boolean
        Dim strBackColor As String
        Dim strTitleColor As String
        Dim strLineColor As String
        Dim strTableText As String
        Dim strTableWidth As String
        Dim strBackupData As String
    End Structure

    ''' <summary>
    ''' Nested classes translate readable field names into the generic code01/itemN column names
    ''' used by the data tables, so callers index rows without hard-coding those names.
    ''' </summary>
    Public Class clsTables
        Public Class tDrawInfo
            ''' <summary>
            ''' Header record of a drawing. layout_table is "item7", the same column that
            ''' sSetting_LayerTable writes by literal name, so the two must change together.
            ''' </summary>
            Public Const tbldrawinfo = "t_drawinfo"                         '図面情報
            Public Const drawinfo_no = "code01"
            Public Const draw_no = "code02"
            Public Const delete_flag = "item1"
            Public Const regist_date = "item2"
            Public Const update_date = "item3"
            Public Const draw_name = "item4"
            Public Const draw_date = "item5"
            Public Const draw_edition = "item6"
            Public Const layout_table = "item7"
        End Class

        Public Class tDraw
            ''' <summary>
            ''' Per-item record; each column from layer_no through backup_data corresponds to one
            ''' stcDrawData field in declaration order.
            ''' </summary>
            Public Const tbldraw = "t_draw"                         '図面データ
            Public Const seq_no = "seq_no"
            Public Const draw_no = "code01"
            Public Const layer_no = "code02"
            Public Const sub_no = "code03"
            Public Const sub2_no = "code04"
            Public Const sub3_no = "code05"
            Public Const sub4_no = "code06"
            Public Const sub5_no = "code07"
            Public Const delete_flag = "item1"
            Public Const regist_date = "item2"
            Public Const update_date = "item3"
            Public Const layer_table = "item4"
            Public Const image_name = "item5"
            Public Const draw_mode = "item6"
            Public Const pos_x = "item7"
            Public Const pos_y = "item8"
            Public Const pos_x2 = "item9"
            Public Const pos_y2 = "item10"
            Public Const draw_color = "item11"
            Public Const draw_width = "item12"
            Public Const draw_transparent = "item13"
            Public Const draw_shadow = "item14"
            Public Const stamp_name = "item15"
            Public Const stamp_clickpoint = "item16"
            Public Const stamp_direction = "item17"
            Public Const drawtext_mode = "item18"
            Public Const drawtext_fontname = "item19"
            Public Const drawtext_fontsize = "item20"
            Public Const drawtext_fontstyle = "item21"
            Public Const drawtext_forecolor = "item22"
            Public Const text_text = "item23"
            Public Const table_option = "item24"
            Public Const table_viewtitlecolor = "item25"
            Public Const table_viewbackcolor = "item26"
            Public Const table_onframeline = "item27"
            Public Const table_onhorizontalline = "item28"
            Public Const table_onverticalline = "item29"
            Public Const table_wordwrap = "item30"
            Public Const table_backcolor = "item31"
            Public Const table_titlecolor = "item32"
            Public Const table_linecolor = "item33"
            Public Const table_text = "item34"
            Public Const table_width = "item35"
            Public Const backup_data = "item36"
            Public Const a1 = "item37"
            Public Const a2 = "item38"
            Public Const a3 = "item39"
            Public Const a4 = "item40"
        End Class

    End Class

#End Region


#Region "Defined Events"

    ''' <summary>
    ''' Every parameter is ByRef, so a handler can replace the text, font and color. It can also set
    ''' blnCancel and blnUsingBasic, and the code that raises the event sees the changed values
    ''' after the call.
    ''' </summary>
    Public Delegate Sub Event_CalledDrawingTableEventHandler(ByRef strText As String, ByRef objEventFont As System.Drawing.Font, ByRef sdcEventColor As System.Drawing.Color, ByRef blnCancel As Boolean, ByRef blnUsingBasic As Boolean)
    Public Delegate Sub Event_CalledDrawingTextEventHandler(ByRef strText As String, ByRef objEventFont As System.Drawing.Font, ByRef sdcEventColor As System.Drawing.Color, ByRef blnCancel As Boolean, ByRef blnUsingBasic As Boolean)
    Public Delegate Sub Event_DrawSomethingEventHandler(ByVal blnUpdate As Boolean)
    Public Delegate Sub Event_EndEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region


#Region "ユーザーコミュニケーションルーチン"


    ''' <summary>
    ''' Called when the current tool changes. It rebuilds the tool-button highlight, the guidance
    ''' label and the stamp and image previews from the current selection state.
    ''' </summary>
    Private Sub sClick_Action(ByVal enmCurCommand As ENUM_DRAWINGTYPE, Optional ByVal intNaviSelection As Integer = -1)


        Dim strMsg As String = ""
        Dim strStampName As String
        Dim objImage As Image
        Dim strImageInfo As String
        ' Read before the command is examined, so letStampNames must hold an entry at
        ' letSelectedStampIndex even when the command is not a stamp.
        Dim strSelectedStampName As String = letStampNames(letSelectedStampIndex)
        Dim sclButton_SelectImage As Color = Color.LightPink
        ' All ten tool buttons are reset first, so only the button set in the Select Case below
        ' stays pink.
        btnDefault.BackColor = SystemColors.Control
        btnStamp.BackColor = SystemColors.Control
        btnText.BackColor = SystemColors.Control
        btnLine.BackColor = SystemColors.Control
        btnArrow.BackColor = SystemColors.Control
        btnCircle.BackColor = SystemColors.Control
        btnCircleFrame.BackColor = SystemColors.Control
        btnSquare.BackColor = SystemColors.Control
        btnSquareFrame.BackColor = SystemColors.Control
        btnTable.BackColor = SystemColors.Control

        objImage = Nothing

        Select Case enmCurCommand
            Case ENUM_DRAWINGTYPE.DRAW_ARROW
                strMsg = "指定された色と幅で矢印を描画します。開始位置から終了位置までドラッグしてください。(終点に矢を描画)"
                btnArrow.BackColor = sclButton_SelectImage
                objImage = btnArrow.Image
            Case ENUM_DRAWINGTYPE.DRAW_CIRCLE
                strMsg = "指定された色と透明度で塗りつぶした円を描画します。開始位置から終了位置までドラッグしてください。"
                btnCircle.BackColor = sclButton_SelectImage
                objImage = btnCircle.Image
            Case ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME
                strMsg = "指定された色と幅で円を線で描画します。開始位置から終了位置までドラッグしてください。"
                btnCircleFrame.BackColor = sclButton_SelectImage
                objImage = btnCircleFrame.Image
            Case ENUM_DRAWINGTYPE.DRAW_STAMP
                strMsg = "指定したスタンプを描画します。描画したい位置をクリックしてください。"
                btnStamp.BackColor = sclButton_SelectImage
                objImage = btnStamp.Image
            Case ENUM_DRAWINGTYPE.DRAW_LINES
                strMsg = "指定された色と幅で線を描画します。開始位置から終了位置までドラッグしてください。"
                btnLine.BackColor = sclButton_SelectImage
                objImage = btnLine.Image
            ' Range and select-word commands highlight btnDefault rather than a button of their
            ' own, but still put their own icon into btnCurrentDrawing. Only range copy sets a
            ' guidance message; the others leave strMsg empty.
            Case ENUM_DRAWINGTYPE.DRAW_RANGE_COPY
                strMsg = "選択した範囲の描画をコピーします。コピー先をクリックしてください。"
                btnDefault.BackColor = sclButton_SelectImage
                objImage = btnCopy.Image
            Case ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE
                btnDefault.BackColor = sclButton_SelectImage
                objImage = btnDelete.Image
            Case ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL
                btnDefault.BackColor = sclButton_SelectImage
                objImage = btnOnHorizontalLine.Image
            Case ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL
                btnDefault.BackColor = sclButton_SelectImage
                objImage = btnOnVerticalLine.Image
            Case ENUM_DRAWINGTYPE.DRAW_SELECTWORD
                btnDefault.BackColor = sclButton_SelectImage
                objImage = btnDefault.Image
            Case ENUM_DRAWINGTYPE.DRAW_SQUARE
                strMsg = "指定された色と透明度で塗りつぶした四角を描画します。開始位置から終了位置までドラッグしてください。"
                btnSquare.BackColor = sclButton_SelectImage
                objImage = btnSquare.Image
            Case ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME
                strMsg = "指定された色と幅で四角を線で描画します。開始位置から終了位置までドラッグしてください。"
                btnSquareFrame.BackColor = sclButton_SelectImage
                objImage = btnSquareFrame.Image
            Case ENUM_DRAWINGTYPE.DRAW_TABLE
                strMsg = "テーブル(表)を描画します。描画したい位置をクリックしてください。テーブルを入力するパネルが開きます。"
                btnTable.BackColor = sclButton_SelectImage
                objImage = btnTable.Image
            Case ENUM_DRAWINGTYPE.text_text
                strMsg = "テキストを描画します。描画したい位置をクリックしてください。テキストを入力するパネルが開きます。"
                btnText.BackColor = sclButton_SelectImage
                objImage = btnText.Image
            Case Else
                strMsg = ""
                btnDefault.BackColor = sclButton_SelectImage
                objImage = btnDefault.Image
        End Select

        ' objImage still holds the tool's button icon at this point; the non-stamp branch below
        ' reuses it as the pbxStamp picture.
        btnCurrentDrawing.Image = objImage
        lblComment.Text = strMsg


        'スタンプ情報を表示
        '-------------------------------------------------------------

        strImageInfo = ""
        strStampName = ""
        Select Case enmCurCommand
            ' Only the stamp tool loads the stamp file and shows the stamp selector controls.
            Case ENUM_DRAWINGTYPE.DRAW_STAMP
                objImage = _GetImage(letStampPath, strSelectedStampName)
                strImageInfo = strSelectedStampName
                ' Cuts at the first dot, so "mark.png" becomes "mark" and "a.b.png" becomes "a";
                ' the size is then appended, giving for example "mark(32x32)".
                If strImageInfo.IndexOf(".") > -1 Then strImageInfo = strImageInfo.Substring(0, strImageInfo.IndexOf("."))

                strImageInfo = strImageInfo & "(" & objImage.Width & "x" & objImage.Height & ")"
                ' If the image exceeds the box in either dimension it is shown at actual size and
                ' centred (cropped); otherwise Zoom scales it to fit while keeping the aspect
                ' ratio. For example, a 200x50 image in a 100x100 box uses CenterImage.
                If objImage.Width > pbxStamp.Width Or objImage.Height > pbxStamp.Height Then
                    pbxStamp.SizeMode = PictureBoxSizeMode.CenterImage
                Else
                    pbxStamp.SizeMode = PictureBoxSizeMode.Zoom
                End If
                pbxStamp.Image = objImage
                lblStampInfo.Text = strImageInfo

                btnSelectStamp.Visible = True
                lblStampName.Visible = True
                btnSelectStamp.Image = objImage
                lblStampName.Text = strImageInfo
            Case Else
                ' For non-stamp tools the stamp preview shows the tool icon chosen above, and the
                ' stamp selector is hidden.
                pbxStamp.Image = objImage
                lblStampInfo.Text = ""

                btnSelectStamp.Visible = False
                lblStampName.Visible = False
        End Select



        Dim strSelectedImageName As String
        '-------------------------------------------------------------
        strSelectedImageName = letImageNames(letSelectedImageIndex)
        objImage = _GetImage(letImagePath, strSelectedImageName)
        strImageInfo = strSelectedImageName
        strImageInfo = strImageInfo & "(" & objImage.Width & "x" & objImage.Height & ")"
        If objImage.Width > pbxImage.Width Or objImage.Height > pbxImage.Height Then
            pbxImage.SizeMode = PictureBoxSizeMode.CenterImage
        Else
            pbxImage.SizeMode = PictureBoxSizeMode.Zoom
        End If
        pbxImage.Image = objImage

        lblImageInfo.Text = strImageInfo
        btnSelectImage.Image = objImage
        lblImageName.Text = strImageInfo

        ' The selection list and its panel always close; the layer table panel closes only when
        ' letAutoCloseLayerTablePanel is set.
        lstSelectItem.Visible = False
        pnlSelectItem.Visible = False
        If letAutoCloseLayerTablePanel = True Then
            pnlLayerTable.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the lower-cased file name contains any NAMES_EXTENSION entry with "*"
    ''' removed, anywhere in the name. For example, "*.bmp" matches "Photo.BMP" and also
    ''' "x.bmp.txt". An empty name returns False at once. The loop keeps running after a match, but
    ''' the result stays True.
    ''' </summary>
    Private Function fblnCheck_ValidFile(ByVal strFile As String) As Boolean

        Dim blnBuf As Boolean = False
        Dim strExtension As String
        If strFile = "" Then Return False
        For Each strExtension In NAMES_EXTENSION
            If strFile.ToLower.IndexOf(strExtension.Replace("*", "")) > -1 Then
                blnBuf = True
            End If
        Next
        Return blnBuf

    End Function

    ''' <summary>
    ''' Grid column 1 holds the visibility flag "1"/"0", column 2 its icon and column 3 the layer
    ''' name. Header clicks (row -1) are ignored. Only a click in column 2 toggles visibility, but a
    ''' click in any cell makes that row the current layer.
    ''' </summary>
    Private Sub dgvLayerTable_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayerTable.CellClick
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = 2 Then
            Dim objBuf As Object = dgvLayerTable.Item(1, e.RowIndex).Value
            ' Anything other than "1", including an empty cell, counts as hidden and is switched
            ' on.
            If objBuf = "1" Then
                dgvLayerTable.Item(2, e.RowIndex).Value = My.Resources.layer_visibleoff
                dgvLayerTable.Item(1, e.RowIndex).Value = "0"
            Else
                dgvLayerTable.Item(2, e.RowIndex).Value = My.Resources.layer_visibleon
                dgvLayerTable.Item(1, e.RowIndex).Value = "1"
            End If
            ' The layout string is rewritten before the redraw, so letDatDrawInfo already carries
            ' the new flag when _Change_SelectedImage runs.
            sSetting_LayerTable()
            _Change_SelectedImage(letSelectedImageIndex)
        End If
        m_intCurrentLayer = e.RowIndex


        ' btnLayer mirrors the icon and name of the clicked row, after any toggle above.
        btnLayer.Image = dgvLayerTable.Item(2, e.RowIndex).Value
        btnLayer.Text = dgvLayerTable.Item(3, e.RowIndex).Value
    End Sub

    ''' <summary>
    ''' Joins columns 0, 1 and 3 of each row with no separator and separates rows with "_@_". For
    ''' example, rows ("01","1","Base") and ("02","0","Notes") give "011Base_@_020Notes".
    ''' letDatDrawInfo must already contain row 0.
    ''' </summary>
    Private Sub sSetting_LayerTable()
        Dim i As Integer
        Dim strBuf As String = ""
        For i = 0 To dgvLayerTable.Rows.Count - 1
            If strBuf <> "" Then strBuf = strBuf & "_@_"
            strBuf = strBuf & (dgvLayerTable(0, i).Value & dgvLayerTable(1, i).Value & dgvLayerTable(3, i).Value)
        Next
        letDatDrawInfo.Rows(0).Item("item7") = strBuf
    End Sub

#End Region

    ''' <summary>
    ''' The order matters: both initializers run first, then paths and every setting are reset, and
    ''' _ReLoad comes last so it sees the reset values.
    ''' </summary>
    Private Sub mnuReLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReLoad.Click
        Call sInitialize_Form()
        Call sInitialize()


        ' Each path ends with a backslash so a file name can be appended directly, as
        ' _GetImage(letImagePath, name) does in sClick_Action.
        letApplicationPath = Application.StartupPath & "\"
        letImagePath = Application.StartupPath & "\IMG\"
        letStampPath = Application.StartupPath & "\STAMP\"
        If System.IO.Directory.Exists(letImagePath) = False Then
        End If
        If System.IO.Directory.Exists(letStampPath) = False Then
        End If

        letVisibleMenu = True
        letVisibleToopStrip = True
        letVisibleComment = True
        letSelectedImageOn = True
        letLayerOn = False
        letViewReferenceOn = False
        letGridWidth = 30
        letAlignPictureBox = False
        ' DRAW_NONE has no branch in sClick_Action, so it selects the default button with no
        ' guidance text.
        letCurrentDrawingType = ENUM_DRAWINGTYPE.DRAW_NONE
        letDrawFont = New System.Drawing.Font("ＭＳ ゴシック", 9)
        letDrawColor = Color.Black
        letDrawWidth = 1
        letTransparent = 50
        letStampDirection = 0
        letClickPoint = ENUM_CLICKPOINT.CLICK_CENTER
        letSelectedImageIndex = 0
        letSelectedStampIndex = 0
        ' The name lists are cleared and both selection indexes set to 0 before _ReLoad.
        letImageNames = Nothing
        letStampNames = Nothing
        letAutoCloseLayerTablePanel = False
        letAllowDragDropRegistration = False
        Call _ReLoad()

    End Sub

End Class
