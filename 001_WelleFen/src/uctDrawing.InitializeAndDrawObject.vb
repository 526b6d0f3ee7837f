' Prepares the drawing control, draws objects onto it and records them. sInitialize_Form applies
' the host's show/enable flags and creates the draw-info and draw tables when they are missing.
' sInitialize then builds the layer grid from the packed layer string in the first draw-info row,
' fills the image and stamp lists, restores the saved image choice and reads the drawing data.
' fblnDraw_Object paints one line, shape, stamp, text or table from a stcDrawData, asking for the
' text through fblnInput_DrawText when the object is new. fblnSet_DrawDat then appends that same
' structure to the draw table as one row.
Imports System.IO

Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl

    'サイズ

    '定数（書式：単位）

    '変数

    'パブリック定数

    '拡張子

#Region " Event定義 "

#End Region

    ''' <summary>
    ''' Exports rendered drawings through frmOutputImage. When only the selection is wanted, the
    ''' selected image index goes to _MakeDrawingImage; otherwise -1 is passed.
    ''' </summary>
    Private Sub mnuS2OutputImages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuS2OutputImages.Click

        Dim imgImage() As Image = Nothing
        Dim blnHasImage As Boolean

        If Me.letSelectionOne = True Then
            imgImage = Me._MakeDrawingImage(Me.letSelectedImageIndex)
        Else
            imgImage = Me._MakeDrawingImage(-1)
        End If

        blnHasImage = False
        ' A Nothing result and an empty array are handled alike. Both end in the warning below, so
        ' the dialog never opens with nothing to show.
        If (Not (IsNothing(imgImage))) AndAlso imgImage.Count > 0 Then
            blnHasImage = True
        End If
        If blnHasImage = False Then
            Call clsCom._MsgWrn("出力対象のイメージが見つかりません。", "")
            Exit Sub
        End If

        Dim frmIo As New frmOutputImage
        With frmIo
            .letImage = imgImage
            ' For a drawing that sInitialize has just created, item4 is set to an empty string, so
            ' the dialog can receive an empty draw name.
            .letDrawName = Me.letDatDrawInfo.Rows(0).Item("item4")
            .letExtension = Me.NAMES_EXTENSION
            .letPath = Me.letApplicationPath
            ' The base extension comes from the file behind the currently selected image. This
            ' holds even when every image is being exported.
            .letBaseExtension = Me._GetImageExtension(Me.letImagePath, Me.letImageNames(Me.letSelectedImageIndex))
            .ShowDialog()
            ' The images are disposed here, after the dialog has closed. The dialog may therefore
            ' use them only while ShowDialog runs, and must not keep them.
            .Dispose()
        End With
        For Each imgDrawn As Image In imgImage
            imgDrawn.Dispose()
        Next

    End Sub

    Private Sub mnuS1End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuS1End.Click
        ' The control does not close anything itself. It passes the menu's own sender and
        ' arguments on to the host through Event_End.
        RaiseEvent Event_End(sender, e)
    End Sub

    '******************************************************************************
    'ファンクション名: sInitialize_Form
    '
    '機能: フォームの項目操作制御初期化
    '
    'パラメータ:    なし
    '
    '戻り値: なし
    '
    '備考:
    '******************************************************************************
    Private Sub sInitialize_Form()

        'メニューの表示（非表示）の設定
        If Me.letVisibleMenu = True Then
            ' Each block below maps one let* flag from the host directly onto Visible for the
            ' matching controls. No other state is involved.
            Me.MenuStrip1.Visible = True
        Else
            Me.MenuStrip1.Visible = False
        End If

        'ツールバーの表示（非表示）の設定
        If Me.letVisibleToopStrip = True Then
            Me.ToolStrip1.Visible = True
            Me.ToolStrip2.Visible = True
            Me.ToolStrip3.Visible = True
        Else
            Me.ToolStrip1.Visible = False
            Me.ToolStrip2.Visible = False
            Me.ToolStrip3.Visible = False
        End If

        '説明文の表示（非表示）の設定
        If Me.letVisibleComment = True Then
            Me.StatusStrip1.Visible = True
        Else
            Me.StatusStrip1.Visible = False
        End If

        'イメージ選択ボタンの表示（非表示）の設定
        If Me.letSelectedImageOn = True Then
            Me.btnSelectImage.Visible = True
            Me.lblImageName.Visible = True
        Else
            Me.btnSelectImage.Visible = False
            Me.lblImageName.Visible = False
        End If

        'レイヤー表示の設定
        If Me.letLayerOn = True Then
            Me.lblLayer.Visible = True
            Me.btnLayer.Visible = True
            Me.ToolStripSeparator5.Visible = True
            Me.btnUndoRecordValidLayer.Visible = True
        Else
            Me.lblLayer.Visible = False
            Me.btnLayer.Visible = False
            Me.ToolStripSeparator5.Visible = False
            Me.btnUndoRecordValidLayer.Visible = False
        End If

        '参照描画の場合、一部の操作を制限する
        If Me.letViewReferenceOn = True Then
            ' Reference view keeps ToolStrip1 usable, including the coordinate-line and grid
            ' buttons, so the user can still look at the drawing. The menu, the other two tool
            ' strips and every undo and clear button are disabled.
            Me.MenuStrip1.Enabled = False
            Me.ToolStrip1.Enabled = True
            Me.btnCoodinatesLine.Enabled = True
            Me.btnGridLine.Enabled = True
            Me.btnUndoRecord.Enabled = False
            Me.btnUndoRecordValidLayer.Enabled = False
            Me.btnClearAllRecords.Enabled = False
            Me.btnClearCompletlyAllRecords.Enabled = False
            Me.ToolStrip2.Enabled = False
            Me.ToolStrip3.Enabled = False
        Else
            Me.MenuStrip1.Enabled = True
            Me.ToolStrip1.Enabled = True
            Me.btnCoodinatesLine.Enabled = True
            Me.btnGridLine.Enabled = True
            Me.btnUndoRecord.Enabled = True
            Me.btnUndoRecordValidLayer.Enabled = True
            Me.btnClearAllRecords.Enabled = True
            Me.btnClearCompletlyAllRecords.Enabled = True
            Me.ToolStrip2.Enabled = True
            Me.ToolStrip3.Enabled = True
        End If

        ' These helper panels and pickers always start hidden, whatever flags were set above. They
        ' are shown later by the code that needs them.
        lstSelectItem.Visible = False
        pbxImage.Visible = False
        pbxStamp.Visible = False
        lblStampInfo.Visible = False
        lblImageInfo.Visible = False
        StatusStrip1.Visible = False
        pnlSelectItem.Visible = False
        pnlLayerTable.Visible = False

        'イメージリスト初期化
        With Me.lsvImage
            .BorderStyle = BorderStyle.None
            .Cursor = Cursors.Hand
            .HeaderStyle = ColumnHeaderStyle.None
            .MultiSelect = False
            .View = View.LargeIcon
            ' Binding the ImageList here lets sSetting_ImageFiles fill it later, adding items by
            ' image index, without touching the list view's settings again.
            .LargeImageList = m_imgImageList
            .Items.Clear()
        End With

        'スタンプリスト初期化
        With Me.lsvStamp
            .BorderStyle = BorderStyle.None
            .Cursor = Cursors.Hand
            .HeaderStyle = ColumnHeaderStyle.None
            .MultiSelect = False
            .View = View.LargeIcon
            .LargeImageList = m_imgStampList
            .Items.Clear()
        End With

        '描画情報テーブルを生成
        If IsNothing(Me.letDatDrawInfo) = True Then sMake_DataTable_DrawInfo()
        '描画データテーブルを生成
        If IsNothing(Me.letDatDraw) = True Then sMake_DataTable_Draw()

        lstSelectItem.Visible = False
        pnlSelectItem.Visible = False
        lsvImage.Visible = False
        lsvStamp.Visible = False

        '描画幅の初期値設定
        btnDrawWidth.Text = FORMAT_DRAWINGWIDTH & Me.letDrawWidth

        '透過率の初期値設定（0～255 を 0％～100％で表す）
        Dim intPermeability As Integer = Me.letTransparent / 255 * 100
        btnTransparent.Text = FORMAT_TRANSPARENT & intPermeability & "%"

        'レイヤーテーブルパネルの移動・閉じるボタンの表示（非表示）
        If Me.letAutoCloseLayerTablePanel = True Then
            ' With auto-close on, the layer panel closes by itself, so its move and close buttons
            ' are hidden.
            btnLayerTableMove.Visible = False
            btnLayerTablePanelClose.Visible = False
        Else
            btnLayerTableMove.Visible = True
            btnLayerTablePanelClose.Visible = True
        End If

        '消去ボタンの表示（非表示）
        If Me.letClearCompletlyAllRecords = True Then
            btnClearCompletlyAllRecords.Visible = True
        Else
            btnClearCompletlyAllRecords.Visible = False
        End If

    End Sub

    '******************************************************************************
    'ファンクション名: sInitialize
    '
    '機能: フォームの項目操作制御初期化
    '
    'パラメータ    なし
    '
    '戻り値: なし
    '
    '備考:
    '******************************************************************************
    Private Sub sInitialize()

        ' Reads the saved drawing into the control: the layer grid, the stamp and image lists, the
        ' selected image, the canvas and the starting draw mode. The steps run in a fixed order,
        ' because each later step uses indexes set by an earlier one.
        Dim strLayerNames() As String

        Dim imgLayVisible As Image
        Dim i As Integer
        Dim strCode01, strCode02, strNowLayerItem, strLayerNames_Code, strLayerNames_On, strLayerNames_Disp As String

        '描画用イベント設定
        'コントロールの書き換え時に都度描画が行われる設定
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        '描画時に使われる、ダブルバッファリングを有効化
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        ' ユーザーコントロールの場合,
        ' デフォルトで OnPaint内の描画イベント がコントロールに追加されない
        '描画イベントを追加
        Me.SetStyle(ControlStyles.UserPaint, True)
        'Paint イベントを、オペレーティングシステムからの WM_PAINT メッセージと
        '一緒に発生させる設定
        '通常はこの行は必要ないが、Windows.Forms.Timerを使って描画する場合は必要
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        '**** データテーブル未設定なためスキップ ****
        If IsNothing(Me.letDatDrawInfo) = True Then
            ' Without both tables nothing below can run. The layer grid, lists and canvas then
            ' stay as sInitialize_Form left them.
            Exit Sub
        End If
        If IsNothing(Me.letDatDraw) = True Then
            Exit Sub
        End If


        '**** レイヤーテーブルが未登録の場合、第１レイヤーを作成 ****
        'レイヤーテーブルの設定（レイヤー情報なし(必ず１件目とする)場合、レイヤー情報登録）
        'レイヤーテーブルの書式： n1n2nn（各レイヤーは "_@_" で区切る）
        '  n1:機能No（半角１文字）
        '  n2:表示フラグ（0：非表示　1：表示）
        '  nn:レイヤー名
        If Me.letDatDrawInfo.Rows.Count = 0 Then
            '新規行を作成し、見出し化する
            Me.letDatDrawInfo.Rows.Add()
            'ユニークNOの作成
            strCode01 = clsCom._GetUniqueNo("t_drawinfo")
            strCode02 = clsCom._GetUniqueNo("t_draw")
            Me.letDatDrawInfo.Rows(0).Item("code01") = strCode01
            ' code02 of this header row is later copied into code01 of every draw row that
            ' fblnSet_DrawDat adds, linking each drawn object to this drawing.
            Me.letDatDrawInfo.Rows(0).Item("code02") = strCode02
            Me.letDatDrawInfo.Rows(0).Item("item4") = ""
            Me.letDatDrawInfo.Rows(0).Item("item6") = ""
            Me.letDatDrawInfo.Rows(0).Item("item5") = Now
            Me.letDatDrawInfo.Rows(0).Item("item1") = 0
            Me.letDatDrawInfo.Rows(0).Item("item2") = Now
            Me.letDatDrawInfo.Rows(0).Item("item3") = Now
            ' The default layer string "a1レイヤーA" follows the format described above: function code
            ' "a", visible flag "1", then the name.
            Me.letDatDrawInfo.Rows(0).Item("item7") = "a1" & "レイヤーA"
        End If

        'レイヤーテーブルの設定
        strCode01 = clsCom._Value(Me.letDatDrawInfo.Rows(0).Item("item7"))
        ' Several layers are joined with "_@_". For example, "a1First_@_b0Second" splits into two
        ' entries, and the grid gets two rows in that order.
        strLayerNames = Split(strCode01, "_@_")


        Me.dgvLayerTable.Rows.Clear()
        For Each strNowLayerItem In strLayerNames
            strLayerNames_Code = strNowLayerItem.Substring(0, 1)                '機能No
            strLayerNames_On = strNowLayerItem.Substring(1, 1)                  '表示フラグ
            ' The name is everything after the first two characters. For "b0Second" this gives the
            ' code "b", the flag "0" and the name "Second".
            strLayerNames_Disp = strNowLayerItem.Substring(2, strNowLayerItem.Length - 2)        'レイヤー名

            ' The flag character is converted to an integer and passed to clsCom._ValueItoB. Its
            ' result decides which visibility icon goes into the grid row.
            If clsCom._ValueItoB(CType(strLayerNames_On, Integer)) = True Then
                imgLayVisible = My.Resources.layer_visibleon
            Else
                imgLayVisible = My.Resources.layer_visibleoff
            End If

            ' The columns are filled as code, flag, icon, name. The lines below rely on column 2
            ' holding the icon and column 3 holding the name.
            Me.dgvLayerTable.Rows.Add(strLayerNames_Code, strLayerNames_On, imgLayVisible, strLayerNames_Disp)

        Next
        ' Only the last column is made editable, and only on F2. This lets layer names be renamed
        ' in place without clicks starting edits.
        Me.dgvLayerTable.Columns(Me.dgvLayerTable.ColumnCount - 1).ReadOnly = False
        Me.dgvLayerTable.EditMode = DataGridViewEditMode.EditOnF2

        '先頭のレイヤーを現在のレイヤーとする
        m_intCurrentLayer = 0
        ' The layer button shows the icon and name of grid row 0, which becomes the current layer.
        Me.btnLayer.Image = CType(Me.dgvLayerTable(2, m_intCurrentLayer).Value, Image)
        Me.btnLayer.Text = CStr(Me.dgvLayerTable(3, m_intCurrentLayer).Value)

        'スタンプファイル読込処理
        sSetting_StampFiles()

        'イメージファイル読込処理
        sSetting_ImageFiles()

        '先頭のイメージを選択状態とする。
        Me.letSelectedImageIndex = 0
        ' Index 0 always exists in both list views because of that default entry, so selecting
        ' item 0 cannot fail here.
        Me.letSelectedStampIndex = 0
        lsvImage.Items(0).Selected = True
        lsvStamp.Items(0).Selected = True


        'イメージの選択状態を復元する
        If Not (IsNothing(Me.letDatDraw)) Then
            If (Me.letDatDraw.Rows.Count > 0) Then
                ' The image name saved in item5 of the first draw row is looked up among the
                ' loaded names. If it is not found, the selection stays at 0.
                Dim strDrawImageName As String = clsCom._Value(Me.letDatDraw.Rows(0).Item("item5"))
                For i = 0 To Me.letImageNames.Count - 1
                    If strDrawImageName = Me.letImageNames(i) Then
                        Me.letSelectedImageIndex = i
                        Exit For
                    End If
                Next
                lsvImage.Items.Item(Me.letSelectedImageIndex).Selected = True
            End If
        End If

        'キャンバスイメージの初期値取得
        If Me.fblnReImage_PictureBox(Me.PictureBox1, Me.letSelectedImageIndex) = True Then
            If fblnRead_DrawDat(Nothing) = False Then
                clsCom._MsgWrn("描画データの読み込みに失敗しました。", "")
                Exit Sub
            End If
        End If

        ' The menu check marks are copied from the current coordinate-line and grid-line states.
        mnuS1CoodinatesLine.Checked = m_blnCurCoodinatesLine
        mnuS1GridLine.Checked = m_blnCurGridLine

        '描画状態を「None」に設定
        Me.letCurrentDrawingType = ENUM_DRAWINGTYPE.DRAW_NONE

        'ステータスバーの操作説明を表示
        sClick_Action(Me.letCurrentDrawingType, -1)

    End Sub

    '******************************************************************************
    'ファンクション名: sSetting_ImageFiles
    '
    '機能: フォーム上に設定する原画のイメージリストオブジェクトを生成する
    '      読込ファイル　：　イメージ格納パスに存在する、対象拡張子のイメージファイル一覧
    '      表示文字列　　：　ファイル名称（ファイル名から拡張子部分を取り除いた部分）
    '      イメージオブジェクト：　_GetImage() にて生成し、m_imgImageListへ登録
    '
    'パラメータ    なし
    '
    '戻り値: なし
    '
    '備考:
    '******************************************************************************
    Private Sub sSetting_ImageFiles()

        ' Rebuilds the image name list and the thumbnail list. Index 0 is always
        ' DEFAULT_FIXED_IMAGENAME, followed by the files in letImagePath that match each pattern
        ' in NAMES_EXTENSION, in pattern order.
        Dim imgImage As Image
        Dim strImageName As String      'イメージファイル名称
        Dim intImageIndex As Integer

        Dim files(), filesex() As String
        Dim filesall() As String
        Dim i, j As Integer
        Dim Newfile As String
        ' The chosen image is found again by its file name below, because a file that lists
        ' before it moves its index.
        Dim strSelectedImageName As String = ""


        If IsNothing(Me.letImageNames) = False Then
            strSelectedImageName = Me.letImageNames(Me.letSelectedImageIndex)
            ' The old list is dropped only after the selected name has been read from it. That
            ' name is used to find the selection again further down.
            Me.letImageNames = Nothing
        End If

        'ファイル配列の作成
        ReDim Me.letImageNames(0)
        Me.letImageNames(0) = DEFAULT_FIXED_IMAGENAME

        If Directory.Exists(Me.letImagePath) Then
            For i = 0 To Me.NAMES_EXTENSION.Length - 1
                ' Each pass appends the matches for one pattern to the list built so far. For
                ' example, the default entry plus two "*.png" files and one "*.jpg" file gives 3
                ' entries after the first pass and 4 after the second.
                files = Me.letImageNames.Clone
                filesex = Directory.GetFiles(Me.letImagePath, Me.NAMES_EXTENSION(i), SearchOption.TopDirectoryOnly)
                ReDim filesall(files.Length + filesex.Length - 1)
                files.CopyTo(filesall, 0)
                filesex.CopyTo(filesall, files.Length)
                Me.letImageNames = filesall.Clone
            Next
        End If


        'パス無によるファイル名表示設定処理
        For j = 0 To Me.letImageNames.Length - 1
            ' Directory.GetFiles returns names that start with letImagePath. Any entry that exists
            ' as a file has every occurrence of that path removed, leaving a name that _GetImage
            ' can combine with letImagePath again.
            If File.Exists(Me.letImageNames(j)) Then
                '連結パス部分を取り除く
                Me.letImageNames(j) = Me.letImageNames(j).Replace(Me.letImagePath, "")

            End If
        Next
        Dim intSelectedImageIndex As Integer = Array.IndexOf(Me.letImageNames, strSelectedImageName)
        ' If the previous name is missing from the new list, the old index is kept as it is.
        If intSelectedImageIndex > -1 Then Me.letSelectedImageIndex = intSelectedImageIndex

        intImageIndex = 0
        m_imgImageList.Images.Clear()
        lsvImage.Items.Clear()

        'テンポラリー情報のファイル読込処理
        For Each Newfile In Me.letImageNames

            '表示ファイル名称を設定
            If Newfile.IndexOf(".") > -1 Then
                ' The display name is the text before the first dot, so "plan.v2.png" is shown as
                ' "plan". A name without a dot is shown unchanged.
                strImageName = Newfile.Substring(0, Newfile.IndexOf("."))
            Else
                strImageName = Newfile
            End If

            'サムネイル表示する場合は、下記の設定を行う
            imgImage = _GetImage(Me.letImagePath, Newfile)
            ' Only images larger than SIZE_IMAGELIST in width or in height are shrunk. The
            ' full-size original is disposed once its thumbnail exists.
            If imgImage.Width > SIZE_IMAGELIST.Width Or imgImage.Height > SIZE_IMAGELIST.Height Then
                Dim imgFull As Image = imgImage
                imgImage = fimgReSize_Image(imgFull, SIZE_IMAGELIST.Width, SIZE_IMAGELIST.Height)
                imgFull.Dispose()
            End If
            m_imgImageList.Images.Add(imgImage)
            ' intImageIndex rises in step with ImageList.Add. This way every list item points at
            ' the thumbnail of its own file, and list index i matches letImageNames(i).
            lsvImage.Items.Add(strImageName, intImageIndex)
            intImageIndex += 1

        Next

    End Sub

    '******************************************************************************
    'ファンクション名: sSetting_StampFiles
    '
    '機能: スタンプファイル設定
    '
    'パラメータ    なし
    '
    '戻り値: なし
    '
    '備考:
    '******************************************************************************
    Private Sub sSetting_StampFiles()

        ' Builds the stamp name list and the stamp thumbnails from letStampPath. It follows the
        ' same steps and rules as sSetting_ImageFiles, with DEFAULT_FIXED_STAMPNAME at index 0.
        Dim imgImage As Image
        Dim strImageName As String      'スタンプファイル名称
        Dim intImageIndex As Integer

        Dim files(), filesex() As String
        Dim filesall() As String
        Dim i, j As Integer
        Dim Newfile As String
        ' The chosen stamp is found again by its file name, as the chosen image is.
        Dim strSelectedStampName As String = ""

        If IsNothing(Me.letStampNames) = False Then
            strSelectedStampName = Me.letStampNames(Me.letSelectedStampIndex)
            Me.letStampNames = Nothing
        End If

        'ファイル配列の作成
        ReDim Me.letStampNames(0)
        Me.letStampNames(0) = DEFAULT_FIXED_STAMPNAME

        If Directory.Exists(Me.letStampPath) Then
            For i = 0 To Me.NAMES_EXTENSION.Length - 1
                ' The same NAMES_EXTENSION patterns as for images are used here, applied to the
                ' stamp folder.
                files = Me.letStampNames.Clone
                filesex = Directory.GetFiles(Me.letStampPath, Me.NAMES_EXTENSION(i), SearchOption.TopDirectoryOnly)
                ReDim filesall(files.Length + filesex.Length - 1)
                files.CopyTo(filesall, 0)
                filesex.CopyTo(filesall, files.Length)
                Me.letStampNames = filesall.Clone
            Next
        End If

        'パス無によるファイル名表示設定処理
        For j = 0 To Me.letStampNames.Length - 1
            If File.Exists(Me.letStampNames(j)) Then
                '連結パス部分を取り除く
                Me.letStampNames(j) = Me.letStampNames(j).Replace(Me.letStampPath, "")
            End If
        Next
        Dim intSelectedStampIndex As Integer = Array.IndexOf(Me.letStampNames, strSelectedStampName)
        ' If the previously chosen stamp file is gone, letSelectedStampIndex keeps its old value.
        If intSelectedStampIndex > -1 Then Me.letSelectedStampIndex = intSelectedStampIndex


        intImageIndex = 0
        m_imgStampList.Images.Clear()
        lsvStamp.Items.Clear()

        'テンポラリー情報のファイル読込処理
        For Each Newfile In Me.letStampNames

            '表示ファイル名称を設定
            If Newfile.IndexOf(".") > -1 Then
                strImageName = Newfile.Substring(0, Newfile.IndexOf("."))
            Else
                strImageName = Newfile
            End If

            'サムネイル表示する場合は、下記の設定を行う
            imgImage = _GetImage(Me.letStampPath, Newfile)
            If imgImage.Width > SIZE_IMAGELIST.Width Or imgImage.Height > SIZE_IMAGELIST.Height Then
                Dim imgFull As Image = imgImage
                imgImage = fimgReSize_Image(imgFull, SIZE_IMAGELIST.Width, SIZE_IMAGELIST.Height)
                imgFull.Dispose()
            End If
            m_imgStampList.Images.Add(imgImage)
            ' List item, thumbnail and letStampNames entry all share one index, just as in the
            ' image list.
            lsvStamp.Items.Add(strImageName, intImageIndex)
            intImageIndex += 1

        Next

    End Sub

    '******************************************************************************
    'ファンクション名: fimgReSize_Image
    '
    '機能: イメージをリサイズする
    '
    'パラメータ:  image - 元イメージ
    '             intWidth - 新規イメージ幅
    '             intHeight - 新規イメージ高さ
    '
    '戻り値: リサイズ結果
    '
    '備考:
    '******************************************************************************
    Private Function fimgReSize_Image(ByVal image As Image, ByVal intWidth As Integer, ByVal intHeight As Integer) As Image

        ' Returns a new intWidth x intHeight bitmap that the caller owns. The source image is
        ' neither changed nor disposed here.
        Dim bmp As New Bitmap(intWidth, intHeight)

        Dim g As Graphics = Graphics.FromImage(bmp)

        '背景を白で塗りつぶす
        g.FillRectangle(Brushes.White, _
                        0, 0, intWidth, intHeight)

        ' Both ratios are computed, and the smaller one is used so the whole image fits inside the
        ' target box.
        Dim wscale As Double = CDbl(intWidth) / CDbl(image.Width)
        Dim hscale As Double = CDbl(intHeight) / CDbl(image.Height)

        'アスペクト比を考えて使用する縮小率を決める
        Dim scale As Double = Math.Min(wscale, hscale)

        '縮小後の大きさを縮小率から求める
        Dim w As Integer = CInt(image.Width * scale)
        ' For example, a 400x200 image fitted into 100x100 gives wscale 0.25 and hscale 0.5, so
        ' scale is 0.25 and the drawn size is 100x50.
        Dim h As Integer = CInt(image.Height * scale)

        '縮小する
        g.DrawImage(image, (intWidth - w) \ 2, (intHeight - h) \ 2, w, h)

        g.Dispose()

        Return bmp

    End Function

    '******************************************************************************
    'ファンクション名: fblnDraw_Object
    '
    '機能: 描画オブジェクトを描画する
    '
    'パラメータ     ByVal g As System.Drawing.Graphics     - 描画先グラフィックス
    '               （または ByVal objPictureBox As PictureBox - 描画先ピクチャーボックス）
    '               ByVal enmCurDraw As ENUM_DRAWINGTYPE   - 描画モード
    '               ByRef datStructure As stcDrawData      - 描画データ構造体
    '               ByVal blnReDraw As Boolean             - 再描画
    '               ByVal g2 As System.Drawing.Graphics    - 補助描画先
    '
    '戻り値: True - 正常終了, False - 異常終了
    '
    '備考:
    '******************************************************************************
    Private Function fblnDraw_Object(ByVal g As System.Drawing.Graphics, _
                                      ByVal enmCurDraw As ENUM_DRAWINGTYPE, _
                                      ByRef datStructure As stcDrawData, _
                                      Optional ByVal blnReDraw As Boolean = False, _
                                      Optional ByVal g2 As System.Drawing.Graphics = Nothing) As Object
        ' Draws straight onto a Graphics that the caller supplies and still owns.
        Return fblnDraw_Object_Sub(g, enmCurDraw, datStructure, blnReDraw, g2)
    End Function
    Private Function fblnDraw_Object(ByVal objPictureBox As System.Windows.Forms.PictureBox, _
                                      ByVal enmCurDraw As ENUM_DRAWINGTYPE, _
                                      ByRef datStructure As stcDrawData, _
                                      Optional ByVal blnReDraw As Boolean = False, _
                                      Optional ByVal g2 As System.Drawing.Graphics = Nothing) As Object
        ' Draws onto the bitmap held in the picture box's Image, so Image must not be Nothing. The
        ' temporary Graphics is disposed by Using before the result reaches the caller.
        Using g As System.Drawing.Graphics = Graphics.FromImage(objPictureBox.Image)
            Return fblnDraw_Object_Sub(g, enmCurDraw, datStructure, blnReDraw, g2)
        End Using
    End Function

    '******************************************************************************
    'ファンクション名: fblnDraw_Object_Sub
    '
    '機能: 描画オブジェクトを描画する（fblnDraw_Object の本体）
    '      テキスト・テーブルの新規描画時は入力を求め、描画データ構造体へ設定する
    '
    'パラメータ     ByVal g As System.Drawing.Graphics     - 描画先グラフィックス
    '               ByVal enmCurDraw As ENUM_DRAWINGTYPE   - 描画モード
    '               ByRef datStructure As stcDrawData      - 描画データ構造体
    '               ByVal blnReDraw As Boolean             - 再描画
    '               ByVal g2 As System.Drawing.Graphics    - 補助描画先（Nothing可）
    '
    '戻り値: True - 描画した, False - 描画しなかった（キャンセル・描画対象外）
    '
    '備考: 四角・円の intPosX2, intPosY2 は幅と高さ
    '******************************************************************************
    Private Function fblnDraw_Object_Sub(ByVal g As System.Drawing.Graphics, _
                                         ByVal enmCurDraw As ENUM_DRAWINGTYPE, _
                                         ByRef datStructure As stcDrawData, _
                                         ByVal blnReDraw As Boolean, _
                                         ByVal g2 As System.Drawing.Graphics) As Boolean

        ' For lines and arrows, intPosX2 and intPosY2 are the end point. For rectangles and
        ' ellipses the same fields are width and height, as rct shows.
        Dim sdcColor As Color = clsCom._GetColor(datStructure.strDrawColor)
        Dim pen As New Pen(sdcColor, datStructure.intDrawWidth)
        Dim penShadow As New Pen(COLOR_SHADOW, datStructure.intDrawWidth)
        Dim rct As New Rectangle(datStructure.intPosX, datStructure.intPosY, datStructure.intPosX2, datStructure.intPosY2)
        Dim rctShadow As Rectangle = rct
        ' rctShadow is a copy of rct moved by the shadow offset, so shifting it does not move the
        ' shape itself.
        rctShadow.Offset(m_intShadowPosX, m_intShadowPosY)

        With datStructure
            Select Case enmCurDraw
                Case ENUM_DRAWINGTYPE.DRAW_LINES, ENUM_DRAWINGTYPE.DRAW_ARROW
                    '矢印は終点に矢を描く
                    If enmCurDraw = ENUM_DRAWINGTYPE.DRAW_ARROW Then
                        ' The arrowhead is sized 4 by 4 in pen-width units, so it grows with
                        ' intDrawWidth. The shadow pen gets the same cap so the shadow matches the
                        ' arrow.
                        pen.CustomEndCap = New Drawing2D.AdjustableArrowCap(4, 4)
                        penShadow.CustomEndCap = pen.CustomEndCap
                    End If
                    ' In every case the shadow is drawn first, so the shape drawn after it covers
                    ' the overlapping part.
                    If .blnShadow Then g.DrawLine(penShadow, .intPosX + m_intShadowPosX, .intPosY + m_intShadowPosY, .intPosX2 + m_intShadowPosX, .intPosY2 + m_intShadowPosY)
                    g.DrawLine(pen, .intPosX, .intPosY, .intPosX2, .intPosY2)
                Case ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME
                    If .blnShadow Then g.DrawRectangle(penShadow, rctShadow)
                    g.DrawRectangle(pen, rct)
                Case ENUM_DRAWINGTYPE.DRAW_SQUARE
                    If .blnShadow Then g.FillRectangle(New SolidBrush(COLOR_SHADOW), rctShadow)
                    ' Filled shapes use intDrawTransparent as the alpha of the colour. For
                    ' example, 128 gives about half opacity. Outlines use the pen, which carries
                    ' the colour's own alpha.
                    g.FillRectangle(New SolidBrush(Color.FromArgb(.intDrawTransparent, sdcColor)), rct)
                Case ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME
                    If .blnShadow Then g.DrawEllipse(penShadow, rctShadow)
                    g.DrawEllipse(pen, rct)
                Case ENUM_DRAWINGTYPE.DRAW_CIRCLE
                    If .blnShadow Then g.FillEllipse(New SolidBrush(COLOR_SHADOW), rctShadow)
                    g.FillEllipse(New SolidBrush(Color.FromArgb(.intDrawTransparent, sdcColor)), rct)
                Case ENUM_DRAWINGTYPE.DRAW_STAMP
                    ' The stamp file is loaded again for each draw. A missing stamp makes the
                    ' method return False, and nothing is drawn.
                    Dim imgStamp As Image = _GetImage(letStampPath, .strStampName)
                    If IsNothing(imgStamp) Then Return False
                    'クリック位置を起点に回転（中央またはイメージの左上をクリック位置に合わせる）
                    Dim gstState As Drawing2D.GraphicsState = g.Save()
                    g.TranslateTransform(.intPosX, .intPosY)
                    ' The transform moves the origin to the click point and turns the drawing by
                    ' intStampDirection degrees, so the stamp rotates about that point.
                    g.RotateTransform(.intStampDirection)
                    If .intStampClickPoint = ENUM_CLICKPOINT.CLICK_CENTER Then
                        ' With CLICK_CENTER, a 64x32 stamp is drawn from (-32, -16), which places
                        ' its centre on the click point. Otherwise its top-left corner sits on the
                        ' click point.
                        g.DrawImage(imgStamp, -(imgStamp.Width \ 2), -(imgStamp.Height \ 2), imgStamp.Width, imgStamp.Height)
                    Else
                        g.DrawImage(imgStamp, 0, 0, imgStamp.Width, imgStamp.Height)
                    End If
                    ' Restoring the saved state drops the translation and rotation, so later
                    ' drawing on g is not affected.
                    g.Restore(gstState)
                    imgStamp.Dispose()
                Case ENUM_DRAWINGTYPE.text_text, ENUM_DRAWINGTYPE.DRAW_SELECTWORD, ENUM_DRAWINGTYPE.DRAW_TABLE
                    '新規の場合は入力（再描画は登録済みの内容）
                    If blnReDraw = False AndAlso fblnInput_DrawText(enmCurDraw, datStructure) = False Then Return False

                    Dim fntText As New Font(.strDrawText_FontName, .sngDrawText_FontSize, clsCom._GetFontStyle(.intDrawText_FontStyle))
                    If enmCurDraw = ENUM_DRAWINGTYPE.DRAW_TABLE Then
                        Dim objTable As New uctDrawTexts.CLASS_TABLEINFO
                        Dim szTable As New Size
                        objTable.fntFont = fntText
                        objTable.blnTitleColor = .blnViewTitleColor
                        objTable.blnBackColor = .blnViewBackColor
                        objTable.blnOnFrameLine = .blnOnFrameLine
                        objTable.blnOnHorizontalLine = .blnOnHorizontalLine
                        objTable.blnOnVerticalLine = .blnOnVerticalLine
                        objTable.blnWordWrap = .blnWordWrap
                        objTable.sdcForeColor = clsCom._GetColor(.strDrawText_ForeColor)
                        objTable.sdcBackColor = clsCom._GetColor(.strBackColor)
                        objTable.sdcTitleColor = clsCom._GetColor(.strTitleColor)
                        objTable.sdcLineColor = clsCom._GetColor(.strLineColor)
                        ' Table cells are stored as one string joined by TABLE_SEPERATING_STRINGS2
                        ' and are split back into a list here.
                        objTable.aryText = New ArrayList(Split(.strTableText, uctDrawTexts.TABLE_SEPERATING_STRINGS2))
                        objTable.aryWidth = New ArrayList
                        ' Split on an empty string would give one empty entry. The check leaves
                        ' aryWidth empty when no widths are stored.
                        If .strTableWidth <> "" Then objTable.aryWidth.AddRange(Split(.strTableWidth, uctDrawTexts.TABLE_SEPERATING_STRINGS2))
                        uctDrawTexts._DrawTable(g, g2, .intPosX, .intPosY, objTable, szTable)
                    Else
                        ' The text shadow is the same text, drawn first in COLOR_SHADOW and moved
                        ' by the shadow offset.
                        If .blnShadow Then uctDrawTexts._DrawText(g, .intPosX + m_intShadowPosX, .intPosY + m_intShadowPosY, .strTextText, fntText, COLOR_SHADOW)
                        uctDrawTexts._DrawText(g, .intPosX, .intPosY, .strTextText, fntText, clsCom._GetColor(.strDrawText_ForeColor))
                    End If
                ' Modes that draw nothing, such as range operations, return False so the caller
                ' can tell that nothing was painted.
                Case Else
                    '描画なし・範囲操作など
                    Return False
            End Select
        End With

        Return True

    End Function

    '******************************************************************************
    'ファンクション名: fblnInput_DrawText
    '
    '機能: テキスト・テーブルの内容をホスト（Event_CalledDrawingText/Table）または
    '      frmDrawTexts から受け取り、描画データ構造体へ設定する
    '
    'パラメータ     ByVal enmCurDraw As ENUM_DRAWINGTYPE   - 描画モード
    '               ByRef datStructure As stcDrawData      - 描画データ構造体
    '
    '戻り値: True - 入力あり, False - キャンセル
    '
    '備考:
    '******************************************************************************
    Private Function fblnInput_DrawText(ByVal enmCurDraw As ENUM_DRAWINGTYPE, ByRef datStructure As stcDrawData) As Boolean

        ' These are the defaults handed to the host: empty text, the control's current font and
        ' colour, no cancel, and the standard dialog turned on.
        Dim strText As String = ""
        Dim fntText As Font = letDrawFont
        Dim sdcColor As Color = letDrawColor
        Dim blnCancel As Boolean = False
        Dim blnUsingBasic As Boolean = True
        Dim blnTable As Boolean = (enmCurDraw = ENUM_DRAWINGTYPE.DRAW_TABLE)

        If blnTable Then
            RaiseEvent Event_CalledDrawingTable(strText, fntText, sdcColor, blnCancel, blnUsingBasic)
        Else
            RaiseEvent Event_CalledDrawingText(strText, fntText, sdcColor, blnCancel, blnUsingBasic)
        End If
        ' blnCancel and blnUsingBasic are read as they stand after the event was raised. They
        ' decide whether to stop here or whether to open the standard dialog.
        If blnCancel Then Return False

        With datStructure
            If blnUsingBasic Then
                '標準の入力ダイアログ
                Using frmInput As New frmDrawTexts
                    ' One dialog serves both modes. letDrawText is on for plain text, and
                    ' letOption is on for tables.
                    frmInput.letDrawText = Not blnTable
                    frmInput.letOption = blnTable
                    frmInput.letFont = fntText
                    frmInput.letForeColor = clsCom._GetRGB(sdcColor)
                    frmInput.letText = strText
                    ' The text is handed over a second time as one entry per line, split on CR/LF.
                    frmInput.letArrayText = New ArrayList(Split(strText, vbCrLf))
                    frmInput.ShowDialog()
                    ' Cancelling the dialog returns False before anything is written into
                    ' datStructure.
                    If frmInput.letCancel Then Return False

                    fntText = frmInput.letFont
                    sdcColor = clsCom._GetColor(frmInput.letForeColor)
                    If blnTable Then
                        ' The table's lines are joined with CR/LF here and turned into the table
                        ' separator further down. The style, colour and width options are copied
                        ' straight from the dialog.
                        strText = Join(frmInput.letArrayText.ToArray(), vbCrLf)
                        .blnViewTitleColor = frmInput.letViewTitleColor
                        .blnViewBackColor = frmInput.letViewBackColor
                        .blnOnFrameLine = frmInput.letOnFrameLine
                        .blnOnHorizontalLine = frmInput.letOnHorizontalLine
                        .blnOnVerticalLine = frmInput.letOnVerticalLine
                        .blnWordWrap = frmInput.letWordWrap
                        .strBackColor = frmInput.letBackColor
                        .strTitleColor = frmInput.letTitleColor
                        .strLineColor = frmInput.letLineColor
                        .strTableWidth = Join(frmInput.letArrayWidth.ToArray(), uctDrawTexts.TABLE_SEPERATING_STRINGS2)
                    Else
                        strText = frmInput.letText
                    End If
                End Using
            End If

            .strDrawText_FontName = fntText.Name
            .sngDrawText_FontSize = fntText.Size
            ' The font and colour are stored as plain name, size, style number and RGB text.
            ' fblnDraw_Object_Sub rebuilds them from these fields on every redraw.
            .intDrawText_FontStyle = clsCom._GetFontStyleNum(fntText.Style)
            .strDrawText_ForeColor = clsCom._GetRGB(sdcColor)
            If blnTable Then
                ' For example, table lines "A" and "B" become "A" & TABLE_SEPERATING_STRINGS2 &
                ' "B", the form that fblnDraw_Object_Sub splits when it draws the table.
                .strTableText = Replace(strText, vbCrLf, uctDrawTexts.TABLE_SEPERATING_STRINGS2)
            Else
                .strTextText = strText
            End If
        End With

        Return True

    End Function

    '******************************************************************************
    'ファンクション名: fblnSet_DrawDat
    '
    '機能: 描画データ（DataTable）へデータを追加する
    '
    '
    'パラメータ:    ByVal enmCurDraw As ENUM_DRAWINGTYPE   - 描画モード
    '               ByVal datStructure As stcDrawData      - 描画データ構造体
    '
    '戻り値: True - 正常終了, False - 異常終了
    '
    '備考:
    '******************************************************************************
    Private Function fblnSet_DrawDat(ByVal enmCurDraw As ENUM_DRAWINGTYPE, _
                                     ByVal datStructure As stcDrawData) As Boolean

        ' Appends one drawn object as a new row at the end of the draw table. Every stcDrawData
        ' field has its own item column, and code01 to code07 hold the keys. The shown code only
        ' ever returns True, and any exception passes to the caller.
        Dim drwNewRow As DataRow

        fblnSet_DrawDat = True

        'DataTable へ行を追加
        drwNewRow = Me.letDatDraw.NewRow()

        '追加した基本分類をDataTableへ設定
        If clsCom._Value(drwNewRow.Item("code01")) = "" Then
            ' code01 is filled from the header row's code02 only when the new row's value is
            ' empty. This ties the object to the current drawing.
            drwNewRow.Item("code01") = Me.letDatDrawInfo.Rows(0).Item("code02")
        End If
        drwNewRow.Item("code02") = datStructure.strLayerNo
        ' code03 gets a fresh number from flngGet_UniqueNo for each added row.
        drwNewRow.Item("code03") = flngGet_UniqueNo()
        drwNewRow.Item("code04") = datStructure.lngSub2No
        drwNewRow.Item("code05") = datStructure.lngSub3No
        drwNewRow.Item("code06") = datStructure.lngSub4No
        drwNewRow.Item("code07") = datStructure.lngSub5No
        drwNewRow.Item("item1") = 0
        drwNewRow.Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        ' The created and updated times are both set to now, stored as formatted strings.
        drwNewRow.Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")

        drwNewRow.Item("item4") = datStructure.strLayerTable
        drwNewRow.Item("item5") = datStructure.strImageName
        drwNewRow.Item("item6") = datStructure.strDrawMode
        drwNewRow.Item("item7") = datStructure.intPosX
        drwNewRow.Item("item8") = datStructure.intPosY
        drwNewRow.Item("item9") = datStructure.intPosX2
        drwNewRow.Item("item10") = datStructure.intPosY2
        drwNewRow.Item("item11") = datStructure.strDrawColor
        drwNewRow.Item("item12") = datStructure.intDrawWidth
        drwNewRow.Item("item13") = datStructure.intDrawTransparent
        ' The shadow flag is stored as "1" or "0". The other Boolean fields are converted through
        ' clsCom._ValueBtoI.
        drwNewRow.Item("item14") = IIf(datStructure.blnShadow, "1", "0")
        drwNewRow.Item("item15") = datStructure.strStampName
        drwNewRow.Item("item16") = datStructure.intStampClickPoint
        drwNewRow.Item("item17") = datStructure.intStampDirection
        drwNewRow.Item("item18") = clsCom._ValueBtoI(datStructure.blnDrawTextMode)
        drwNewRow.Item("item19") = datStructure.strDrawText_FontName
        drwNewRow.Item("item20") = datStructure.sngDrawText_FontSize
        drwNewRow.Item("item21") = datStructure.intDrawText_FontStyle
        drwNewRow.Item("item22") = datStructure.strDrawText_ForeColor
        drwNewRow.Item("item23") = datStructure.strTextText
        drwNewRow.Item("item24") = clsCom._ValueBtoI(datStructure.blnTableOption)
        drwNewRow.Item("item25") = clsCom._ValueBtoI(datStructure.blnViewTitleColor)
        drwNewRow.Item("item26") = clsCom._ValueBtoI(datStructure.blnViewBackColor)
        drwNewRow.Item("item27") = clsCom._ValueBtoI(datStructure.blnOnFrameLine)
        drwNewRow.Item("item28") = clsCom._ValueBtoI(datStructure.blnOnHorizontalLine)
        drwNewRow.Item("item29") = clsCom._ValueBtoI(datStructure.blnOnVerticalLine)
        drwNewRow.Item("item30") = clsCom._ValueBtoI(datStructure.blnWordWrap)
        drwNewRow.Item("item31") = datStructure.strBackColor
        drwNewRow.Item("item32") = datStructure.strTitleColor
        drwNewRow.Item("item33") = datStructure.strLineColor
        drwNewRow.Item("item34") = datStructure.strTableText
        drwNewRow.Item("item35") = datStructure.strTableWidth
        drwNewRow.Item("item36") = datStructure.strBackupData
        ' The row joins the table only here, after every column has been set.
        Me.letDatDraw.Rows.Add(drwNewRow)

    End Function


End Class
