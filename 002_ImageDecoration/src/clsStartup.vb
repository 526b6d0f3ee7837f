Imports System.IO

''' <summary>
''' スタートアップシーケンスをまとめたクラス
''' </summary>
''' <remarks></remarks>
Public Class clsStartup
    ''' <summary>
    ''' Trial length in days, added to the first-launch date in fblnCheck_ExpiredDate; the welcome
    ''' message in fblnPrepare_DataFile states the same 30 days as literal text.
    ''' </summary>
    Private Const m_dblExpiredDays = 30

    ''' <summary>
    ''' Set by _StartUp before anything else; when True, the expiry, license and machine-name checks
    ''' all return True and the database file is rebuilt.
    ''' </summary>
    Private Shared m_blnApplicationFree As Boolean = True
    ''' <summary>
    ''' Detail text filled by fblnPrepare_DataFile and shown with the startup messages; cleared
    ''' after each pass of the certification loop.
    ''' </summary>
    Private Shared m_strErrorMessage As String = ""

    ''' <summary>
    ''' アプリケーションの起動シーケンス
    ''' </summary>
    ''' <param name="blnApplicationFree">制限機能を解除する場合、True。制限をかけたい場合、Falseとする。</param>
    ''' <returns>起動シーケンスOKならTrue。起動中断した場合Falseを返す。</returns>
    ''' <remarks></remarks>
    Public Shared Function _StartUp(ByVal blnApplicationFree As Boolean, Optional ByVal objForm As frmSplash = Nothing) As Boolean
        ' Stored in shared state first, because every later step reads m_blnApplicationFree
        ' instead of taking a parameter.
        m_blnApplicationFree = blnApplicationFree
        Return fblnStartup_Sequence(objForm)
    End Function

    ''' <summary>
    ''' 終了シーケンス
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function _CloseApp() As Boolean
        ' Deletes the database file returned by clsCom._GetDBFile(True, ...); returns False if the
        ' deletion throws.
        Return fblnClose_Sequence()
    End Function

    ''' <summary>
    ''' スタートアップシーケンス
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnStartup_Sequence(Optional ByVal objForm As frmSplash = Nothing) As Boolean
        'データベースの生成に失敗した場合、起動を中断
        '---------------------------------------------------------------------
        Dim blnError As Boolean = False
        ' Carries a pass's result into the next pass of the loop; once True, the license and
        ' machine-name checks short-circuit to True.
        Dim blnAlreadyChecked As Boolean = False

        ' Order is data-file preparation, trial expiry, license and machine-name checks, then the
        ' login-date update; a failure stops the steps after it.
        clsMySettings.letReferenceStyle = False
        If fblnPrepare_DataFile() = False Then
            clsCom._MsgCri("アプリケーションの環境に問題が発生したため、起動することができません。", m_strErrorMessage)
            ' blnError is still False here, so a preparation failure aborts startup after the
            ' message.
            Return blnError
        End If

        '有効期限を確認する（期間中であれば起動OK）
        '---------------------------------------------------------------------
        If fblnCheck_ExpiredDate(blnAlreadyChecked) = True Then
            ' True from the expiry check means free mode, a trial still running or no
            ' t_application row, and startup succeeds at once without the license checks.
            blnError = True
            Return blnError
        End If

        ' Repeats until one pass finds both checks passing; a completed registration sets
        ' blnAlreadyChecked so the next pass short-circuits and exits, while cancelling leaves
        ' through reference mode.
        Do ' 認証やり直し用ループ
            If fblnCheck_Certification(blnAlreadyChecked) = False Then
                clsCom._MsgWrn("有効期限が過ぎています。再度、ライセンス認証を行ってください。", m_strErrorMessage)
                blnAlreadyChecked = False
            ElseIf fblnCheck_PCName(blnAlreadyChecked) = False Then
                clsCom._MsgWrn("動作環境に問題が発生しました。環境の再構築を行うために、ライセンス認証を行ってください。", m_strErrorMessage)
                blnAlreadyChecked = False
            Else
                blnAlreadyChecked = True
            End If
            m_strErrorMessage = ""

            If blnAlreadyChecked = True Then Exit Do

            '---------------------------------------------------------------------
            '認証されていない場合は、（体験期間中の参照モードに入る場合もこの判定を行う）
            If fblnRegist_Certification() = False Then
                'キャンセル==参照モードに入る
                clsMySettings.letReferenceStyle = True
                clsCom._MsgWrn("参照モードで起動します。", "")
                ' Cancelling still returns True: the application starts, with letReferenceStyle
                ' left True for other code to read.
                Return True
            Else
                blnAlreadyChecked = True
            End If
        Loop


        '起動OK
        '-ログイン時間更新---------------------------------------------------------
        If fblnUpdate_LoginDate() = False Then
            ' Exit Function without a value returns False, the Boolean default.
            Exit Function
        End If

        ' Reference mode is cleared only on this fully certified path.
        clsMySettings.letReferenceStyle = False
        blnError = True
        Return True
    End Function

    ''' <summary>
    ''' アプリケーション終了するためのシーケンス
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnClose_Sequence() As Boolean
        'データベースの生成に失敗した場合、起動を中断
        '---------------------------------------------------------------------
        Dim blnError As Boolean = False
        Dim strDBFile As String

        Try
            strDBFile = clsCom._GetDBFile(True, Application.StartupPath)
            Dim objAcc = New clsAcc
            File.Delete(strDBFile)
            blnError = True
        Catch ex As Exception
            clsCom._MsgCri("データベースの開放に失敗しました。" + vbCrLf + ex.Message, "")
            System.Threading.Thread.Sleep(500)
        End Try

        Return blnError
    End Function

    ''' <summary>
    ''' データベースの生成
    ''' </summary>
    ''' <remarks>上書き認証付き</remarks>
    Private Shared Function fblnPrepare_DataFile() As Boolean
        ' Returns True only if the folder can be written and the database is ready; each failure
        ' sets m_strErrorMessage for the caller's message.
        Dim blnError As Boolean = True

        '書き込み権限の確認
        '-----------------------------------------------------------------
        Dim blnStyle As Boolean = True
        ' Writability is probed by creating and deleting temp.tmp, then creating and deleting a
        ' folder; either failure sets blnStyle False.
        Dim strTempFile As String = Application.StartupPath + "\temp.tmp"
        Dim stmCreate As FileStream = Nothing
        Try
            Try
                'ファイル作成
                stmCreate = File.Create(strTempFile)
            Catch ex As Exception
                blnStyle = False
            Finally
                If Not IsNothing(stmCreate) = True Then
                    'ファイル閉じる
                    stmCreate.Close()
                End If
                ' Deleting in Finally keeps the probe file from remaining; if Delete itself
                ' throws, the outer Catch marks the folder as unwritable.
                File.Delete(strTempFile)
            End Try
        Catch ex As Exception
            blnStyle = False
        Finally
            If Not IsNothing(stmCreate) = True Then
                stmCreate.Dispose()
            End If
        End Try
        If blnStyle = True Then
            ' The yyyyMMddHHmmss suffix changes each second, so the probe folder name differs
            ' between runs.
            Dim strTempDir As String = Application.StartupPath + "\Temp" + Now.ToString("yyyyMMddHHmmss")
            Try
                'フォルダ作成
                Directory.CreateDirectory(strTempDir)
                'フォルダ削除
                Directory.Delete(strTempDir)
            Catch ex As Exception
                blnStyle = False
            End Try
        End If
        If blnStyle = False Then
            m_strErrorMessage = "ファイル／フォルダの書き込みができません。アプリケーションが置かれているフォルダ (" + Application.StartupPath + ") の権限を確認してください。"
            Return False
        End If

        '若干の改善を行うためINIファイルの展開
        Dim strINIFile As String = ""
        ' Default keys are written only when no INI file exists; an existing file is left
        ' unchanged.
        If clsCom._ExistINI(strINIFile) = False Then
            clsCom._WriteINI("APP", "VERSION", "1.00")
            clsCom._WriteINI("APP", "URL", "")
            clsCom._WriteINI("APP", "CRTEY", "")
            clsCom._WriteINI("SETTINGS", "CERTI", "")
        End If

        Dim strDBFile As String
        ' In restricted mode the existing database is kept and created only if missing; in free
        ' mode it is deleted and rebuilt on every start.
        If m_blnApplicationFree = False Then
            strDBFile = clsCom._GetDBFile(False, Application.StartupPath)
            If IO.File.Exists(strDBFile) = False Then
                If clsAcc._MakeDB(strDBFile) = False Then
                    m_strErrorMessage = "データベースの生成に失敗しました。"
                    Return False
                Else
                    clsCom._MsgInfo("ご利用いただきありがとうございます。" + vbCrLf +
                                "本日より30日間は制限なく全ての機能をご利用いただけます。" + vbCrLf +
                                "(ライセンス認証を行わなかった場合、30日を超えると参照モードとなり作成・更新ができなくなります。)", "")
                End If
            End If

            'tableの存在確認
            '-----------------------------------------------------------------
            Dim blnExist As Boolean = True
            ' blnExist True means no match: the database is accepted only if a t_application row
            ' has item8 equal to letDBValidKey, so an empty key, a failed query or no match all
            ' fail startup.
            Dim strKey As String = clsMySettings.letDBValidKey
            If strKey <> "" Then
                Dim objAcc As New clsAcc
                With objAcc
                    .letSQLTable = "t_application"
                    ' Single quotes in the key are doubled so they cannot end the SQL string
                    ' literal.
                    .letSQLWhere = "item8 = '" + strKey.Replace("'", "''") + "'"
                    Dim blnErr As Boolean
                    blnErr = ._SelectSQL(True)
                    If blnErr = True Then
                        If .letDBCount > 0 Then
                            blnExist = False
                        End If
                    End If
                End With
            End If
            If blnExist = True Then
                m_strErrorMessage = "データベースを認識できませんでした。有効なデータベースではありません。"
                Return False
            End If
        Else
            '上書き作成
            '-----------------------------------------------------------------
            Dim strDBFile_over As String
            ' The same file that fblnClose_Sequence deletes on exit.
            strDBFile_over = clsCom._GetDBFile(True, Application.StartupPath)
            Try
                If File.Exists(strDBFile_over) = True Then
                    File.Delete(strDBFile_over)
                End If
                If clsAcc._MakeDB(strDBFile_over) = False Then
                    m_strErrorMessage = "データベースの生成に失敗しました。"
                    Return False
                End If
            Catch ex As Exception
                m_strErrorMessage = "データベースの生成に失敗しました。" + vbCrLf + ex.Message
                Return False
            End Try
        End If

        Return blnError
    End Function

    ''' <summary>
    ''' 使用期間の確認
    ''' </summary>
    ''' <param name="blnAlreadyChecked"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnCheck_ExpiredDate(ByVal blnAlreadyChecked As Boolean) As Boolean
        ' Returns True to continue startup (free mode, already checked, no row, or within the
        ' trial) and False when a stored date lies in the future or the trial has ended.
        Dim blnE As Boolean = True

        If m_blnApplicationFree = True Then
            Return True
        End If
        If blnAlreadyChecked = True Then
            Return True
        End If

        '期間のチェック
        '-----------------------------------------------------------------
        Dim objAcc As New clsAcc
        With objAcc
            Dim blnError As Boolean

            .letSQLTable = "t_application"
            blnError = ._SelectSQL(True)

            If blnError = True Then
                If .letDBCount > 0 Then
                    Dim dt As DataTable
                    Dim dt1 As DateTime = Now
                    Dim dt2 As DateTime = Now
                    Dim str As String
                    Dim str_ini As String
                    dt = .letDataTable
                    ' item2 is the start date of the trial period and item3 the last login date,
                    ' which fblnUpdate_LoginDate writes.
                    str = clsCom._Value(dt.Rows(0)("item2"))
                    str_ini = clsCom._Value(dt.Rows(0)("item3"))

                    '0.初回起動日が本日の日付より未来でないことがを保証する
                    If clsCom._IsDate(str, True) = True Then
                        ' If a stored value is not a date, dt1 or dt2 stays at its initial Now, so
                        ' its difference below is zero or slightly positive and passes.
                        dt1 = clsCom._GetDate(str)
                    End If
                    '1.前回ログイン日が本日の日付より未来でないことが直近の保存と照らし合わせても矛盾のないぎりぎりの過去であることを保証する
                    If clsCom._IsDate(str_ini, True) = True Then
                        dt2 = clsCom._GetDate(str_ini)
                    End If

                    '0.
                    Dim lngSecOver = DateDiff(DateInterval.Second, dt1, Now)
                    '----値がマイナスならその時点でアウト
                    If lngSecOver < 0 Then
                        ' A stored start date later than the current time ends the check with
                        ' False.
                        Return False
                    End If
                    '1.
                    Dim lngSecOver_ini = DateDiff(DateInterval.Second, dt2, Now)
                    '----値がマイナスならその時点でアウト
                    If lngSecOver_ini < 0 Then
                        Return False
                    End If

                    ' Example: a start date 31 days ago puts the 30-day limit one day back, giving
                    ' 1 and False; a start date 10 days ago gives -20 and the trial continues.
                    Dim lngOver = DateDiff(DateInterval.Day, dt1.AddDays(m_dblExpiredDays), Now)
                    '----値がマイナスであれば期間OK
                    If lngOver >= 0 Then
                        Return False
                    Else
                        blnE = True
                    End If
                End If
            Else
                ' On a read failure the error is shown but blnE stays True, so startup continues.
                clsCom._MsgCri("access error", .letErrorMessage)
            End If
        End With

        Return blnE
    End Function

    ''' <summary>
    ''' 認証を促す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnRegist_Certification() As Boolean
        ' Free mode skips the dialog; otherwise frmVersion is shown modally, and only its
        ' letCancel flag decides the result.
        Dim blnError As Boolean = True
        Dim frm As frmVersion

        If m_blnApplicationFree = True Then
            Return True
        End If

        '認証フォームを表示するパターン
        '-----------------------------------------------------------------
        frm = New frmVersion
        frm.letApplicationFree = m_blnApplicationFree
        frm.letShowRegist = True
        frm.ShowDialog()

        If frm.letCancel = True Then
            blnError = False
        End If

        Return blnError
    End Function

    ''' <summary>
    ''' 証明書完了確認
    ''' </summary>
    ''' <param name="blnAlreadyChecked"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnCheck_Certification(ByVal blnAlreadyChecked As Boolean) As Boolean
        ' Delegates to clsCom._CheckLicense(True) unless free mode is on or an earlier pass
        ' already succeeded.
        Dim blnError As Boolean = True

        If m_blnApplicationFree = True Then
            Return True
        End If
        If blnAlreadyChecked = True Then
            Return True
        End If

        'ライセンスキーを確認する
        '------------------------------------------------------------------------------
        If clsCom._CheckLicense(True) = False Then
            '終了
            blnError = False
        End If

        Return blnError
    End Function

    ''' <summary>
    ''' 環境が変わっているかどうか
    ''' </summary>
    ''' <param name="blnAlreadyChecked"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnCheck_PCName(ByVal blnAlreadyChecked As Boolean) As Boolean

        If m_blnApplicationFree = True Then
            Return True
        End If
        If blnAlreadyChecked = True Then
            Return True
        End If

        'コンピューター名を確認する
        '------------------------------------------------------------------------------
        Dim strCURRENT_PCNAME As String
        ' Compares Environment.MachineName with item6 of the first t_application row; an empty
        ' stored name, no row or a failed read all leave this empty and return False.
        Dim strPCNAME As String = ""

        strCURRENT_PCNAME = Environment.MachineName

        Dim objAcc = New clsAcc
        Dim dt As DataTable
        With objAcc
            Dim blnError As Boolean

            .letSQLTable = "t_application"
            blnError = ._SelectSQL(True)

            If blnError = True Then
                If .letDBCount > 0 Then
                    dt = .letDataTable
                    strPCNAME = clsCom._Value(dt.Rows(0)("item6"))
                End If
            End If
        End With

        If strPCNAME = "" Or strCURRENT_PCNAME <> strPCNAME Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 起動日時の更新
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fblnUpdate_LoginDate() As Boolean
        ' Writes Now into item3 of the first t_application row, which fblnCheck_ExpiredDate later
        ' requires not to lie in the future; with no row or a failed select it still returns True.
        Dim objAcc = New clsAcc
        Dim dt As DataTable

        With objAcc
            Dim blnError As Boolean

            .letSQLTable = "t_application"
            blnError = ._SelectSQL(True)

            If blnError = True Then
                If .letDBCount > 0 Then
                    dt = .letDataTable

                    '起動日時の更新
                    dt.Rows(0)("item3") = Now

                    .letDataTable = dt
                    blnError = ._UpdateSQL(True)
                    If blnError = False Then
                        clsCom._MsgCri("access error", .letErrorMessage)
                        ' Exit Function here returns False, which makes fblnStartup_Sequence
                        ' return False as well.
                        Exit Function
                    End If
                End If
            End If
        End With

        Return True
    End Function


End Class
