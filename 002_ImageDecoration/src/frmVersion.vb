' Shows the product's version details and lets the user enter and certify a license key and a
' certification key. On load, sInitialize_Form sets which controls are enabled from the public
' flags. sInitialize then fills the grid with product details and with the first and last launch
' dates from the first row of t_application, and fills the two key boxes. The confirm button runs
' fblnCertify_License, which validates both keys and then writes the machine name and license key
' back to that row. The caller sets the flags before showing the form and can read letCancel after
' it closes.
Imports System.Data.SQLite

Public Class frmVersion

#Region " Field "

    ' / < summary > 終了コードを指定するフィールド <  / summary >
    Public Property letCancel As Boolean = True
    ' / < summary > アプリケーションの区分を指定するフィールド <  / summary >
    Public Property letApplicationFree As Boolean = True
    ' / < summary > ライセンス読込状態を指定するフィールド <  / summary >
    Public Property letReadLicense As Boolean = False
    ' / < summary > なんだろう？ <  / summary >
    Public Property letFont As New System.Drawing.Font("ＭＳ ゴシック", 9)
    ' / < summary > 起動時に登録ボタンを表示するかのフィールド <  / summary >
    Public Property letShowRegist As Boolean = False
    ' / < summary > なんだろう？ <  / summary >
    Public Property letPasswordChar As Boolean = False
    ' / < summary > なんだろう？ <  / summary >
    Public Property letPh2 As Boolean = False

#End Region

#Region " Event "

    ' / < summary > フォーム内のイベントを処理するメソッド 
    ' / <  / summary > 
    ' / < param name = "sender" > イベント発生元のコントロール <  / param > 
    ' / < param name = "e" > イベントデータ <  / param > 
    ' / < remarks >メモ <  / remarks > 
    Private Sub frmVersion_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without touching letCancel, so it keeps its default of True
        ' unless the confirm path has already cleared it.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ' / < summary > フォーム内のイベントを処理するメソッド 
    ' / <  / summary > 
    ' / < param name = "sender" > イベント発生元のコントロール <  / param > 
    ' / < param name = "e" > イベントデータ <  / param > 
    ' / < remarks >メモ <  / remarks > 
    Private Sub frmVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs once per form instance, so both steps see the flags only as the caller set
        ' them before showing the form; enablement is set first and the data is filled in second.
        Call sInitialize_Form()
        Call sInitialize()
    End Sub

    ' / < summary > フォーム内のイベントを処理するメソッド 
    ' / <  / summary > 
    ' / < param name = "sender" > イベント発生元のコントロール <  / param > 
    ' / < param name = "e" > イベントデータ <  / param > 
    ' / < remarks >メモ
    ' / TabStop = true の項目を次のコントロール遷移の対象とする。 
    ' / <  / remarks > 
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Passing the form itself with forward, tab-stop-only, nested and wrap all True moves
        ' focus to the next tab-stop control, so focus does not stay on the splitter after a drag.
        Me.SelectNextControl(Me, True, True, True, True)
    End Sub

    ' / < summary > フォーム内のイベントを処理するメソッド 
    ' / <  / summary > 
    ' / < param name = "sender" > イベント発生元のコントロール <  / param > 
    ' / < param name = "e" > イベントデータ <  / param > 
    ' / < remarks >メモ
    ' / TabStop = true の項目を次のコントロール遷移の対象とする。 
    ' / <  / remarks > 
    Private Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click

        ' A failed certification needs no message here because fblnCertify_License has already
        ' shown its own warning before returning False.
        If Me.fblnCertify_License() = True Then
            If Me.letShowRegist = True Then
                Call clsCom._MsgInfo("ライセンス認証が成功しました。 引き続き起動処理を行います。", "")
                ' This is the only place letCancel is set to False, which lets the caller tell a
                ' successful registration at startup from any other close.
                Me.letCancel = False

                Me.Close()
            Else
                ' When the form is not shown for registration, it stays open after success and the
                ' message says the trial is lifted only after a restart.
                Call clsCom._MsgInfo("ライセンス認証が成功しました。（再起動後は試用期間が解除されます。）", "")
            End If
        End If
    End Sub

#End Region

