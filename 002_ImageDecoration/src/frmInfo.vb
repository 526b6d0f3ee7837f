''' <summary>
''' Edits a work's creation date, title and memo in a dialog and reports the result through its
''' public properties. The caller sets the let* properties before showing the form; Load clears the
''' controls and then fills them from those properties. Confirm checks the input, copies it back
''' into letMakeDate, letTitle and letMemo, and clears letCancel. Every other way of closing leaves
''' letCancel True, so the caller should read the edited values only when letCancel is False. A
''' month calendar appears while the date box has focus and writes the picked day into it.
''' </summary>
Public Class frmInfo
    Public Property letCancel As Boolean = True             'キャンセルフラグ
    Public Property letRecordNo As String = Nothing         '前存在しているデータ番号（新規はNOTHINGとする）
    ''' <summary>
    ''' Assigning Nothing to a Long gives 0, so a caller that never sets this property sees "0" in
    ''' lblSeqNo.
    ''' </summary>
    Public Property letSeqNo As Long = Nothing              '画面に表示するデータ順列
    Public Property letMakeDate As String = Nothing         '作成日
    Public Property letTitle As String = Nothing            '作品名
    Public Property letMemo As String = Nothing             '備考

    ' ======================================================================
    ' 機能       : [閉じる]ボタンクリック
    '              作品情報を確定せず終わる　閉じる
    ' 返り値     : 
    ' 機能説明   : 
    ' ======================================================================
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        letCancel = True
        Close()
    End Sub

    ' ======================================================================
    ' 機能       : [確定]ボタンクリック
    '              画面内容を確定する
    ' 返り値     : 
    ' 機能説明   : 
    ' ======================================================================
    Private Sub btnConfirm_Click(sender As System.Object, e As System.EventArgs) Handles btnConfirm.Click
        ' The date is checked before the title, and the first failed check warns and returns, so
        ' no property changes and the form stays open.
        If clsCom._IsDate(txtMakeDate.Text, True) = False Then
            clsCom._MsgWrn("作成日が不正です。 日付のフォーマット(yyyy/MM/dd)で入力してください。", "")
            Exit Sub
        End If

        ' Both half-width and full-width spaces are removed, so a title made only of spaces of
        ' either kind counts as empty.
        If txtTitle.Text.Replace(" ", "").Replace("　", "") = "" Then
            clsCom._MsgWrn("作品名が未入力です。", "")
            Exit Sub
        End If

        letMakeDate = txtMakeDate.Text
        letTitle = txtTitle.Text
        letMemo = txtMemo.Text
        ' letCancel is set to False only here, after both checks pass and the three values are
        ' stored.
        letCancel = False
        Me.Close()
    End Sub

    ' ======================================================================
    ' 機能       : [初期化]ボタンクリック
    '              入力内容を初期化する
    ' 返り値     : 
    ' 機能説明   : ラベルは初期化しなくてもOKとした
    ' ======================================================================
    Private Sub btnInitialize_Click(sender As System.Object, e As System.EventArgs) Handles btnInitialize.Click
        ' The date default uses the same yyyy/MM/dd format that the confirm check expects.
        txtMakeDate.Text = Now.ToString("yyyy/MM/dd")
        txtTitle.Text = "名称"
        txtMemo.Text = ""
    End Sub

    ' ======================================================================
    ' 機能       : 作成日テキストフォーカス時
    ' 返り値     : 
    ' 機能説明   : calMonthlyを表示する
    ' ======================================================================
    Private Sub txtMakeDate_GotFocus(sender As Object, e As EventArgs) Handles txtMakeDate.GotFocus
        calMonthly.Visible = True
    End Sub

    ' ======================================================================
    ' 機能       : 作成日選択
    ' 返り値     : 
    ' 機能説明   : calMonthlyを非表示にした状態でテキストボックスに選択した日付をテキストボックスに設定する
    ' ======================================================================
    Private Sub calMonthly_DateSelected(sender As Object, e As DateRangeEventArgs) Handles calMonthly.DateSelected
        ' SelectionStart is the first day of the selection, so only that one date goes into the
        ' text box.
        txtMakeDate.Text = calMonthly.SelectionStart.ToString("yyyy/MM/dd")
        calMonthly.Visible = False
        txtTitle.Focus()
        txtTitle.SelectionStart = txtTitle.TextLength               ' 末尾にカーソルをセット
    End Sub

    ' ======================================================================
    ' 機能       : 画面キー押下時
    '              
    ' 返り値     : 
    ' 機能説明   : 
    ' ======================================================================
    Private Sub frmInfo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Escape acts like the Close button, while F1 and F2 use PerformClick so the same
            ' validation and reset code runs.
            Case Keys.Escape
                letCancel = True
                Me.Close()
            Case Keys.F1
                Call btnConfirm.PerformClick()
            Case Keys.F2
                Call btnInitialize.PerformClick()
        End Select
    End Sub

    ' ======================================================================
    ' 機能       : 画面ロード
    '              
    ' 返り値     : 
    ' 機能説明   : 画面項目を初期化する
    ' ======================================================================
    Private Sub frmInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clearing runs first and filling from the properties second, so every value shown comes
        ' from what the caller set.
        Call sInitialize_Form()
        Call sInitialze()
    End Sub

    ' ======================================================================
    ' 機能       : 画面項目初期化
    '              
    ' 返り値     : 
    ' 機能説明   : 
    ' ======================================================================
    Private Sub sInitialize_Form()
        lblSeqNo.Text = ""
        txtMakeDate.Text = ""
        txtMemo.Text = ""

        calMonthly.Visible = False

        lblNewType.Visible = False
    End Sub

    ' ======================================================================
    ' 機能       : 初期表示
    '              
    ' 返り値     : 
    ' 機能説明   : 
    ' ======================================================================
    Private Sub sInitialze()
        lblSeqNo.Text = CStr(letSeqNo)
        ' The stored date goes through clsCom._GetDate before it is shown in the text box.
        txtMakeDate.Text = CStr(clsCom._GetDate(letMakeDate))
        txtTitle.Text = letTitle
        txtMemo.Text = letMemo

        ' In VB a Nothing string compares equal to "", so both an unset letRecordNo and an empty
        ' one mark the record as new.
        If letRecordNo = "" Then
            lblNewType.Visible = True
        End If
    End Sub

    Private Sub frmInfo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Focus is set in Shown rather than Load, because the controls are only visible at this
        ' point and can take focus.
        txtTitle.Focus()
        txtTitle.SelectionStart = txtTitle.TextLength               ' 末尾にカーソルをセット
    End Sub

    ' ======================================================================
    ' 機能       : カレンダーフォーカス離脱(カレンダーフォーカス時に作成日以外をクリックされた場合のため）
    '              
    ' 返り値     : 
    ' 機能説明   : 
    ' ======================================================================
    Private Sub calMonthly_Leave(sender As Object, e As System.EventArgs) Handles calMonthly.Leave
        ' Hides the calendar when focus moves to any other control.
        calMonthly.Visible = False
    End Sub

End Class
