Imports ImageDecoration

''' <summary>
''' clsAcc: the new database, select / insert / update / delete, shared transactions, options.
''' Each test starts on a new database file.
''' </summary>
Public Class DatabaseTests

    <Fact>
    Public Sub MakeDB_CreatesTablesAndTheApplicationRow_ReadUnmaskedStoredMasked()
        ' StoredRows runs raw SQL and sees the values as they sit in the file, while SelectRows
        ' goes through clsAcc and sees them unmasked.
        NewDatabase()
        Dim dtbTables As DataTable = StoredRows("select name from sqlite_master where type = 'table'")
        For Each strTable As String In clsTables.gDATABASE_TABLES
            ' Each table named in gDATABASE_TABLES must exist exactly once.
            Assert.Single(dtbTables.Select("name = '" + strTable + "'"))
        Next

        Dim rowClear As DataRow = SelectRows("t_application").Rows(0)
        Dim dtbStored As DataTable = StoredRows("select * from t_application")
        Assert.Equal(1, dtbStored.Rows.Count)
        ' Read through clsAcc, item8 of the single application row holds the valid key and item2
        ' holds a valid date.
        Assert.Equal(clsMySettings.letDBValidKey, rowClear("item8"))
        Assert.True(clsCom._IsDate(CStr(rowClear("item2")), False))
        ' The key column stays clear; the text columns are masked in the file.
        Assert.Equal(rowClear("code1"), dtbStored.Rows(0)("code1"))
        Assert.NotEqual(rowClear("item8"), dtbStored.Rows(0)("item8"))
        Assert.NotEqual(rowClear("item2"), dtbStored.Rows(0)("item2"))
    End Sub

    ''' <summary>
    ''' Builds t_record rows from title and memo pairs: code1 = "R" + title, item6 = title, item8 =
    ''' memo, item1 = 0. An odd number of arguments makes the last pair read past the array.
    ''' </summary>
    Private Function RecordRows(ParamArray strTitleMemo() As String) As DataTable
        Dim dtb As DataTable = SelectRows("t_record", blnTemplate:=True)
        For i As Integer = 0 To strTitleMemo.Length - 1 Step 2
            Dim row As DataRow = dtb.Rows.Add()
            row("code1") = "R" + strTitleMemo(i)
            row("item1") = 0
            row("item6") = strTitleMemo(i)
            row("item8") = strTitleMemo(i + 1)
        Next
        Return dtb
    End Function

    <Fact>
    Public Sub Record_InsertUpdateDeleteAndSelectByWhereAndSort()
        NewDatabase()
        ' Inserts b, a and c with the memos x, x and y.
        Assert.True(Write("t_record", RecordRows("b", "x", "a", "x", "c", "y"), Function(o) o._InsertSQL()))

        ' Where and sort see the unmasked titles and memos.
        Dim dtb As DataTable = SelectRows("t_record", "item8 = 'x'", "item6 DESC")
        ' item8 = 'x' keeps b and a, and the descending sort on item6 puts b first.
        Assert.Equal({"b", "a"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("item6"))))

        ' Renames b to z and updates it; the row with key Rc is then deleted.
        dtb.Rows(0)("item6") = "z"
        Assert.True(Write("t_record", dtb, Function(o) o._UpdateSQL()))
        Assert.True(Write("t_record", SelectRows("t_record", "code1 = 'Rc'"), Function(o) o._DeleteSQL()))
        Assert.True(New clsAcc()._VACUUM())
        ' A call that opens its own connection closes it again.
        Dim objAcc As New clsAcc With {.letSQLTable = "t_record"}
        Assert.True(objAcc._SelectSQL())
        ' Reads the private connection field by reflection to check its state after _SelectSQL has
        ' returned.
        Dim cnn As Common.DbConnection = GetType(clsAcc).GetField("m_sqlDBConn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objAcc)
        Assert.Equal(ConnectionState.Closed, cnn.State)

        dtb = SelectRows("t_record", "", "item6")
        ' What remains is a and z in title order; z is the former b and still has the key Rb.
        Assert.Equal({"a", "z"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("item6"))))
        Assert.Equal("Rb", dtb.Rows(1)("code1"))
    End Sub

    <Fact>
    Public Sub SharedTransaction_RolledBack_LeavesNothing()
        NewDatabase()
        Dim dtbA As DataTable = RecordRows("a", "x"), dtbB As DataTable = RecordRows("b", "x")
        Dim objAcc As New clsAcc With {.letSQLTable = "t_record", .letDataTable = dtbA}
        ' _StartSQL opens the connection that the following transaction calls share.
        Assert.True(objAcc._StartSQL())
        Assert.True(objAcc._BeginTransaction())
        Assert.True(objAcc._InsertSQLTransaction(False))
        objAcc.letDataTable = dtbB
        Assert.True(objAcc._InsertSQLTransaction(False))
        dtbA.Rows(0)("item6") = "a2"
        objAcc.letDataTable = dtbA
        ' Updates a row that was inserted earlier in the same transaction.
        Assert.True(objAcc._UpdateSQLTransaction(False))
        ' With True this call rolls the first transaction back, as the final count of zero rows
        ' shows.
        Assert.True(objAcc._CommitTransaction(True))

        ' A write that fails (the same key twice) has already undone the transaction; the caller's
        ' rollback after it returns instead of throwing.
        Assert.True(objAcc._BeginTransaction())
        ' Both passes insert dtbA: the first succeeds, and the second fails on the same key.
        For Each blnWritten As Boolean In {True, False}
            objAcc.letDataTable = dtbA
            Assert.Equal(blnWritten, objAcc._InsertSQLTransaction(False))
        Next
        objAcc._CommitTransaction(True)
        objAcc._EndSQL()

        Assert.Equal(0, SelectRows("t_record").Rows.Count)
    End Sub

    <Fact>
    Public Sub Option_SetInsertsThenUpdates()
        NewDatabase()
        ' An option that was never set reads as an empty string.
        Assert.Equal("", New clsAcc()._GetOption("LastRecord"))
        Assert.True(New clsAcc()._SetOption("LastRecord", "R1"))
        Assert.Equal("R1", New clsAcc()._GetOption("LastRecord"))
        Assert.True(New clsAcc()._SetOption("LastRecord", "R2"))
        Assert.Equal("R2", New clsAcc()._GetOption("LastRecord"))
        ' Setting the option twice leaves one row: the second call updates the row the first one
        ' inserted.
        Assert.Equal(1, SelectRows("t_option").Rows.Count)

        ' Without the database the option is not written, and that is the answer.
        NewDatabase(False)
        ' With no database present, _SetOption returns False.
        Assert.False(New clsAcc()._SetOption("LastRecord", "R3"))
    End Sub

End Class