#Region " Sub"

    ' / < summary > フォームを初期化するメソッド 
    ' / <  / summary > 
    ' / < remarks >
    ' / 読込済の場合には「認証チェック」ボタンをdisable 
    ' / ライセンス登録前の場合には「バージョン：」グループボックスをdisable 
    ' / > 
    ' / <  / remarks > 
    Private Sub sInitialize_Form()
        ' 逆転用
        Dim llngTrue As Boolean = True

        ' Once a license has been read, the confirm button is disabled and certification cannot be
        ' run again from this form.
        If letReadLicense = True Then
            btnConfirm.Enabled = False
        End If

        ' Case llngTrue matches exactly like Case True. With the default letApplicationFree =
        ' True, GroupBox1 is disabled; passing False enables it.
        Select Case letApplicationFree
            Case False
                GroupBox1.Enabled = True
            Case llngTrue
                GroupBox1.Enabled = False
        End Select
    End Sub

    ' / < summary > フォームの利用許可を初期化するメソッド 
    ' / <  / summary > 
    ' / < remarks >
    ' /  
    ' / > 
    ' / <  / remarks > 
    Private Sub sInitialize()
        ' 逆転用
        Dim llngTrue As Boolean = True

        Dim lobjClsAcc As clsAcc

        ' バージョン情報
        Dim lstrProductName As String = Application.ProductName
        Dim lstrLicenseKey As String
        Dim lstrCertifyKey As String

        Dim lstrProductType As String
        lstrProductType = "Shareware"
        lstrProductType = "Freeware"

        Dim lstrProductCompanyName As String = Application.CompanyName
        Dim lstrProductVersion As String = Application.ProductVersion

        Dim lstrDataBaseFile As String

        lstrDataBaseFile = System.Windows.Forms.Application.StartupPath & "\" & clsMySettings.letDataBaseFile

        Dim lstrSercurity As String
        lstrSercurity = "SimpleEncryption"
        lstrSercurity = "Nothing"

        ' 初回・最終ログイン日時
        Dim ldteFirstDate As Date = Now()
        ' Both dates default to Now, so the grid shows the current time when the query fails or
        ' the table has no rows.
        Dim ldteLastDate As Date = Now()

        lobjClsAcc = New clsAcc
        With lobjClsAcc
            .letClearDataRow = False
            .letSQLCommand = ""
            .letSQLSort = ""
            .letSQLTable = "t_application"
            .letSQLWhere = ""

            ' No WHERE clause or sort is set, and only row 0 of the result is read.
            If ._SelectSQL(True) Then
                If .letDBCount > 0 Then
                    Dim ldtbrItems As DataTable
                    ' Columns item2 and item3 hold the first and previous launch dates and are
                    ' converted through clsCom._GetDate.
                    ldtbrItems = .letDataTable
                    ' item1はライセンスキー
                    ' item2は初回起動時


                    ldteFirstDate = clsCom._GetDate(ldtbrItems.Rows(0).Item("item2"))
                    ' item3は前回起動時
                    ldteLastDate = clsCom._GetDate(ldtbrItems.Rows(0).Item("item3"))
                    ' item4は試用終了日
                    ' item5はデータベース破損の許可数

                End If
            End If
        End With

        lobjClsAcc = Nothing

        ' The grid is cleared first so that it holds exactly the eight name/value rows added
        ' below.
        Me.DataGridView1.Rows.Clear()
        ' 製品名称
        Me.DataGridView1.Rows.Add("製品名称", lstrProductName)
        ' 製品タイプ
        Me.DataGridView1.Rows.Add("製品タイプ", lstrProductType)
        ' バージョン
        Me.DataGridView1.Rows.Add("バージョン", lstrProductVersion)
        ' 作成者名
        Me.DataGridView1.Rows.Add("作成者名", lstrProductCompanyName)
        ' セキュリティ
        Me.DataGridView1.Rows.Add("セキュリティ", lstrSercurity)
        ' 初回起動日
        Me.DataGridView1.Rows.Add("初回起動日", clsCom._DateFormat(ldteFirstDate, clsMySettings.letDateFormat(True)))
        ' 最終ログイン日
        Me.DataGridView1.Rows.Add("最終ログイン日", clsCom._DateFormat(ldteLastDate, clsMySettings.letDateFormat(True)))
        ' 著作権
        Me.DataGridView1.Rows.Add("著作権", "Copyright (c) 2012 RENVOBEX All Rights Reserved.")


        ' DBからライセンスキーと認証キーを取得
        lstrLicenseKey = clsCom._GetLicenseKey(True)
        ' Both keys are fetched in every case, but they are displayed only when letApplicationFree
        ' is False.
        lstrCertifyKey = clsCom._GetCertifiedKey(True)

        Select Case letApplicationFree
            Case False
                Me.txtLicenceKey.Text = lstrLicenseKey
                Me.txtCertificationKey.Text = lstrCertifyKey
            ' The free edition shows " -" in both boxes instead of the stored keys.
            Case llngTrue
                Me.txtLicenceKey.Text = " -"
                Me.txtCertificationKey.Text = " -"
        End Select

    End Sub

    ' / < summary > ライセンスキーより認証を行うためのメソッド 
    ' / <  / summary > 
    ' / < remarks >
    ' /  
    ' / > 
    ' / <  / remarks > 
    Private Function fblnCertify_License() As Boolean
        Dim lobjClsAcc As clsAcc

        Dim lstrLicenseKey As String
        Dim lstrCertifiedKey As String

        ' The text is used exactly as typed, without trimming, so a lone space passes the empty
        ' checks below.
        lstrLicenseKey = txtLicenceKey.Text
        lstrCertifiedKey = txtCertificationKey.Text

        ' The license key is checked before the certification key, so only the first missing field
        ' is reported.
        If lstrLicenseKey = "" Then
            MsgBox("ライセンスキーが未入力です。", MsgBoxStyle.Exclamation)
            Return False
        End If
        If lstrCertifiedKey = "" Then
            MsgBox("認証キーが未入力です。", MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Both keys are handed to clsCom._CheckLicense with an empty third argument, and its False
        ' result stops the method before anything is written.
        If clsCom._CheckLicense(lstrLicenseKey, lstrCertifiedKey, "") = False Then
            MsgBox("ライセンスキーの認証に失敗しました。" & vbCrLf & _
                           "入力したライセンスキー、認証キーを確認してください。", _
                           MsgBoxStyle.Exclamation)
            Return False
        End If

        ' マスターに pc_nameとlicensekeyを追加する
        lobjClsAcc = New clsAcc
        With lobjClsAcc

            Dim lstrCompName As String
            Dim ldtbItems As DataTable

            ' Only the table is set here. The other query settings keep whatever values clsAcc
            ' starts with, unlike the explicit reset in sInitialize.
            .letSQLTable = "t_application"

            If ._SelectSQL(True) Then
                ' When the table has no rows, nothing is written and the method still reaches
                ' Return True.
                If .letDBCount > 0 Then
                    lstrCompName = Environment.MachineName
                    ldtbItems = .letDataTable
                    ' The machine name goes to item6 and the license key to item7 of row 0.
                    ldtbItems.Rows(0).Item("item6") = lstrCompName
                    ' ライセンスキーを保存する
                    ldtbItems.Rows(0).Item("item7") = lstrLicenseKey
                    ' The edited table is assigned back before _UpdateSQL, so the update works on
                    ' the modified row.
                    .letDataTable = ldtbItems
                    If ._UpdateSQL(True) = False Then
                        Call clsCom._MsgCri("access error", .letErrorMessage)
                        Return False
                    End If

                    ' わすれないように認証キーを確認する
                    clsCom._SetCertifiedKey(lstrCertifiedKey)
                End If
            Else
                ' A failed select shows a critical message with the error text from clsAcc and
                ' reports failure.
                Call clsCom._MsgCri("access error", .letErrorMessage)
                Return False
            End If

        End With

        lobjClsAcc = Nothing

        Return True
    End Function

    ' / < summary > 独自の描画処理を行うためのイベントメソッド 
    ' / <  / summary > 
    ' / < param name = "sender" > イベント発生元のコントロール <  / param > 
    ' / < param name = "e" > イベントデータ <  / param > 
    ' / < remarks >
    ' / e.Paint() メソッドで処理する。 
    ' / > 
    ' / <  / remarks > 
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Header cells have an index of -1 and are left to the default painting.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then

            With e
                ' The mask removes only the Focus part; for example, a selected cell still paints
                ' its background, content and border but no focus rectangle.
                Dim paintParts As DataGridViewPaintParts = _
                    e.PaintParts And _
                    Not DataGridViewPaintParts.Focus

                e.Paint(e.ClipBounds, paintParts)
                ' Setting Handled stops the default painting, which would otherwise draw the focus
                ' rectangle again.
                e.Handled = True
            End With
        End If
    End Sub

#End Region

End Class
