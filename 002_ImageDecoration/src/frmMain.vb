Imports System.IO
Imports WelleFen

''' <summary>
''' メイン画面：作品の一覧と、作品の画像を飾り付ける描画コントロール
''' </summary>
Public Class frmMain

#Region "変数定義"
    ''' <summary>描画コントロールの利用キー（clsCont の確認キー）</summary>
    Private Const c_strUSINGKEY As String = "<CONTROL_KEY>8"

    ''' <summary>
    ''' Sorted by seq_no, and the list box items are added in the same order, so
    ''' lstWorks.SelectedIndex indexes this array directly.
    ''' </summary>
    Private m_drwWorks() As DataRow = Nothing       '作品一覧（連番順）
    ''' <summary>
    ''' Set by sOpen_Work and cleared by sLoad_Works; while it is Nothing, the info and save menu
    ''' commands do nothing.
    ''' </summary>
    Private m_drwRecord As DataRow = Nothing        '表示中の作品
#End Region

#Region "イベント"
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Order matters: the drawing control needs its key, folders and defaults before
        ' sLoad_Works opens a work in it.
        Call sInitialize_Form()
        Call sInitialize_Drawing()
        ' An empty record number matches no work, so the first work in the list is opened.
        Call sLoad_Works("")
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        '起動時に画像を取り込む
        If clsMySettings.letLoadImage = True Then
            ' This runs on Shown rather than Load, so images are loaded after the form is on
            ' screen.
            UctDrawing1._Click_LoadImages()
        End If
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '次回起動時の位置・サイズを保存
        Dim rctBounds As Rectangle = Me.Bounds
        ' When the window is maximized or minimized, RestoreBounds gives its normal-state
        ' rectangle, so the saved size is not that of the full screen.
        If Me.WindowState <> FormWindowState.Normal Then rctBounds = Me.RestoreBounds
        ' Stored as four strings in the order X, Y, Width, Height, which is the order in which
        ' sInitialize_Form reads them back for location setting 3.
        clsMySettings.letDefaultForm = New String() {CStr(rctBounds.X), CStr(rctBounds.Y), CStr(rctBounds.Width), CStr(rctBounds.Height)}
        ' The drawing control is shut down as part of closing the form.
        UctDrawing1._ShutDown()
    End Sub

    Private Sub UctDrawing1_Event_End(sender As Object, e As System.EventArgs) Handles UctDrawing1.Event_End
        ' The control's own end command closes the main form, which runs FormClosing and saves the
        ' bounds.
        Me.Close()
    End Sub

    Private Sub lstWorks_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstWorks.SelectedIndexChanged
        ' SelectedIndex is -1 while the list is empty or being cleared, so there is no work to
        ' open.
        If lstWorks.SelectedIndex < 0 Then Exit Sub
        ' Setting SelectedIndex in sLoad_Works also comes through here, which is how a reload
        ' opens a work.
        Call sOpen_Work(m_drwWorks(lstWorks.SelectedIndex))
    End Sub

    Private Sub mnuWorkNew_Click(sender As Object, e As System.EventArgs) Handles mnuWorkNew.Click
        ' blnTemplate gives an empty table with the t_record columns, which holds the new row
        ' until it is saved.
        Dim datRecord As DataTable = fdatSelect_Table(clsTables.tRecord.tblrecord, blnTemplate:=True)
        If IsNothing(datRecord) Then Exit Sub

        ' The new seq_no is one more than the largest existing one, compared as a number: with
        ' works 1, 3 and 2 the new one is 4, and with no works it is 1.
        Dim lngSeqNo As Long = 0
        For Each drwWork As DataRow In m_drwWorks
            lngSeqNo = Math.Max(lngSeqNo, CLng(Val(clsCom._Value(drwWork(clsTables.tRecord.seq_no)))))
        Next
        Dim drwRecord As DataRow = datRecord.Rows.Add()
        ' The record number comes from _GetUniqueNo for the t_record table.
        drwRecord(clsTables.tRecord.record_no) = clsCom._GetUniqueNo(clsTables.tRecord.tblrecord)
        drwRecord(clsTables.tRecord.delete_flag) = 0
        drwRecord(clsTables.tRecord.regist_date) = Now.ToString("yyyy/MM/dd HH:mm:ss")
        drwRecord(clsTables.tRecord.seq_no) = CStr(lngSeqNo + 1)
        drwRecord(clsTables.tRecord.make_date) = Now.ToString("yyyy/MM/dd")

        ' The row is inserted only if the info dialog is confirmed; on cancel it is discarded
        ' along with the local table.
        If fblnEdit_Info(drwRecord, True) = True Then
            ' Reloading rebuilds the list and reselects the new work by its record number.
            Call sLoad_Works(clsCom._Value(drwRecord(clsTables.tRecord.record_no)))
        End If
    End Sub

    Private Sub mnuWorkInfo_Click(sender As Object, e As System.EventArgs) Handles mnuWorkInfo.Click
        If IsNothing(m_drwRecord) Then Exit Sub
        ' fblnEdit_Info updates m_drwRecord in place, so the reload can find the work by the same
        ' record number.
        If fblnEdit_Info(m_drwRecord, False) = True Then
            Call sLoad_Works(clsCom._Value(m_drwRecord(clsTables.tRecord.record_no)))
        End If
    End Sub

    Private Sub mnuWorkSave_Click(sender As Object, e As System.EventArgs) Handles mnuWorkSave.Click
        If IsNothing(m_drwRecord) Then Exit Sub
        If fblnSave_Work() = False Then
            clsCom._MsgCri("作品の保存に失敗しました。", "")
        End If
    End Sub

    Private Sub mnuOption_Click(sender As Object, e As System.EventArgs) Handles mnuOption.Click
        Dim frm As New frmOption
        frm.ShowDialog()
        ' Re-applied only when the dialog was not cancelled, because the stamp location option may
        ' have changed.
        If frm.letCancel = False Then Call sSet_ClickPoint()
    End Sub

    Private Sub mnuVersion_Click(sender As Object, e As System.EventArgs) Handles mnuVersion.Click
        Dim frm As New frmVersion
        frm.letApplicationFree = False
        frm.ShowDialog()
    End Sub
