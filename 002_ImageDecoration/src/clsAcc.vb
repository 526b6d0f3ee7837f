' Gives the application's tables their SQLite access: it creates a new database file with its
' schema and a first t_application row, opens and closes connections, and runs selects, inserts,
' updates, deletes and VACUUM. Each call is driven by the let* properties set just before it. The
' public select, write and VACUUM methods all pass through fblnExecute_SQL, which checks the
' settings, opens m_sqlDBConn when blnAutoDBControl is True, runs a worker and closes the
' connection again. Text values are masked on the way in and unmasked on the way out, except in
' the per-table key columns listed by fcolGet_Table_Skip_Column. Several writes in one transaction
' need this order: _StartSQL, _BeginTransaction, the *Transaction writes with blnAutoDBControl
' False, _CommitTransaction, then _EndSQL.
Option Explicit On

Imports System.IO
Imports System.Data.SQLite

''' <summary>
''' Each instance keeps one connection, one optional shared transaction and the DataSet of its last
''' call, and each call overwrites letDataTable, letDBCount and letErrorMessage, so read results
''' before making the next call on the same instance.
''' </summary>
Public Class clsAcc
    '---------------------------------------------------------------------------
    '   定数定義
    '---------------------------------------------------------------------------
    Private Enum c_enmSQLFUNCTION
        SELECT_SQL = 0
        SELECT_SQL2 = 1
        UPDATE_SQL = 2
        INSERT_SQL = 3
        DELETE_SQL = 4
        VACUUM_SQL = 5
    End Enum

    ''' <summary>
    ''' MASKON encodes a copy of letDataTable before a write; MASKOFF decodes a copy of
    ''' m_datDataSet.Tables(0) after a select.
    ''' </summary>
    Private Enum c_enmMASKTYPE
        MASKON = 0
        MASKOFF = 1
    End Enum

    ''' <summary>
    ''' Name of the AUTOINCREMENT key column of t_draw; it is the only entry of c_strAUTONUMBERITEMS
    ''' and index 0 of the t_draw skip list.
    ''' </summary>
    Const c_strSeqNo As String = "seq_no"
    '---------------------------------------------------------------------------
    '   クラス変数宣言
    '---------------------------------------------------------------------------
    Private m_datDataSet As DataSet = New DataSet
    '---------------------------------------------------------------------------
    '   外部変数宣言
    '---------------------------------------------------------------------------
    Private m_sqlDBConn As System.Data.SQLite.SQLiteConnection = Nothing

    ''' <summary>
    ''' Columns matched here are never put in an insert's column list or an update's set list, so
    ''' SQLite assigns their values.
    ''' </summary>
    Private c_strAUTONUMBERITEMS() As String = {c_strSeqNo}
    '---------------------------------------------------------------------------
    '   公開プロパティー定義
    '---------------------------------------------------------------------------
    Public Shared Function _MakeDB(ByVal strDBFile As String) As Boolean
        Dim bsb_Result As Boolean = True

        '-----------------------------------------------------------------------
        'Execute.
        '-----------------------------------------------------------------------
        If strDBFile = "" Then Return False
        If File.Exists(strDBFile) Then Return False
        'ファイルが存在していない。

        Dim sqlDBConn As System.Data.SQLite.SQLiteConnection = Nothing
        Dim sqlDBCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

        Dim strConst As String

        strConst = "Version=3;"
        strConst += "Data Source=" & strDBFile & ";"
        ' New=True lets the provider create the file; _OpenDB uses New=False, so it opens only
        ' existing files.
        strConst += "New=True;"
        strConst += "Compress=True;"

        Try
            '-------------------------------------------------------------------
            If True Then
                sqlDBConn = New System.Data.SQLite.SQLiteConnection(strConst)
                sqlDBConn.Open()

                ' One command object is reused for every CREATE TABLE, and fstrGet_SQLCreateTable
                ' turns each table name into its statement.
                sqlDBCmd = sqlDBConn.CreateCommand
                '---------------------------------------------------------------
                For i As Integer = 0 To clsTables.gDATABASE_TABLES.Length - 1
                    sqlDBCmd.CommandText = fstrGet_SQLCreateTable(clsTables.gDATABASE_TABLES(i))
                    sqlDBCmd.ExecuteNonQuery()
                Next
            End If

            If True Then
                '---------------------------------------------------------------
                'Insert t_application
                '---------------------------------------------------------------
                Dim strValidKey As String = CStr(clsCom._Random(100000, 999999))
                ' The valid key comes from clsCom._Random(100000, 999999) and goes into item8 and
                ' clsMySettings. The mask key has the shape of four digits, the letter b, then
                ' five digits.
                Dim strKey As String = CStr(clsCom._Random(1000, 9999)) & "b" & _
                    CStr(clsCom._Random(10000, 99999))
                ' The mask key must be set before the insert below, because the masked text
                ' columns of the first row are encoded with it.
                clsCom._SetMaskKey(strKey)

                Dim datDataTable As DataTable = Nothing

                ' objAcc takes its database path from its constructor (clsCom._GetDBFile), not
                ' from strDBFile, so this step reaches the new file only when both paths are the
                ' same.
                Dim objAcc As clsAcc = New clsAcc
                With objAcc
                Dim blnRet As Boolean

                    ' letClearDataRow True returns t_application's columns with no rows, which
                    ' serves as the template for the new row.
                    .letClearDataRow = True
                    .letSQLCommand = ""
                    .letSQLSort = ""
                    .letSQLTable = "t_application"
                    .letSQLWhere = ""
                    blnRet = ._SelectSQL()

                    If blnRet Then
                        datDataTable = .letDataTable

                        datDataTable.Rows.Clear()
                        ' Rows.Add with no arguments appends a row of DBNull values. item4 to
                        ' item7 stay DBNull, so fstrMake_SQL leaves them out of the insert.
                        datDataTable.Rows.Add()
                        With datDataTable.Rows(datDataTable.Rows.Count - 1)
                            ' code1 and item1 are in the t_application skip list and are stored as
                            ' they are; item2, item3 and the valid key in item8 are masked.
                            .Item("code1") = clsCom._GetUniqueNo("t_application")
                            .Item("item8") = strValidKey
                            .Item("item1") = 1
                            .Item("item2") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                            .Item("item3") = Now.ToString("yyyy/MM/dd HH:mm:ss")

                        End With

                        ' A second instance does the insert, with letDataTable set to the filled
                        ' template and letClearDataRow False.
                        Dim objAcc2 As clsAcc = New clsAcc
                        With objAcc2
                            .letClearDataRow = False
                            .letSQLCommand = ""
                            .letSQLSort = ""
                            .letSQLTable = "t_application"
                            .letSQLWhere = ""
                            .letDataTable = datDataTable
                            If Not ._InsertSQL() Then
                                bsb_Result = False
                            End If
                        End With

                        ' The valid key is stored even when the insert reported failure; only
                        ' bsb_Result records that.
                        clsMySettings.letDBValidKey = strValidKey

                    Else
                        bsb_Result = False
                    End If

                End With

            End If

            ' Returning inside Try still runs Finally, so the command and connection are disposed
            ' on success as well.
            Return bsb_Result

        Catch ex As Exception
            clsCom._MsgCri(ex.Message, "")
            bsb_Result = False
        Finally
            ' sqlDBCmd is never Nothing here: it starts as a new command and is only replaced by
            ' CreateCommand. sqlDBConn stays Nothing when its constructor throws, hence its check.
            sqlDBCmd.Dispose()
            If Not IsNothing(sqlDBConn) Then sqlDBConn.Dispose()
            sqlDBConn = Nothing
            sqlDBCmd = Nothing
        End Try

        Return bsb_Result

    End Function
    ''' <summary>
    ''' Opens a new connection to an existing file and hands it back through the ByRef parameter. On
    ''' failure the parameter is Nothing, letErrorMessage holds the reason and the result is False.
    ''' The parameter is cleared first, so a connection passed in is replaced, not reused, and it is
    ''' not closed here.
    ''' </summary>
    Public Function _OpenDB(ByRef sqlDBConn As System.Data.SQLite.SQLiteConnection, _
     ByVal strDBFile As String) As Boolean

        Dim bsb_Result As Boolean = True

        '-----------------------------------------------------------------------
        'Execute.
        '-----------------------------------------------------------------------
        sqlDBConn = Nothing
        letErrorMessage = ""

        ' An empty path fails before any connection object is built.
        If strDBFile = "" Then
            letErrorMessage = "データベースファイルが未設定です。"
            Return False
        End If

        If IsNothing(sqlDBConn) Then
            Dim strConst As String

            strConst = "Version=3;"
            strConst += "Data Source=" & strDBFile & ";"
            strConst += "New=False;"
            strConst += "Compress=True;"
            ' 共有トランザクション中の select の自前トランザクションは SAVEPOINT になる
            strConst += "Flags=AllowNestedTransactions;"

            Try
                sqlDBConn = New System.Data.SQLite.SQLiteConnection(strConst)
                sqlDBConn.Open()
            Catch ex As Exception
                letErrorMessage = ex.Message
                sqlDBConn = Nothing
                bsb_Result = False
            End Try

        ElseIf sqlDBConn.State <> System.Data.ConnectionState.Open Then
            letErrorMessage = "DBコネクションは発生していますが、状態がオープンではありません。"
            sqlDBConn = Nothing
            bsb_Result = False
        End If

        Return bsb_Result
    End Function
    ''' <summary>
    ''' Closes the connection unless it is already closed; the object is not disposed and stays in
    ''' the caller's variable. An exception's text is kept in letErrorMessage.
    ''' </summary>
    Public Function _CloseDB(ByVal sqlDBConn As System.Data.SQLite.SQLiteConnection) As Boolean

        Dim bsb_Result As Boolean = True

        '-----------------------------------------------------------------------
        'Execute.
        '-----------------------------------------------------------------------
        letErrorMessage = ""

        Try
            ' A Nothing connection returns False without a message.
            If IsNothing(sqlDBConn) Then Return False

            If sqlDBConn.State <> System.Data.ConnectionState.Closed Then
                sqlDBConn.Close()
            End If

        Catch ex As Exception
            letErrorMessage = ex.Message
            bsb_Result = False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Maps a table name to its CREATE TABLE statement; unknown names give an empty string. Column
    ''' 0 of each table is its primary key, the only column fstrMake_SQL uses in update and delete
    ''' conditions.
    ''' </summary>
    Private Shared Function fstrGet_SQLCreateTable(ByVal strTable As String) As String

        Dim strResult As String = ""

        Select Case strTable
            Case "t_application"
                '---------------------------------------------------------------
                'Application
                '---------------------------------------------------------------
                strResult = "create table t_application(code1 TEXT PRIMARY KEY, " & _
                   "item1 INTEGER, item2 TEXT, item3 TEXT, item4 TEXT, item5 TEXT, " & _
                   "item6 TEXT, item7 TEXT, item8 TEXT);"

                'item8:Validkey

            Case "t_option"
                '---------------------------------------------------------------
                'Option
                '---------------------------------------------------------------
                strResult = "create table t_option(code1 TEXT PRIMARY KEY, " & _
                    "item1 TEXT);"

            Case "t_record"
                '---------------------------------------------------------------
                'Record
                '---------------------------------------------------------------
                strResult = "create table t_record(code1 TEXT PRIMARY KEY, " & _
                    "code2 TEXT, item1 INTEGER, item2 TEXT, item3 TEXT, " & _
                    "item4 TEXT, item5 TEXT, item6 TEXT, " & _
                    "item7 TEXT, item8 TEXT);"

            ' This table's key columns are named code01 and code02, and its skip list in
            ' fcolGet_Table_Skip_Column uses these names at indexes 0 and 1.
            Case "t_drawinfo"
                '---------------------------------------------------------------
                'DrawInfo
                '---------------------------------------------------------------
                strResult = "create table t_drawinfo(code01 TEXT PRIMARY KEY, " & _
                    "code02 TEXT, item1 INTEGER, item2 TEXT, item3 TEXT, " & _
                    "item4 TEXT, item5 TEXT, item6 TEXT, " & _
                    "item7 TEXT);"


            ' seq_no is column 0 here, so the indexes in the t_draw skip list count from it:
            ' code01 is 1 and item1 is 8.
            Case "t_draw"
                '---------------------------------------------------------------
                'Draw
                '---------------------------------------------------------------
                strResult = "create table t_draw(" & _
                    c_strSeqNo & " INTEGER PRIMARY KEY AUTOINCREMENT, " & _
                    "code01 TEXT, code02 TEXT, code03 TEXT, " & _
                    "code04 TEXT, code05 TEXT, code06 TEXT, code07 TEXT, " & _
                    "item1 INTEGER, item2 TEXT, item3 TEXT, item4 TEXT, item5 TEXT, " & _
                    "item6 TEXT, item7 TEXT, item8 TEXT, item9 TEXT, item10 TEXT, " & _
                    "item11 TEXT, item12 TEXT, item13 TEXT, item14 TEXT, item15 TEXT, " & _
                    "item16 TEXT, item17 TEXT, item18 TEXT, item19 TEXT, item20 TEXT, " & _
                    "item21 TEXT, item22 TEXT, item23 TEXT, item24 TEXT, item25 TEXT, " & _
                    "item26 TEXT, item27 TEXT, item28 TEXT, item29 TEXT, item30 TEXT, " & _
                    "item31 TEXT, item32 TEXT, item33 TEXT, item34 TEXT, item35 TEXT, " & _
                    "item36 TEXT, item37 TEXT, item38 TEXT, item39 TEXT, item40 TEXT );"

            Case Else
                strResult = ""
        End Select

        Return strResult
    End Function
    ''' <summary>
    ''' letSQLTable, letSQLWhere, letSQLSort and letSQLCommand describe the next query. letDataTable
    ''' carries rows in for writes and out for selects. letDBCount is set by selects, and
    ''' letCritical makes failures show a clsCom._MsgCri message.
    ''' </summary>
    Public Property letAccessDBFile() As String
    Public Property letClearDataRow() As Boolean
    Public Property letCritical() As Boolean
    Public Property letDataTable() As DataTable
    Public Property letDBCount() As Integer
    Public Property letSQLTable() As String
    Public Property letSQLWhere() As String
    Public Property letSQLSort() As String
    Public Property letSQLCommand() As String
    Public Property letErrorMessage() As String
    '---------------------------------------------------------------------------
    '   初期処理
    '---------------------------------------------------------------------------
    Public Sub New()

        ' Each new instance starts on the path that clsCom._GetDBFile returns for
        ' Application.StartupPath; set letAccessDBFile to use another file.
        Me.letAccessDBFile = _
         clsCom._GetDBFile(True, Application.StartupPath)

        Me.letClearDataRow = False
        Me.letCritical = False
        Me.letDataTable = Nothing
        ' -1 marks that nothing has run yet; fblnExecute_SQL sets 0 at the start of every call and
        ' sInitialize also sets 0.
        Me.letDBCount = -1
        Me.letSQLTable = ""
        Me.letSQLWhere = ""
        Me.letSQLSort = ""
        Me.letSQLCommand = ""
        Me.letErrorMessage = ""

    End Sub
    '---------------------------------------------------------------------------
    '   初期処理
    '---------------------------------------------------------------------------
    Public Sub _Reset()
        '-----------------------------------------------------------------------
        Call Me.sInitialize()
        '-----------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Opens m_sqlDBConn for a series of calls made with blnAutoDBControl False, such as a shared
    ''' transaction; pair it with _EndSQL.
    ''' </summary>
    Public Function _StartSQL() As Boolean

        ' An empty path returns False with no message, even when letCritical is set.
        If Me.letAccessDBFile = "" Then Return False

        Dim blnRes As Boolean = Me._OpenDB(m_sqlDBConn, Me.letAccessDBFile)

        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If

        Return blnRes
    End Function
    ''' <summary>
    ''' Closes the connection opened by _StartSQL; writes inside a shared transaction should be
    ''' committed or rolled back first.
    ''' </summary>
    Public Function _EndSQL() As Boolean

        Dim blnRes As Boolean = Me._CloseDB(m_sqlDBConn)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes
    End Function

    ''' <summary>
    ''' Shared transaction begun by _BeginTransaction and ended by _CommitTransaction. The
    ''' *Transaction write methods attach their commands to it and do not commit.
    ''' </summary>
    Private m_objSQLTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
    ''' <summary>
    ''' Needs m_sqlDBConn open, normally through _StartSQL. If the connection is Nothing or closed,
    ''' BeginTransaction throws, the field stays Nothing and the result is False.
    ''' </summary>
    Public Function _BeginTransaction() As Boolean
        Dim bsb_Result As Boolean = True

        Try
            m_objSQLTransaction = m_sqlDBConn.BeginTransaction

        Catch ex As Exception
            m_objSQLTransaction = Nothing
            bsb_Result = False
            If bsb_Result = False And Me.letCritical Then
                clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
            End If
        End Try

        Return bsb_Result
    End Function
    ''' <summary>
    ''' Writes letDataTable inside the shared transaction without committing. The connection must be
    ''' the one the transaction began on, so pass blnAutoDBControl False. With True, _OpenDB would
    ''' first put a new connection into m_sqlDBConn.
    ''' </summary>
    Public Function _InsertSQLTransaction(Optional blnAutoDBControl As Boolean = True) As Boolean

        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.INSERT_SQL, _
            blnAutoDBControl, True)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes

    End Function
    ''' <summary>
    ''' Same contract as _InsertSQLTransaction, with one UPDATE per row keyed on column 0.
    ''' </summary>
    Public Function _UpdateSQLTransaction(Optional blnAutoDBControl As Boolean = True) As Boolean

        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.UPDATE_SQL, _
            blnAutoDBControl, True)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes

    End Function
    ''' <summary>
    ''' Same contract as _InsertSQLTransaction, with one DELETE per row matched on column 0.
    ''' </summary>
    Public Function _DeleteSQLTransaction(Optional blnAutoDBControl As Boolean = True) As Boolean

        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.DELETE_SQL, _
            blnAutoDBControl, True)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes

    End Function
    ''' <summary>
    ''' Commits the shared transaction, or rolls it back when blnRollBack is True. In every case it
    ''' disposes the transaction and clears m_objSQLTransaction, so the next _BeginTransaction
    ''' starts fresh. The connection stays open until _EndSQL.
    ''' </summary>
    Public Function _CommitTransaction(Optional ByVal blnRollBack As Boolean = False) As Boolean

        Dim bsb_Result As Boolean = True

        Try
            ' A shared write that failed has already rolled the transaction back (its Connection
            ' is then Nothing), and it is not rolled back again.
            If blnRollBack Then
                If Not IsNothing(m_objSQLTransaction.Connection) Then m_objSQLTransaction.Rollback()
            Else
                m_objSQLTransaction.Commit()
            End If

        Catch ex As Exception
            ' A failed commit is rolled back only while the transaction is still attached to a
            ' connection.
            If Not IsNothing(m_objSQLTransaction.Connection) Then m_objSQLTransaction.Rollback()
            bsb_Result = False

        Finally
            m_objSQLTransaction.Dispose()
            m_objSQLTransaction = Nothing

            If bsb_Result = False And Me.letCritical Then
                clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
            End If

        End Try

        Return bsb_Result
    End Function
    ''' <summary>
    ''' VACUUM opens and closes its own connection and runs outside any transaction, since SQLite
    ''' does not allow VACUUM inside one.
    ''' </summary>
    Public Function _VACUUM() As Boolean
        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.VACUUM_SQL, _
           True, False)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes

    End Function
    '!!---------------------------------------------------------------------!!
    '   単一レコード更新 メソッド
    '!!---------------------------------------------------------------------!!
    Public Function _SelectSQL(Optional blnAutoDBControl As Boolean = True) As Boolean
        ' Fills letDataTable with the unmasked rows of letSQLTable that match letSQLWhere, ordered
        ' by letSQLSort. letSQLWhere must not be Nothing; an empty string matches every row.
        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.SELECT_SQL, _
            blnAutoDBControl, False)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes
    End Function
    Public Function _SelectSQL2(Optional blnAutoDBControl As Boolean = True) As Boolean
        ' Runs letSQLCommand as a full statement and returns its rows still masked. letSQLWhere
        ' and letSQLSort are then applied in memory to those masked values.
        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.SELECT_SQL2, _
            blnAutoDBControl, False)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes
    End Function
    Public Function _InsertSQL(Optional blnAutoDBControl As Boolean = True) As Boolean
        ' Writes each row of letDataTable to letSQLTable in a private transaction that is
        ' committed only when every row succeeds.
        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.INSERT_SQL, _
            blnAutoDBControl, False)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes
    End Function
    Public Function _UpdateSQL(Optional blnAutoDBControl As Boolean = True) As Boolean

        ' Updates each row of letDataTable, matching it on its column 0 value; columns holding
        ' DBNull are left unchanged in the database.
        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.UPDATE_SQL, _
            blnAutoDBControl, False)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes

    End Function
    Public Function _DeleteSQL(Optional blnAutoDBControl As Boolean = True) As Boolean

        ' Deletes, for each row of letDataTable, the database rows whose column 0 equals that
        ' row's value.
        Dim blnRes As Boolean = Me.fblnExecute_SQL(c_enmSQLFUNCTION.DELETE_SQL, _
            blnAutoDBControl, False)
        If blnRes = False And Me.letCritical Then
            clsCom._MsgCri("データベースアクセスエラー", Me.letErrorMessage)
        End If
        Return blnRes

    End Function
    '---------------------------------------------------------------------------
    '   オプションアクセス用
    '---------------------------------------------------------------------------
    Public Function _GetOption(ByVal strKeyCode As String) As String
        ' Reads through a new instance, so this instance's settings and letDataTable are left as
        ' they were. Returns an empty string when the key is missing or the select fails.
        Return Me.fstrGet_OptionValue(strKeyCode)
    End Function
    Public Function _SetOption(ByVal strKeyCode As String, ByVal strValue As String) As Boolean
        ' Unlike _GetOption, this runs on the current instance and overwrites its settings and
        ' letDataTable.
        Return Me.fblnSet_OptionValue(strKeyCode, strValue)
    End Function

    '---------------------------------------------------------------------------
    '   クラス内サブ定義
    '---------------------------------------------------------------------------
    Private Sub sInitialize()
        '-----------------------------------------------------------------------
        'Execute.
        '-----------------------------------------------------------------------
        Me.letSQLTable = Nothing
        ' With letSQLWhere or letSQLTable at Nothing, the next select or write fails the parameter
        ' check in fblnExecute_SQL until they are set again. letSQLSort, letSQLCommand and
        ' letAccessDBFile are kept.
        Me.letSQLWhere = Nothing
        m_datDataSet = Nothing
        Me.letDataTable = Nothing

        Me.letClearDataRow = False

        ' The constructor uses -1 instead.
        Me.letDBCount = 0
    End Sub
    ''' <summary>
    ''' Shared path for all operations: reset the results, check the parameters, open the connection
    ''' when blnAutoDBControl is True, run the worker, then close. blnTransClearly tells the write
    ''' workers to use m_objSQLTransaction instead of a private transaction.
    ''' sSetup_DataSet_FromDataTable also calls this method recursively with blnAutoDBControl False,
    ''' which reuses the open connection.
    ''' </summary>
    Private Function fblnExecute_SQL(ByVal enmFunction As c_enmSQLFUNCTION, _
        ByVal blnAutoDBControl As Boolean, _
        Optional ByVal blnTransClearly As Boolean = False) As Boolean

        Dim bsb_Result As Boolean = True

        '-----------------------------------------------------------------------
        'Execute.
        '-----------------------------------------------------------------------
        Me.letDBCount = 0
        ' Results are reset before validation, so even a rejected call leaves letDBCount at 0 and
        ' an empty or new letErrorMessage.
        Me.letErrorMessage = ""

        '################すいません、これは挟まなければなりません　
        m_datDataSet = Nothing
        ' A new DataSet each time makes Tables(0) hold only this call's rows and schema;
        ' sSetup_DataSet_FromDataTable relies on this after setting the field to Nothing.
        m_datDataSet = New DataSet

        '-----------------------------------------------------------------------
        '   パラメータの存在をチェック
        '-----------------------------------------------------------------------
        Select Case enmFunction
            ' Selects test only letSQLWhere; letSQLTable may be empty for SELECT_SQL2, where the
            ' statement comes entirely from letSQLCommand.
            Case c_enmSQLFUNCTION.SELECT_SQL, c_enmSQLFUNCTION.SELECT_SQL2
                If IsNothing(Me.letSQLWhere) Then
                    Call Me.sInitialize()
                    Me.letErrorMessage = "Lack Of Parameter. (SQLCommand)"
                    Return False
                End If
            Case c_enmSQLFUNCTION.VACUUM_SQL
                '---------------------------------------------------------------
            Case Else
                ' Writes need the target table, used in the statement and for the skip list, and
                ' the rows in letDataTable; a failed check also runs sInitialize.
                If IsNothing(Me.letSQLTable) Then
                    Call Me.sInitialize()
                    Me.letErrorMessage = "Lack Of Parameter. (TableName)"
                    Return False
                End If

                If IsNothing(Me.letDataTable) Then
                    Call Me.sInitialize()
                    Me.letErrorMessage = "Lack Of Parameter. (DataSet, DataTable)"
                    Return False
                End If

        End Select

        ' With False, the caller must already have m_sqlDBConn open; the workers then fail with a
        ' message instead of opening it.
        If blnAutoDBControl = True Then
            ' An empty path returns False before any connection is touched, with letErrorMessage
            ' left empty.
            If Me.letAccessDBFile = "" Then
                Return False
            End If

            If Me._OpenDB(m_sqlDBConn, Me.letAccessDBFile) = False Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        Select Case enmFunction
            Case c_enmSQLFUNCTION.SELECT_SQL

                Dim datRows() As DataRow
                Dim datDataTable As DataTable
                Dim datDataRow As DataRow

                ' The SQL is "select * from" & letSQLTable & letSQLCommand, so letSQLCommand
                ' carries any tail. For example " where code2 = 'x'" gives select * from t_record
                ' where code2 = 'x'. Such SQL-side conditions see stored text, which is masked
                ' except in skip-list columns.
                If Me.fblnSelect_SQL Then

                    If Me.letSQLTable <> "" Then
                        ' The table is renamed to letSQLTable, so callers see it under the real
                        ' table name and not the adapter's default.
                        m_datDataSet.Tables(0).TableName = Me.letSQLTable
                    End If

                    ' Decoding happens before the in-memory filter, so letSQLWhere and letSQLSort
                    ' compare plain text. fstrGet_OptionValue depends on this, filtering on
                    ' t_option's code1, a column stored masked.
                    datDataTable = fdatChange_DataSet_Mask(c_enmMASKTYPE.MASKOFF)

                    datRows = datDataTable.Select(Me.letSQLWhere, Me.letSQLSort)

                    ' Copy then Rows.Clear keeps the decoded schema, and ImportRow adds only the
                    ' matched rows in the order Select returned them.
                    Me.letDataTable = datDataTable.Copy

                    Me.letDataTable.Rows.Clear()

                    For Each datDataRow In datRows
                        Me.letDataTable.ImportRow(datDataRow)
                    Next

                    ' letClearDataRow True drops the matches and leaves an empty table with the
                    ' columns, used as a template for new rows; letDBCount is then 0.
                    If Me.letClearDataRow = True Then
                        Me.letDataTable.Rows.Clear()
                    End If
                    Me.letDBCount = Me.letDataTable.Rows.Count

                Else
                    bsb_Result = False
                End If

            Case c_enmSQLFUNCTION.SELECT_SQL2

                Dim datRows() As DataRow

                Dim datDataTable As DataTable
                Dim datDataRow As DataRow

                If Me.fblnSelect_SQL2 Then

                    If Me.letSQLTable <> "" Then
                        m_datDataSet.Tables(0).TableName = Me.letSQLTable
                    End If

                    ' There is no MASKOFF step here, so returned text stays masked.
                    datDataTable = m_datDataSet.Tables(0).Copy

                    datRows = datDataTable.Select(Me.letSQLWhere, Me.letSQLSort)

                    Me.letDataTable = datDataTable.Copy

                    Me.letDataTable.Rows.Clear()

                    For Each datDataRow In datRows
                        Me.letDataTable.ImportRow(datDataRow)
                    Next

                    If Me.letClearDataRow = True Then
                        Me.letDataTable.Rows.Clear()
                    End If
                    Me.letDBCount = Me.letDataTable.Rows.Count

                Else
                    bsb_Result = False

                End If
            Case c_enmSQLFUNCTION.INSERT_SQL

                Dim datDataTable As DataTable

                ' The rows are masked on a copy, so the DataTable object the caller handed in
                ' keeps its plain values.
                datDataTable = fdatChange_DataSet_Mask(c_enmMASKTYPE.MASKON)

                ' This must run before the rename below, because its inner select replaces
                ' m_datDataSet and letDataTable.
                Call sSetup_DataSet_FromDataTable(datDataTable)

                If Me.letSQLTable <> "" Then
                    m_datDataSet.Tables(0).TableName = Me.letSQLTable
                End If

                If Me.fblnInsert_SQL(blnTransClearly) = False Then
                    bsb_Result = False
                End If

            Case c_enmSQLFUNCTION.UPDATE_SQL

                Dim datDataTable As DataTable

                datDataTable = fdatChange_DataSet_Mask(c_enmMASKTYPE.MASKON)

                Call sSetup_DataSet_FromDataTable(datDataTable)

                If Me.letSQLTable <> "" Then
                    m_datDataSet.Tables(0).TableName = Me.letSQLTable
                End If

                If Me.fblnUpdate_SQL(blnTransClearly) = False Then
                    bsb_Result = False
                End If

            Case c_enmSQLFUNCTION.DELETE_SQL

                Dim datDataTable As DataTable

                datDataTable = fdatChange_DataSet_Mask(c_enmMASKTYPE.MASKON)

                Call sSetup_DataSet_FromDataTable(datDataTable)

                If Me.letSQLTable <> "" Then
                    m_datDataSet.Tables(0).TableName = Me.letSQLTable
                End If

                If Me.fblnDelete_SQL(blnTransClearly) = False Then
                    bsb_Result = False
                End If
            Case c_enmSQLFUNCTION.VACUUM_SQL

                ' Uses whatever connection is in m_sqlDBConn; _VACUUM always passes True, so that
                ' is a connection opened just for this call.
                If Me.fblnVacuum() = False Then
                    bsb_Result = False
                End If

        End Select

        '-----------------------------------------------------------------------
        If blnAutoDBControl = True Then

            ' Closing also runs when the operation failed, so a connection opened in this call is
            ' not left open.
            If Me._CloseDB(m_sqlDBConn) = False Then
                bsb_Result = False
            End If
        End If

        Return bsb_Result

    End Function
    ''' <summary>
    ''' Issues vacuum on m_sqlDBConn with no transaction. The Using block disposes the command even
    ''' when it throws, and the exception text goes to letErrorMessage.
    ''' </summary>
    Private Function fblnVacuum() As Boolean

        Dim bsb_Result As Boolean = True

        Try
            Me.letErrorMessage = ""
            Using sqlCommand As SQLiteCommand = New SQLiteCommand()
                sqlCommand.Connection = m_sqlDBConn
                sqlCommand.CommandText = "vacuum;"
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Me.letErrorMessage = ex.Message
            bsb_Result = False
        End Try
        '-----------------------------------------------------------------------
        Return bsb_Result
    End Function
    ''' <summary>
    ''' Fills m_datDataSet through a data adapter inside a transaction that is only read under and
    ''' never committed. It is rolled back on error and disposed in Finally. Exceptions give False
    ''' without setting letErrorMessage.
    ''' </summary>
    Private Function fblnSelect_SQL() As Boolean

        Dim bsb_Result As Boolean = True

        Dim sqlDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter
        Dim sqlTransaction As SQLiteTransaction = Nothing
        Dim sqlCommand As SQLiteCommand = New SQLiteCommand

        sqlCommand.Connection = m_sqlDBConn

        '-----------------------------------------------------------------------
        If IsNothing(m_sqlDBConn) Then
            Me.letErrorMessage = "DBコネクション定義エラー"
            Return False
        End If

        If m_sqlDBConn.State <> ConnectionState.Open Then
            Me.letErrorMessage = "DBオープンエラー"
            Return False
        End If

        Try
            sqlTransaction = m_sqlDBConn.BeginTransaction

            ' letSQLCommand is appended right after the table name, so it needs its own leading
            ' space.
            sqlCommand.CommandText = "select * from " & _
             Me.letSQLTable & Me.letSQLCommand

            sqlCommand.Transaction = sqlTransaction

            sqlDataAdapter.SelectCommand = sqlCommand

            sqlDataAdapter.Fill(m_datDataSet)

        Catch ex As Exception
            If IsNothing(sqlTransaction) = False Then
                sqlTransaction.Rollback()
            End If
            bsb_Result = False

        Finally
            If IsNothing(sqlTransaction) = False Then
                sqlTransaction.Dispose()
                '--- Data ---
                sqlDataAdapter.Dispose()
                '--- Command ---
                sqlCommand.Dispose()
            End If

        End Try
        '-----------------------------------------------------------------------
        Return bsb_Result
    End Function
    ''' <summary>
    ''' Same as fblnSelect_SQL, except that letSQLCommand is the whole statement and letSQLTable is
    ''' not used in it.
    ''' </summary>
    Private Function fblnSelect_SQL2() As Boolean

        Dim bsb_Result As Boolean = True

        Dim sqlDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter
        Dim sqlTransaction As SQLiteTransaction = Nothing
        Dim sqlCommand As SQLiteCommand = New SQLiteCommand

        sqlCommand.Connection = m_sqlDBConn

        '-----------------------------------------------------------------------
        If IsNothing(m_sqlDBConn) Then
            Me.letErrorMessage = "DBコネクション定義エラー"
            Return False
        End If

        If m_sqlDBConn.State <> ConnectionState.Open Then
            Me.letErrorMessage = "DBオープンエラー"
            Return False
        End If

        Try
            sqlTransaction = m_sqlDBConn.BeginTransaction

            ' sSetup_DataSet_FromDataTable sets this to "select * from" plus the table to read the
            ' table's columns before a write.
            sqlCommand.CommandText = Me.letSQLCommand

            sqlCommand.Transaction = sqlTransaction

            sqlDataAdapter.SelectCommand = sqlCommand

            sqlDataAdapter.Fill(m_datDataSet)

        Catch ex As Exception
            If IsNothing(sqlTransaction) = False Then
                sqlTransaction.Rollback()
            End If
            bsb_Result = False

        Finally
            If IsNothing(sqlTransaction) = False Then
                sqlTransaction.Dispose()
                '--- Data ---
                sqlDataAdapter.Dispose()
                '--- Command ---
                sqlCommand.Dispose()
            End If

        End Try
        '-----------------------------------------------------------------------
        Return bsb_Result
    End Function
    ''' <summary>
    ''' Runs one INSERT per row of m_datDataSet.Tables(0), reusing one command whose text is
    ''' replaced each time. With blnTransClearly the command joins m_objSQLTransaction and nothing
    ''' is committed here; otherwise a private transaction makes the batch all-or-nothing.
    ''' </summary>
    Private Function fblnInsert_SQL(Optional ByVal blnTransClearly As Boolean = False) As Boolean

        Dim bsb_Result As Boolean = True

        Dim sqlTransaction As SQLiteTransaction = Nothing
        Dim sqlCommand As SQLiteCommand = New SQLiteCommand

        sqlCommand.Connection = m_sqlDBConn

        ' m_datDataSet is Nothing when sSetup_DataSet_FromDataTable caught an exception, which
        ' stops the write here.
        If IsNothing(m_datDataSet) Then
            Me.letErrorMessage = "データセット定義エラー"
            Return False
        End If

        If IsNothing(m_sqlDBConn) Then
            Me.letErrorMessage = "DBコネクション定義エラー"
            Return False
        End If

        If m_sqlDBConn.State <> ConnectionState.Open Then
            Me.letErrorMessage = "DBオープンエラー"
            Return False
        End If

        Try
            '-------------------------------------------------------------------
            If blnTransClearly Then
                ' The shared transaction must have been begun on m_sqlDBConn by _BeginTransaction.
                sqlCommand.Transaction = m_objSQLTransaction
            Else
                sqlTransaction = m_sqlDBConn.BeginTransaction
                sqlCommand.Transaction = sqlTransaction
            End If
            '-------------------------------------------------------------------

            For intRows As Integer = 0 To m_datDataSet.Tables(0).Rows.Count - 1
                '---------------------------------------------------------------
                sqlCommand.CommandText = Me.fstrMake_SQL(c_enmSQLFUNCTION.INSERT_SQL, _
                 m_datDataSet.Tables(0).Rows(intRows))
                ' fstrMake_SQL matches columns by index against Tables(0), so the row must come
                ' from that same table.
                sqlCommand.ExecuteNonQuery()
            Next

            If blnTransClearly Then
                'Do nothing.
            Else
                sqlTransaction.Commit()
            End If

        Catch ex As Exception
            If blnTransClearly Then
                ' Rolling back the shared transaction also undoes earlier writes made in it by
                ' other calls. It detaches the transaction from its connection, and
                ' _CommitTransaction checks for that.
                m_objSQLTransaction.Rollback()
            Else
                sqlTransaction.Rollback()
            End If
            bsb_Result = False

        Finally
            If blnTransClearly Then
                'Do nothing.
            Else
                If IsNothing(sqlTransaction) = False Then
                    sqlTransaction.Dispose()
                End If
            End If

            sqlCommand.Dispose()
        End Try

        Return bsb_Result
    End Function
    ''' <summary>
    ''' Same structure as fblnInsert_SQL. Each row becomes an UPDATE whose condition uses column 0,
    ''' the primary key in every table fstrGet_SQLCreateTable creates.
    ''' </summary>
    Private Function fblnUpdate_SQL(Optional ByVal blnTransClearly As Boolean = False) As Boolean

        Dim bsb_Result As Boolean = True

        Dim sqlTransaction As SQLiteTransaction = Nothing
        Dim sqlCommand As SQLiteCommand = New SQLiteCommand

        sqlCommand.Connection = m_sqlDBConn

        If IsNothing(m_datDataSet) Then
            Me.letErrorMessage = "データセット定義エラー"
            Return False
        End If

        If IsNothing(m_sqlDBConn) Then
            Me.letErrorMessage = "DBコネクション定義エラー"
            Return False
        End If

        If m_sqlDBConn.State <> ConnectionState.Open Then
            Me.letErrorMessage = "DBオープンエラー"
            Return False
        End If

        Try
            '-------------------------------------------------------------------
            If blnTransClearly Then
                sqlCommand.Transaction = m_objSQLTransaction
            Else
                sqlTransaction = m_sqlDBConn.BeginTransaction
                sqlCommand.Transaction = sqlTransaction
            End If
            '-------------------------------------------------------------------

            For intRows As Integer = 0 To m_datDataSet.Tables(0).Rows.Count - 1

                ' A row whose column 0 is DBNull gives an update with no where clause.
                sqlCommand.CommandText = Me.fstrMake_SQL(c_enmSQLFUNCTION.UPDATE_SQL, _
                 m_datDataSet.Tables(0).Rows(intRows))
                sqlCommand.ExecuteNonQuery()

            Next

            If blnTransClearly Then
                'Do nothing.
            Else
                sqlTransaction.Commit()
            End If

        Catch ex As Exception
            If blnTransClearly Then
                m_objSQLTransaction.Rollback()
            Else
                sqlTransaction.Rollback()
            End If
            bsb_Result = False

        Finally
            If blnTransClearly Then
                'Do nothing.
            Else
                If IsNothing(sqlTransaction) = False Then
                    sqlTransaction.Dispose()
                End If
            End If

            sqlCommand.Dispose()
        End Try

        Return bsb_Result
    End Function
    ''' <summary>
    ''' Same structure as fblnInsert_SQL. Each row becomes a DELETE matched on column 0, so only
    ''' each row's key value matters.
    ''' </summary>
    Private Function fblnDelete_SQL(Optional ByVal blnTransClearly As Boolean = False) As Boolean

        Dim bsb_Result As Boolean = True

        Dim sqlTransaction As SQLiteTransaction = Nothing
        Dim sqlCommand As SQLiteCommand = New SQLiteCommand

        sqlCommand.Connection = m_sqlDBConn

        If IsNothing(m_datDataSet) Then
            Me.letErrorMessage = "データセット定義エラー"
            Return False
        End If

        If IsNothing(m_sqlDBConn) Then
            Me.letErrorMessage = "DBコネクション定義エラー"
            Return False
        End If

        If m_sqlDBConn.State <> ConnectionState.Open Then
            Me.letErrorMessage = "DBオープンエラー"
            Return False
        End If

        Try
            '-------------------------------------------------------------------
            If blnTransClearly Then
                sqlCommand.Transaction = m_objSQLTransaction
            Else
                sqlTransaction = m_sqlDBConn.BeginTransaction
                sqlCommand.Transaction = sqlTransaction
            End If
            '-------------------------------------------------------------------
            For intRows As Integer = 0 To m_datDataSet.Tables(0).Rows.Count - 1

                ' A row whose column 0 is DBNull gives delete from the table with no condition.
                sqlCommand.CommandText = fstrMake_SQL(c_enmSQLFUNCTION.DELETE_SQL, _
                 m_datDataSet.Tables(0).Rows(intRows))
                sqlCommand.ExecuteNonQuery()

            Next

            If blnTransClearly Then
                'Do nothing.
            Else
                sqlTransaction.Commit()
            End If

        Catch ex As Exception
            If blnTransClearly Then
                m_objSQLTransaction.Rollback()
            Else
                sqlTransaction.Rollback()
            End If
            bsb_Result = False

        Finally
            If blnTransClearly Then
                'Do nothing.
            Else
                If IsNothing(sqlTransaction) = False Then
                    sqlTransaction.Dispose()
                End If
            End If
            sqlCommand.Dispose()
        End Try

        Return bsb_Result
    End Function
    ''' <summary>
    ''' Returns a masked or unmasked copy; the source table itself is not changed. Columns in
    ''' letSQLTable's skip list, DBNull values, numbers and empty strings are left as they are.
    ''' Every other value goes through CStr and clsEnDeCode with clsCom._GetMaskKey.
    ''' </summary>
    Private Function fdatChange_DataSet_Mask(ByVal intMaskType As Integer) As System.Data.DataTable

        Dim resDataTable As System.Data.DataTable = Nothing
        Dim colSkipColumnName As Collection = Me.fcolGet_Table_Skip_Column(Me.letSQLTable)

        Select Case intMaskType
            Case c_enmMASKTYPE.MASKON
                '---------------------------------------------------------------
                '   マスクをかける対応
                '---------------------------------------------------------------
                resDataTable = Me.letDataTable.Copy

                For intRow As Integer = 0 To resDataTable.Rows.Count - 1
                    For intCol As Integer = 0 To resDataTable.Columns.Count - 1
                        ' The skip collection is keyed by column index as a string, so
                        ' Contains("1") asks whether column 1 is skipped; for t_application that
                        ' holds for code1 and item1.
                        If colSkipColumnName.Contains(CStr(intCol)) = True Then
                            '-----------------------------------------------------------
                            Continue For
                        End If

                        If IsDBNull(resDataTable.Rows(intRow)(intCol)) = False Then

                            ' The test uses the value's runtime type name, not the column's
                            ' declared type; any type other than the four listed is treated as
                            ' text.
                            Select Case resDataTable.Rows(intRow)(intCol).GetType.Name.ToLower
                                Case "int64" 'INTEGER
                                    Continue For
                                Case "int32" 'INTEGER
                                    Continue For
                                Case "single"  'REAL
                                    Continue For
                                Case "double"  'REAL
                                    Continue For
                                Case Else  'TEXT
                                    ' An empty string is never encoded or decoded, so it is stored
                                    ' and read back as an empty string.
                                    If resDataTable.Rows(intRow)(intCol) <> "" Then
                                        resDataTable.Rows(intRow)(intCol) = clsEnDeCode._EncodeMask( _
                                         CStr(resDataTable.Rows(intRow)(intCol)), clsCom._GetMaskKey)
                                    Else
                                        'Do nothing
                                    End If
                            End Select
                        End If
                    Next
                Next

            Case c_enmMASKTYPE.MASKOFF
                '---------------------------------------------------------------
                '   マスク解除対応
                '---------------------------------------------------------------
                If IsNothing(m_datDataSet) Then Return Nothing

                ' Decodes the raw select result held in m_datDataSet; the method returns Nothing
                ' when m_datDataSet is Nothing.
                resDataTable = m_datDataSet.Tables(0).Copy

                For intRow As Integer = 0 To resDataTable.Rows.Count - 1
                    For intCol As Integer = 0 To resDataTable.Columns.Count - 1
                        If colSkipColumnName.Contains(CStr(intCol)) = True Then
                            '-----------------------------------------------------------
                            Continue For
                        End If

                        If IsDBNull(resDataTable.Rows(intRow)(intCol)) = False Then

                            Select Case resDataTable.Rows(intRow)(intCol).GetType.Name.ToLower
                                Case "int64" 'INTEGER
                                    Continue For
                                Case "int32" 'INTEGER
                                    Continue For
                                Case "single"  'REAL
                                    Continue For
                                Case "double"  'REAL
                                    Continue For
                                Case Else  'TEXT

                                    If resDataTable.Rows(intRow)(intCol) <> "" Then
                                        resDataTable.Rows(intRow)(intCol) = clsEnDeCode._DecodeMask( _
                                         CStr(resDataTable.Rows(intRow)(intCol)), clsCom._GetMaskKey)
                                    Else
                                        'Do nothing
                                    End If

                            End Select
                        End If
                    Next
                Next

        End Select

        Return resDataTable

    End Function
    ''' <summary>
    ''' Lists, per table, the column indexes stored without masking. Each item is the column name
    ''' and its key is the index as a string; only the keys are read. t_option and unlisted tables
    ''' get an empty collection, so every text column is masked. The indexes must follow the column
    ''' order of the CREATE TABLE statements.
    ''' </summary>
    Private Function fcolGet_Table_Skip_Column(ByVal strSQLTable As String) As Collection

        Dim colResult As Collection = New Collection

        Select Case strSQLTable
            Case "t_application"
                ' Adding code1 and item1 under keys "0" and "1" makes Contains("0") and
                ' Contains("1") true for this table.
                colResult.Add("code1", CStr(0))
                colResult.Add("item1", CStr(1))
            Case "t_option"
                colResult.Clear()
            Case "t_record"

                colResult.Add("code1", CStr(0))
                colResult.Add("code2", CStr(1))

                colResult.Add("item1", CStr(2))
                colResult.Add("item2", CStr(3))
                colResult.Add("item3", CStr(4))
            Case "t_drawinfo"

                colResult.Add("code01", CStr(0))
                colResult.Add("code02", CStr(1))

                colResult.Add("item1", CStr(2))
                colResult.Add("item2", CStr(3))
                colResult.Add("item3", CStr(4))

            Case "t_draw"
                colResult.Add(c_strSeqNo, CStr(0))
                colResult.Add("code01", CStr(1))

                ' Indexes 2 to 7 (code02 to code07) are masked; item1 to item3 sit at 8 to 10
                ' because seq_no and seven code columns come first.
                colResult.Add("item1", CStr(8))
                colResult.Add("item2", CStr(9))
                colResult.Add("item3", CStr(10))

            Case Else
                colResult.Clear()

        End Select

        Return colResult

    End Function
    ''' <summary>
    ''' The select here gives m_datDataSet.Tables(0) the column order and types read from the
    ''' database, which fstrMake_SQL walks. Its rows are then cleared and the caller's masked rows
    ''' are merged in. This select runs on the connection already open (the caller's in a shared
    ''' transaction: a second connection could not read past its lock). It also overwrites
    ''' letSQLCommand, letDataTable and letDBCount, so after a write they hold this select's result,
    ''' not the rows written.
    ''' </summary>
    Private Sub sSetup_DataSet_FromDataTable(ByVal datDataTable As DataTable)

        ' With Nothing, m_datDataSet keeps the fresh, empty DataSet made by fblnExecute_SQL.
        If IsNothing(datDataTable) Then Exit Sub

        Try
            'Clear dataset.
            m_datDataSet = Nothing

            ' The template select reads the whole table, so its rows are loaded only to be cleared
            ' below.
            Me.letSQLCommand = "select * from " & Me.letSQLTable

            ' blnAutoDBControl False keeps the current connection, and the inner call gives
            ' m_datDataSet a new DataSet after it was set to Nothing above.
            If Me.fblnExecute_SQL(c_enmSQLFUNCTION.SELECT_SQL2, False, False) Then
                m_datDataSet.Tables(0).Rows.Clear()
            End If

            ' If the inner select failed, there is no Tables(0); this access throws and the Catch
            ' sets m_datDataSet to Nothing.
            m_datDataSet.Tables(0).Rows.Clear()

            ' DataTable.Merge matches columns by name, so the caller's table may list its columns
            ' in any order, while Tables(0) keeps the database order that fstrMake_SQL walks.
            m_datDataSet.Tables(0).Merge(datDataTable)

        Catch ex As Exception
            m_datDataSet = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Turns a value into an SQL string literal, doubling embedded single quotes, so it's becomes
    ''' 'it''s'. Numbers are quoted too: 1 becomes '1'.
    ''' </summary>
    Private Shared Function fstrQuote_SQLValue(ByVal objValue As Object) As String
        Return "'" & CStr(objValue).Replace("'", "''") & "'"
    End Function
    ''' <summary>
    ''' Builds one statement for a row by walking m_datDataSet.Tables(0)'s columns by index.
    ''' strInsert collects an insert's column list or an update's set list; strUpdate collects an
    ''' insert's values or the where clause of an update or delete. A separator is added only once
    ''' the list holds text, giving code1,item1 or code1 = 'k',item1 = 'v'.
    ''' </summary>
    Private Function fstrMake_SQL(ByVal intSQLFunction As Integer, _
     ByVal datDataRow As DataRow) As String

        Dim blnAutoNumber As Boolean = False
        Dim strUpdate As String = ""
        Dim strInsert As String = ""
        Dim strSQLCommand As String

        ' Only column 0 is a key. The string "0" is compared with the Integer index by value, so
        ' it matches column 0 alone.
        Dim strKeyItems() As String = {"0"}

        For intColumn As Integer = 0 To m_datDataSet.Tables(0).Columns.Count - 1
            '-------------------------------------------------------------------
            '  自動採番項目対応
            '-------------------------------------------------------------------
            blnAutoNumber = False
            If m_datDataSet.Tables(0).Columns(intColumn).ColumnName <> "" Then
                For ctr As Integer = 0 To c_strAUTONUMBERITEMS.Length - 1
                    '-----------------------------------------------------------
                    If m_datDataSet.Tables(0).Columns(intColumn).ColumnName = c_strAUTONUMBERITEMS(ctr) Then
                        ' match item name.
                        blnAutoNumber = True
                        Exit For
                    End If
                Next
            End If

            ' DBNull values are left out of every list, so an insert lets SQLite apply its
            ' defaults and an update leaves those columns unchanged.
            If IsDBNull(datDataRow.Item(intColumn)) = False Then
                '---------------------------------------------------------------
                '   大元のdatasetの項目にNULL値ではないとき
                '---------------------------------------------------------------
                If strInsert.Length > 0 Then strInsert += ","
                '---------------------------------------------------------------
                Select Case intSQLFunction
                    ' Auto-number columns such as seq_no are left out of both lists, and SQLite
                    ' assigns the value.
                    Case c_enmSQLFUNCTION.INSERT_SQL
                        If blnAutoNumber = False Then
                            If strUpdate.Length > 0 Then strUpdate += ","
                            strInsert += m_datDataSet.Tables(0).Columns(intColumn).ColumnName

                            strUpdate += fstrQuote_SQLValue(datDataRow.Item(intColumn))
                            '-------------------------------------------------------
                        End If

                    ' For a t_option row with code1 k and item1 v this yields: update t_option set
                    ' code1 = 'k',item1 = 'v' where code1 = 'k'. Column 0 appears in both the set
                    ' list and the condition, and the values are the masked ones.
                    Case c_enmSQLFUNCTION.UPDATE_SQL
                        For i As Integer = 0 To strKeyItems.Length - 1
                            ' The where clause joins key columns with " and ", but with a single
                            ' key entry only column 0 is ever added.
                            If strKeyItems(i) = intColumn Then
                                '---------------------------------------------------

                                If strUpdate.Length > 0 Then strUpdate += " and "
                                strUpdate += m_datDataSet.Tables(0).Columns(intColumn).ColumnName & " = "
                                strUpdate += fstrQuote_SQLValue(datDataRow.Item(intColumn))
                                '---------------------------------------------------

                                Exit For
                            End If
                        Next

                        If blnAutoNumber = False Then
                            strInsert += m_datDataSet.Tables(0).Columns(intColumn).ColumnName & " = "
                            strInsert += fstrQuote_SQLValue(datDataRow.Item(intColumn))
                            '-------------------------------------------------------
                        End If

                    Case c_enmSQLFUNCTION.DELETE_SQL
                        For i As Integer = 0 To strKeyItems.Length - 1
                            If strKeyItems(i) = intColumn Then
                                '---------------------------------------------------

                                If strUpdate.Length > 0 Then strUpdate += " and "
                                strUpdate += m_datDataSet.Tables(0).Columns(intColumn).ColumnName & " = "
                                strUpdate += fstrQuote_SQLValue(datDataRow.Item(intColumn))
                                '---------------------------------------------------

                                Exit For
                            End If
                        Next

                    Case Else
                        Return ""

                End Select
            End If
        Next

        Select Case intSQLFunction
            Case c_enmSQLFUNCTION.INSERT_SQL
                ' Returns Nothing when no column had a value to insert.
                If strInsert.Length = 0 Or strUpdate.Length = 0 Then
                    'Lack Of Parameter
                    Return Nothing
                End If

                ' The same t_option row gives: insert into t_option (code1,item1) values
                ' ('k','v').
                strSQLCommand = "insert into " & Me.letSQLTable & _
                 " (" & strInsert & ") " & "values " & _
                 "(" & strUpdate & ")"

            Case c_enmSQLFUNCTION.UPDATE_SQL
                If strInsert.Length = 0 Then Return ""

                ' An update with no set list has already returned an empty string above.
                strSQLCommand = "update " & Me.letSQLTable & _
                 " set " & strInsert

                If strUpdate.Length > 0 Then
                    strSQLCommand = strSQLCommand & " where " & strUpdate
                End If

            Case c_enmSQLFUNCTION.DELETE_SQL

                strSQLCommand = "delete from " & Me.letSQLTable
                If strUpdate.Length > 0 Then
                    strSQLCommand = strSQLCommand & " where " & strUpdate
                End If

            Case Else
                'Do nothing.
                Return ""

        End Select

        Return strSQLCommand

    End Function
    ''' <summary>
    ''' Uses a new clsAcc, so its selects use that instance's connection and settings and leave this
    ''' instance untouched.
    ''' </summary>
    Private Function fstrGet_OptionValue(ByVal strItemName As String) As String

        Dim objAcc As clsAcc = New clsAcc
        Dim datDataTable As DataTable = Nothing

        Dim strRes As String = ""

        With objAcc
            .letSQLTable = "t_option"
            ' The filter runs in memory after unmasking, so strItemName is compared with the plain
            ' code1 value and is placed inside quotes as given.
            .letSQLWhere = "code1 = '" & strItemName & "'"
            .letSQLSort = ""
            .letSQLCommand = ""
            .letClearDataRow = False
            If ._SelectSQL() Then
                If .letDBCount > 0 Then

                    datDataTable = .letDataTable
                    ' Takes item1 of the first matched row, already unmasked by the select.
                    strRes = CStr(datDataTable.Rows(0).Item("item1"))
                End If
            Else
                'エラー
            End If
        End With

        Return strRes

    End Function
    ''' <summary>
    ''' Runs its selects on this instance, so letSQLTable, letSQLWhere, letDataTable and the other
    ''' settings are left pointing at t_option. Here bsb_Result True means insert mode, and a failed
    ''' select also falls into insert mode; when its template cannot be read either, it returns False.
    ''' </summary>
    Private Function fblnSet_OptionValue(ByVal strItemName As String, _
        ByVal strValue As String) As Boolean

        ' bsb_Result starts True, so insert mode is the default unless the select finds a matching
        ' row.
        Dim bsb_Result As Boolean = True

        Dim datDataTable As DataTable = Nothing

        With Me
            .letSQLTable = "t_option"
            .letSQLWhere = "code1 = '" & strItemName & "'"
            .letSQLSort = ""
            .letSQLCommand = ""
            .letClearDataRow = False

            If ._SelectSQL() Then
                '---------------------------------------------------------------
                If .letDBCount > 0 Then
                    datDataTable = .letDataTable
                    bsb_Result = False
                Else
                    'Insert mode.
                    bsb_Result = True
                End If
            Else
                'エラー
                bsb_Result = True
            End If
        End With

        If bsb_Result Then

            datDataTable = Nothing

            With Me
                .letSQLTable = "t_option"
                .letSQLWhere = ""
                .letSQLSort = ""
                .letSQLCommand = ""

                ' letClearDataRow True returns t_option's columns with no rows, the template for
                ' the new option row.
                .letClearDataRow = True

                If ._SelectSQL() Then
                    datDataTable = .letDataTable
                End If

            End With
            ' Returns False when even the empty template cannot be read.
            If IsNothing(datDataTable) Then Return False

            ' The template is empty, so the new row is Rows(0).
            datDataTable.Rows.Add()
            With datDataTable.Rows(0)
                .Item("code1") = strItemName
                .Item("item1") = strValue
            End With

            Me.letDataTable = datDataTable
            Return Me._InsertSQL()
            '-------------------------------------------------------------------
        Else
            '-------------------------------------------------------------------
            'Update mode.

            With datDataTable.Rows(0)
                ' Update mode edits the first matched row, already unmasked by the select, and
                ' _UpdateSQL masks it again before writing; the condition uses code1, column 0.
                .Item("code1") = strItemName
                .Item("item1") = strValue
            End With

            Me.letDataTable = datDataTable
            Return _UpdateSQL()
            '-------------------------------------------------------------------
        End If

    End Function

End Class
