Imports System.Reflection
Imports ImageDecoration
Imports uctDrawing = WelleFen.uctDrawing

''' <summary>
''' frmMain, the program's main window: works through frmInfo, saving a work's drawing, the saved
''' window bounds, the stamp anchor option and reference mode.
''' </summary>
Public Class MainWindowTests

    ''' <summary>The settings of a plain start (no import dialog, default place) in or out of reference mode.</summary>
    Private Shared Sub sPrepare(ByVal blnReference As Boolean)
        ' Turning off the start-up image load and fixing location 1 make every test start frmMain
        ' the same way.
        clsMySettings.letLoadImage = False
        clsMySettings.letLocation = 1
        ' The property is non-public, so reflection sets it, and the Nothing target works because
        ' the property is Shared.
        GetType(clsMySettings).GetProperty("letReferenceStyle", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, blnReference)
    End Sub

    ''' <summary>Clicks a menu item of the window; frmInfo, when it opens, gets the title and memo and is confirmed.</summary>
    Private Shared Sub sMenu(ByVal frm As frmMain, ByVal strMenu As String, Optional ByVal strTitle As String = "", Optional ByVal strMemo As String = "")
        ' The timer ticks on the test's UI thread, so it fires while the menu click below waits
        ' inside frmInfo's modal loop. Each tick fills and confirms any frmInfo that is open.
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     ' ToList copies the open forms first, because confirming can
                                     ' close a dialog and change OpenForms during the loop.
                                     For Each frmDialog As frmInfo In Application.OpenForms.OfType(Of frmInfo).ToList()
                                         ModalCloser.Item(frmDialog, "txtTitle").Text = strTitle
                                         ModalCloser.Item(frmDialog, "txtMemo").Text = strMemo
                                         ModalCloser.Item(frmDialog, "btnConfirm").PerformClick()
                                     Next
                                 End Sub
            tmr.Start()
            ' PerformClick returns only after any frmInfo it opened has closed, and leaving the
            ' Using stops the timer. A menu that opens no dialog returns at once.
            CType(ModalCloser.Item(frm, strMenu), ToolStripMenuItem).PerformClick()
        End Using
    End Sub

    Private Shared Function fobjDrawing(ByVal frm As frmMain) As uctDrawing
        Return CType(ModalCloser.Item(frm, "UctDrawing1"), uctDrawing)
    End Function

    ''' <summary>A stored row of the shown drawing, as the control keeps it.</summary>
    Private Shared Sub sAddRow(ByVal objDraw As uctDrawing, ByVal enmType As uctDrawing.ENUM_DRAWINGTYPE)
        ' The new row's code01 is set to the code02 of the control's first drawing-info row, which
        ' the save check later finds as the link between t_draw and t_drawinfo.
        DrawingTests.fdrwAdd(objDraw, enmType, 10, 20, 200, 40)("code01") = objDraw.letDatDrawInfo.Rows(0)("code02")
    End Sub

    <Fact>
    Public Sub NewWorkAndWorkInformation_WriteTheRecordFromTheDialog()
        ' Each test rebuilds the database, so t_record starts empty and the row counts below are
        ' exact.
        NewDatabase()
        sPrepare(False)
        Using frm As New frmMain
            frm.Show()
            sMenu(frm, "mnuWorkNew", "最初の作品", "メモ")
            Dim dtb As DataTable = SelectRows("t_record")
            Assert.Equal(1, dtb.Rows.Count)
            Assert.Equal({"1", "最初の作品", "メモ"}, {dtb.Rows(0)("item4"), dtb.Rows(0)("item6"), dtb.Rows(0)("item8")})
            Assert.True(clsCom._IsDate(CStr(dtb.Rows(0)("item5")), False))
            Assert.StartsWith("最初の作品", frm.Text)

            ' mnuWorkInfo edits the existing record: the count stays at one while the title
            ' changes and the memo becomes empty.
            sMenu(frm, "mnuWorkInfo", "題名を変更", "")
            dtb = SelectRows("t_record")
            Assert.Equal(1, dtb.Rows.Count)
            Assert.Equal("題名を変更", dtb.Rows(0)("item6"))
            Assert.Equal("", clsCom._Value(dtb.Rows(0)("item8")))
        End Using
    End Sub

    <Fact>
    Public Sub Save_StoresTheDrawingAndASecondSaveReplacesIt()
        NewDatabase()
        sPrepare(False)
        Using frm As New frmMain
            frm.Show()
            ' sAddRow reads the first drawing-info row, so a work is created before any rows are
            ' added.
            sMenu(frm, "mnuWorkNew", "線と文字")
            sAddRow(fobjDrawing(frm), uctDrawing.ENUM_DRAWINGTYPE.DRAW_LINES)
            sAddRow(fobjDrawing(frm), uctDrawing.ENUM_DRAWINGTYPE.text_text)
            sMenu(frm, "mnuWorkSave")
            ' The second save replaces what the first stored, so t_draw holds two rows and not
            ' four.
            sMenu(frm, "mnuWorkSave")
        End Using

        Dim dtbRecord As DataTable = SelectRows("t_record")
        Dim dtbInfo As DataTable = SelectRows("t_drawinfo")
        ' Sorting by seq_no returns the rows in the order they were added: the lines row first,
        ' then the text row.
        Dim dtbDraw As DataTable = SelectRows("t_draw", "", "seq_no")
        Assert.Equal(uctDrawing.DEFAULT_FIXED_IMAGENAME, dtbRecord.Rows(0)("item7"))
        Assert.Equal(dtbInfo.Rows(0)("code01"), dtbRecord.Rows(0)("code2"))
        Assert.Equal(2, dtbDraw.Rows.Count)
        Assert.Equal(dtbInfo.Rows(0)("code02"), dtbDraw.Rows(0)("code01"))
        ' item6 keeps the drawing type's name as text, and item23 of the text row must come back
        ' exactly as stored, both here and after reopening below.
        Assert.Equal({"DRAW_LINES", "text_text", "██"}, {dtbDraw.Rows(0)("item6"), dtbDraw.Rows(1)("item6"), dtbDraw.Rows(1)("item23")})

        ' The next start opens the work with its drawing.
        Using frm As New frmMain
            frm.Show()
            Dim objDraw As uctDrawing = fobjDrawing(frm)
            Assert.Equal(2, objDraw.letDatDraw.Rows.Count)
            Assert.Equal("██", objDraw.letDatDraw.Rows(1)("item23"))
        End Using
    End Sub

    <Fact>
    Public Sub LocationThree_BringsBackTheBoundsSavedAtClose()
        NewDatabase()
        sPrepare(False)
        Using frm As New frmMain
            frm.Show()
            ' Setting Bounds after Show moves and resizes the live window, and closing stores
            ' those bounds for the next start.
            frm.Bounds = New Rectangle(40, 50, 700, 600)
            frm.Close()
        End Using
        ' Location 3 restores the stored bounds in place of the default place that location 1
        ' gives.
        clsMySettings.letLocation = 3
        Using frm As New frmMain
            frm.Show()
            Assert.Equal(New Rectangle(40, 50, 700, 600), frm.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub OptionStampTopLeft_TakesEffectWhenConfirmed()
        NewDatabase()
        sPrepare(False)
        ' False starts the stamp at the centre click point, which the first assert confirms before
        ' the options dialog changes it.
        clsMySettings.letStampLocation = False
        Dim blnConfirmed As Boolean = False
        Using frm As New frmMain, tmr As New Timer With {.Interval = 200}
            frm.Show()
            Assert.Equal(CInt(uctDrawing.ENUM_CLICKPOINT.CLICK_CENTER), fobjDrawing(frm).letClickPoint)
            ' The options dialog: top left, 設定, then Yes in the box that asks.
            AddHandler tmr.Tick, Sub()
                                     ' The last modal form that is not frmOption is the question
                                     ' box raised on confirm. Setting its DialogResult ends that
                                     ' modal loop with Yes.
                                     Dim frmBox As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not TypeOf f Is frmOption)
                                     If Not IsNothing(frmBox) Then
                                         frmBox.DialogResult = DialogResult.Yes
                                     ElseIf Not blnConfirmed AndAlso Application.OpenForms.OfType(Of frmOption).Any Then
                                         blnConfirmed = True
                                         Dim frmOpt As frmOption = Application.OpenForms.OfType(Of frmOption).First
                                         ModalCloser.Item(frmOpt, "rdoStampLocation1").Checked = True
                                         ' BeginInvoke queues the confirm click so this Tick
                                         ' handler returns before the question box opens, and a
                                         ' later tick can then answer that box.
                                         frmOpt.BeginInvoke(Sub() ModalCloser.Item(frmOpt, "btnConfirm").PerformClick())
                                     End If
                                 End Sub
            tmr.Start()
            ' frmOption opens modally, so PerformClick returns only after it closes, and the new
            ' click point can be checked right away.
            CType(ModalCloser.Item(frm, "mnuOption"), ToolStripMenuItem).PerformClick()
            Assert.Equal(CInt(uctDrawing.ENUM_CLICKPOINT.CLICK_TOPLEFT), fobjDrawing(frm).letClickPoint)
        End Using
    End Sub

    <Fact>
    Public Sub ReferenceMode_ViewOnlyAndNothingSaved()
        NewDatabase()
        ' A work is made outside reference mode first, so one record exists when the
        ' reference-mode start opens it.
        sPrepare(False)
        Using frm As New frmMain
            frm.Show()
            sMenu(frm, "mnuWorkNew", "参照する作品")
        End Using

        sPrepare(True)
        Dim dtbRecord As DataTable = SelectRows("t_record")
        Using frm As New frmMain
            frm.Show()
            ' In reference mode the drawing control is view-only and its own menu strip is
            ' disabled.
            Assert.True(fobjDrawing(frm).letViewReferenceOn)
            Assert.False(fobjDrawing(frm).Controls.Find("MenuStrip1", True)(0).Enabled)
            sAddRow(fobjDrawing(frm), uctDrawing.ENUM_DRAWINGTYPE.DRAW_LINES)
            ' Save and New are still clicked. If frmInfo opens, sMenu confirms it, so the counts
            ' below show that neither click wrote anything.
            sMenu(frm, "mnuWorkSave")
            sMenu(frm, "mnuWorkNew", "作らない")
        End Using
        ' The first run never saved and the reference run's save was ignored, so both drawing
        ' tables stay empty and t_record keeps only the first work.
        Assert.Equal(0, SelectRows("t_draw").Rows.Count)
        Assert.Equal(0, SelectRows("t_drawinfo").Rows.Count)
        Assert.Equal(1, SelectRows("t_record").Rows.Count)
    End Sub

End Class