#End Region

#Region "初期処理"
    ''' <summary>
    ''' 起動位置・サイズ（設定）と参照モードの制限
    ''' </summary>
    Private Sub sInitialize_Form()
        Dim strBounds() As String = clsMySettings.letDefaultForm

        ' Setting 2 fills the primary screen's working area, and setting 3 restores the saved
        ' bounds if there are any; any other value keeps the designer's start position.
        Select Case clsMySettings.letLocation
            Case 2
                Me.StartPosition = FormStartPosition.Manual
                Me.Bounds = Screen.PrimaryScreen.WorkingArea
            Case 3
                If Not IsNothing(strBounds) Then
                    Me.StartPosition = FormStartPosition.Manual
                    ' CInt throws if a saved value is not numeric.
                    Me.Bounds = New Rectangle(CInt(strBounds(0)), CInt(strBounds(1)), CInt(strBounds(2)), CInt(strBounds(3)))
                End If
        End Select

        '参照モードでは作品の作成・変更・保存を行わない
        mnuWorkNew.Enabled = Not clsMySettings.letReferenceStyle
        mnuWorkInfo.Enabled = Not clsMySettings.letReferenceStyle
        mnuWorkSave.Enabled = Not clsMySettings.letReferenceStyle
    End Sub

    ''' <summary>
    ''' 描画コントロールの初期設定（フォルダ、表示項目、描画の初期値）
    ''' </summary>
    Private Sub sInitialize_Drawing()
        ' Every path ends with the directory separator, so folder and file names can be added by
        ' plain concatenation.
        Dim strPath As String = Application.StartupPath & Path.DirectorySeparatorChar

        With UctDrawing1
            .letUsingKey = c_strUSINGKEY
            .letApplicationPath = strPath
            .letImagePath = strPath & uctDrawing.NAME_IMAGEFOLDER & Path.DirectorySeparatorChar
            .letStampPath = strPath & uctDrawing.NAME_STAMPFOLDER & Path.DirectorySeparatorChar
            ' CreateDirectory does nothing for a folder that already exists, so both folders are
            ' present before the control uses them.
            Directory.CreateDirectory(.letImagePath)
            Directory.CreateDirectory(.letStampPath)

            .letVisibleMenu = True
            .letVisibleToopStrip = True
            .letVisibleComment = True
            .letSelectedImageOn = True
            .letLayerOn = True
            .letClearCompletlyAllRecords = True
            .letAllowDragDropRegistration = True
            ' The control's reference view follows the same setting that disables the work menus.
            .letViewReferenceOn = clsMySettings.letReferenceStyle

            .letGridWidth = 30
            .letDrawFont = New System.Drawing.Font("ＭＳ ゴシック", 9)
            .letDrawColor = Color.Black
            .letDrawWidth = 1
            .letTransparent = 50
            .letSelectedImageIndex = 0
            .letSelectedStampIndex = 0
        End With
        ' Applied here at start and again after the options dialog.
        Call sSet_ClickPoint()
    End Sub

    ''' <summary>
    ''' スタンプの飾り付け位置（True：左上、False：中央）
    ''' </summary>
    Private Sub sSet_ClickPoint()
        If clsMySettings.letStampLocation = True Then
            UctDrawing1.letClickPoint = uctDrawing.ENUM_CLICKPOINT.CLICK_TOPLEFT
        Else
            UctDrawing1.letClickPoint = uctDrawing.ENUM_CLICKPOINT.CLICK_CENTER
        End If
    End Sub
#End Region

#Region "作品"
    ''' <summary>
    ''' 作品一覧を連番順に表示し、strRecordNo の作品（無ければ先頭）を開く
    ''' </summary>
    Private Sub sLoad_Works(ByVal strRecordNo As String)
        ' Reads every t_record row; if the read fails, a message is shown and the list and the
        ' current work stay as they were.
        Dim datRecord As DataTable = fdatSelect_Table(clsTables.tRecord.tblrecord)
        If IsNothing(datRecord) Then Exit Sub

        '連番はマスクされた文字列のため、数値として並べる
        m_drwWorks = datRecord.Select()
        ' The seq_no values are compared as numbers through Val: 10 sorts after 9, not between 1
        ' and 2 as it would as text.
        Array.Sort(m_drwWorks, Function(drw1 As DataRow, drw2 As DataRow) _
            Val(clsCom._Value(drw1(clsTables.tRecord.seq_no))).CompareTo(Val(clsCom._Value(drw2(clsTables.tRecord.seq_no)))))

        ' Cleared first so that nothing refers to a row of the replaced table.
        m_drwRecord = Nothing
        lstWorks.Items.Clear()
        For Each drwWork As DataRow In m_drwWorks
            lstWorks.Items.Add(clsCom._Value(drwWork(clsTables.tRecord.seq_no)) & " " & clsCom._Value(drwWork(clsTables.tRecord.title)))
        Next

        If m_drwWorks.Length = 0 Then
            '作品が無い場合は既定の画像で開く
            UctDrawing1._ReLoad()
            Exit Sub
        End If
        ' FindIndex returns -1 when no work matches, and Math.Max turns that into 0. Because the
        ' list was just cleared, this assignment changes the index and raises
        ' SelectedIndexChanged, which opens the work.
        lstWorks.SelectedIndex = Math.Max(0, Array.FindIndex(m_drwWorks, Function(drw As DataRow) clsCom._Value(drw(clsTables.tRecord.record_no)) = strRecordNo))
    End Sub

    ''' <summary>
    ''' 作品の描画（t_drawinfo と t_draw）と画像を描画コントロールに読み込む
    ''' </summary>
    Private Sub sOpen_Work(ByVal drwRecord As DataRow)
        ' The work's drawinfo_no selects its t_drawinfo row, and that row's draw_no then selects
        ' the t_draw rows.
        Dim datDrawInfo As DataTable = fdatSelect_Table(clsTables.tDrawInfo.tbldrawinfo, clsTables.tDrawInfo.drawinfo_no, clsCom._Value(drwRecord(clsTables.tRecord.drawinfo_no)))
        ' Without a draw info row, strDrawNo stays empty and t_draw is selected with draw_no = ''.
        Dim strDrawNo As String = ""
        If Not IsNothing(datDrawInfo) AndAlso datDrawInfo.Rows.Count > 0 Then
            strDrawNo = clsCom._Value(datDrawInfo.Rows(0)(clsTables.tDrawInfo.draw_no))
        End If

        ' Set before loading, so that the save and info commands act on this work.
        m_drwRecord = drwRecord
        With UctDrawing1
            .letDatDrawInfo = datDrawInfo
            .letDatDraw = fdatSelect_Table(clsTables.tDraw.tbldraw, clsTables.tDraw.draw_no, strDrawNo)
            ._ReLoad()
            ' The saved name of the selected image is reapplied after _ReLoad; an empty name keeps
            ' the control's own selection.
            If clsCom._Value(drwRecord(clsTables.tRecord.image_file)) <> "" Then
                ._Change_SelectedImage(clsCom._Value(drwRecord(clsTables.tRecord.image_file)))
            End If
        End With
        Me.Text = clsCom._Value(drwRecord(clsTables.tRecord.title)) & " - " & My.Application.Info.Title
    End Sub

    ''' <summary>
    ''' 作品情報画面で作品の情報を入力し、t_record に登録（blnNew）または更新する
    ''' </summary>
    Private Function fblnEdit_Info(ByVal drwRecord As DataRow, ByVal blnNew As Boolean) As Boolean
        Dim frm As New frmInfo
        With frm
            ' The record number is passed only for an existing work; a new work's row has not been
            ' stored yet.
            If blnNew = False Then .letRecordNo = clsCom._Value(drwRecord(clsTables.tRecord.record_no))
            ' Val gives 0 for an empty or non-numeric seq_no.
            .letSeqNo = CLng(Val(clsCom._Value(drwRecord(clsTables.tRecord.seq_no))))
            .letMakeDate = clsCom._Value(drwRecord(clsTables.tRecord.make_date))
            .letTitle = clsCom._Value(drwRecord(clsTables.tRecord.title))
            .letMemo = clsCom._Value(drwRecord(clsTables.tRecord.memos))
            .ShowDialog()
            ' On cancel the row is left untouched and nothing is written.
            If .letCancel = True Then Return False

            ' The passed row is changed in memory before the write below, so these values stay in
            ' it even if that write fails.
            drwRecord(clsTables.tRecord.update_date) = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drwRecord(clsTables.tRecord.make_date) = .letMakeDate
            drwRecord(clsTables.tRecord.title) = .letTitle
            drwRecord(clsTables.tRecord.memos) = .letMemo
        End With

        Dim objAcc As New clsAcc
        With objAcc
            .letSQLTable = clsTables.tRecord.tblrecord
            ' Only a one-row copy is written, so no other row of the source table is inserted or
            ' updated.
            .letDataTable = fdatGet_RowTable(drwRecord)
            ' blnNew chooses between insert and update; with AndAlso, only the chosen one runs.
            If (blnNew AndAlso ._InsertSQL()) OrElse (Not blnNew AndAlso ._UpdateSQL()) Then Return True
            clsCom._MsgCri("作品情報の登録に失敗しました。", .letErrorMessage)
        End With
        Return False
    End Function

    ''' <summary>
    ''' 表示中の作品（選択中の画像名）と、その描画（t_drawinfo, t_draw）を置き換えて保存する。
    ''' 全てを一つのトランザクションで行い、失敗した場合は全て取り消す。
    ''' </summary>
    Private Function fblnSave_Work() As Boolean
        ' This is the control's current draw info; its first row supplies the drawinfo_no that is
        ' stored on the work.
        Dim datDrawInfo As DataTable = UctDrawing1.letDatDrawInfo
        ' The previously saved draw info and draws are read before anything is written, so they
        ' can be deleted within the transaction.
        Dim datOldInfo As DataTable = fdatSelect_Table(clsTables.tDrawInfo.tbldrawinfo, clsTables.tDrawInfo.drawinfo_no, clsCom._Value(m_drwRecord(clsTables.tRecord.drawinfo_no)))
        Dim datOldDraw As DataTable = Nothing
        ' A failed read returns before m_drwRecord is changed.
        If IsNothing(datOldInfo) Then Return False
        If datOldInfo.Rows.Count > 0 Then
            datOldDraw = fdatSelect_Table(clsTables.tDraw.tbldraw, clsTables.tDraw.draw_no, clsCom._Value(datOldInfo.Rows(0)(clsTables.tDrawInfo.draw_no)))
        End If

        ' m_drwRecord is changed in memory before the transaction and keeps these values even if
        ' the transaction fails.
        m_drwRecord(clsTables.tRecord.drawinfo_no) = datDrawInfo.Rows(0)(clsTables.tDrawInfo.drawinfo_no)
        ' Stores the name of the image at the control's selected index.
        m_drwRecord(clsTables.tRecord.image_file) = UctDrawing1.letImageNames(UctDrawing1.letSelectedImageIndex)
        m_drwRecord(clsTables.tRecord.update_date) = Now.ToString("yyyy/MM/dd HH:mm:ss")

        Dim blnRes As Boolean
        Dim objAcc As New clsAcc
        With objAcc
            ' Opens the one connection that all writes below share. AndAlso stops at the first
            ' False: update the work row, delete the old draw info and draws, insert the new ones,
            ' then commit. Deleting first means rows that keep the same keys do not collide.
            If ._StartSQL() = False Then Return False
            '書き込みに失敗した場合、共有トランザクションはその時点で取り消される
            blnRes = ._BeginTransaction() _
                AndAlso fblnWrite_Transaction(objAcc, clsTables.tRecord.tblrecord, fdatGet_RowTable(m_drwRecord), False) _
                AndAlso fblnWrite_Transaction(objAcc, clsTables.tDrawInfo.tbldrawinfo, datOldInfo, True) _
                AndAlso fblnWrite_Transaction(objAcc, clsTables.tDraw.tbldraw, datOldDraw, True) _
                AndAlso fblnWrite_Transaction(objAcc, clsTables.tDrawInfo.tbldrawinfo, datDrawInfo, False) _
                AndAlso fblnWrite_Transaction(objAcc, clsTables.tDraw.tbldraw, UctDrawing1.letDatDraw, False) _
                AndAlso ._CommitTransaction()
            ' Runs whether or not the chain succeeded, so the connection opened by _StartSQL is
            ' always ended.
            ._EndSQL()
        End With
        Return blnRes
    End Function

    ''' <summary>
    ''' 共有トランザクションで表の行を削除（blnDelete）または書き込む。行が無ければ何もしない。
    ''' t_record は更新、描画の表は追加とする。
    ''' </summary>
    Private Function fblnWrite_Transaction(ByVal objAcc As clsAcc, ByVal strTable As String, ByVal datTable As DataTable, ByVal blnDelete As Boolean) As Boolean
        ' A missing or empty table counts as success, so a work with no earlier drawing still
        ' passes through the chain.
        If IsNothing(datTable) OrElse datTable.Rows.Count = 0 Then Return True
        With objAcc
            .letSQLTable = strTable
            .letDataTable = datTable
            If blnDelete = True Then Return ._DeleteSQLTransaction(False)
            ' The t_record row already exists and is updated; the draw tables are inserted as new
            ' rows after the old ones were deleted.
            If strTable = clsTables.tRecord.tblrecord Then Return ._UpdateSQLTransaction(False)
            Return ._InsertSQLTransaction(False)
        End With
    End Function

    ''' <summary>
    ''' 表の行を読み込む（strColumn の値が strValue の行。strColumn 省略時は全行、blnTemplate は行の無い雛形）
    ''' </summary>
    Private Function fdatSelect_Table(ByVal strTable As String, Optional ByVal strColumn As String = "", Optional ByVal strValue As String = "", Optional ByVal blnTemplate As Boolean = False) As DataTable
        Dim objAcc As New clsAcc
        With objAcc
            .letSQLTable = strTable
            ' With blnTemplate the select returns the columns without rows, as used for a new
            ' work.
            .letClearDataRow = blnTemplate
            ' Single quotes in the value are doubled, so a value such as it's stays one SQL string
            ' literal.
            If strColumn <> "" Then .letSQLWhere = strColumn & " = '" & strValue.Replace("'", "''") & "'"
            If ._SelectSQL() = False Then
                ' On failure a message is shown and Nothing is returned, which every caller checks
                ' for.
                clsCom._MsgCri("作品の読み込みに失敗しました。", .letErrorMessage)
                Return Nothing
            End If
            Return .letDataTable
        End With
    End Function

    ''' <summary>
    ''' 一行だけの表（書き込み用）
    ''' </summary>
    Private Function fdatGet_RowTable(ByVal drwRow As DataRow) As DataTable
        ' Clone copies only the schema; ImportRow then copies the row, with its values and row
        ' state, into the new table.
        Dim datTable As DataTable = drwRow.Table.Clone()
        datTable.ImportRow(drwRow)
        Return datTable
    End Function
#End Region

End Class
