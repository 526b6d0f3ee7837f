Imports System.IO
Imports WelleFen
Imports DT = WelleFen.uctDrawing.ENUM_DRAWINGTYPE
Imports D = Tests.DrawingTests

''' <summary>
''' WelleFen.uctDrawing hosted on a shown form: range alignment with undo and clear, layers, grid
''' and coordinate lines, images and stamps from folders or dropped, image output through
''' frmOutputImage.
''' </summary>
Public Class DrawingToolsTests

    ''' <summary>
    ''' The item is looked up by name through ModalCloser.Item and cast to ToolStripItem, so
    ''' strButton must name a tool strip item, not a control.
    ''' </summary>
    Private Shared Sub sClick(ByVal objDraw As uctDrawing, ByVal strButton As String)
        CType(ModalCloser.Item(objDraw, strButton), ToolStripItem).PerformClick()
    End Sub

    <Fact>
    Public Sub RangeAlignHorizontal_TakesTheTopmostY_LayerUndoRestores_ClearEmpties()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        Dim pic As Control = objDraw.Controls.Find("PictureBox1", True)(0)
        ' Square frames keep their size (item9, item10); a line's end moves with its start.
        Dim drwA As DataRow = D.fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 50, 100, 100, 60)
        Dim drwB As DataRow = D.fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 200, 150, 100, 60)
        Dim drwC As DataRow = D.fdrwAdd(objDraw, DT.DRAW_LINES, 350, 200, 450, 260)
        objDraw._Change_SelectedImage(0)
        ' 200,190 lies on B's left edge while B spans y 150 to 210. After alignment B spans y 100
        ' to 160, so 200,120 turns red and 200,190 turns white.
        sAssertRed(objDraw, 200, 190, True)

        objDraw._Click_Default()
        ' The default tool's drag from 40,40 to 500,300 encloses the starts of all three rows.
        D.sMouse(pic, "MouseDown", 40, 40)
        D.sMouse(pic, "MouseMove", 500, 300)
        D.sMouse(pic, "MouseUp", 500, 300)
        objDraw._Click_HolizontalInLineRange()
        Assert.Equal({"100", "100", "100"}, {drwA("item8"), drwB("item8"), drwC("item8")})
        Assert.Equal({"60", "60", "160"}, {drwA("item10"), drwB("item10"), drwC("item10")})
        sAssertRed(objDraw, 200, 120, True)
        sAssertRed(objDraw, 200, 190, False)

        ' Undo on the current layer ("a") takes back the alignment row and restores the places.
        objDraw._Click_Undo(False)
        ' Three rows remain after the undo, so the alignment had stored one extra row and the undo
        ' removed it.
        Assert.Equal(3, objDraw.letDatDraw.Rows.Count)
        Assert.Equal({"150", "60"}, {drwB("item8"), drwB("item10")})
        Assert.Equal({"200", "260"}, {drwC("item8"), drwC("item10")})
        sAssertRed(objDraw, 200, 190, True)

        ' _Click_AllClear returns True and empties the table; 50,130, on A's left edge, must then
        ' be white.
        Assert.True(objDraw._Click_AllClear())
        Assert.Equal(0, objDraw.letDatDraw.Rows.Count)
        sAssertRed(objDraw, 50, 130, False)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub RangeAlign_LeavesTheItemsOfARangeDeleteHiddenAndOutOfTheEdge()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        Dim pic As Control = objDraw.Controls.Find("PictureBox1", True)(0)
        Dim drwA As DataRow = D.fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 50, 100, 100, 60)
        Dim drwHidden As DataRow = D.fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 45, 80, 100, 60)
        ' item1 = 1 marks the second frame as hidden in the way a range delete leaves items; its
        ' start 45,80 still lies inside the dragged range.
        drwHidden("item1") = 1
        objDraw._Click_Default()
        ' The range is dragged again before each alignment, first horizontal and then vertical.
        For Each blnHorizontal As Boolean In {True, False}
            D.sMouse(pic, "MouseDown", 40, 40)
            D.sMouse(pic, "MouseMove", 500, 300)
            D.sMouse(pic, "MouseUp", 500, 300)
            If blnHorizontal Then objDraw._Click_HolizontalInLineRange() Else objDraw._Click_VerticalInLineRange()
        Next
        ' If the hidden row were counted, its y 80 and x 45 would be the smallest and A would move
        ' to 45,80; A staying at 50,100 shows the hidden row was skipped.
        Assert.Equal({"50", "100"}, {drwA("item7"), drwA("item8")})
        Assert.Equal({"1", "45", "80"}, {CStr(drwHidden("item1")), drwHidden("item7"), drwHidden("item8")})
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' blnRed True expects red at the point on the current canvas, and False expects white.
    ''' </summary>
    Private Shared Sub sAssertRed(ByVal objDraw As uctDrawing, ByVal intX As Integer, ByVal intY As Integer, ByVal blnRed As Boolean)
        D.sAssertColor(If(blnRed, "#FF0000", "#FFFFFF"), D.fbmpCanvas(objDraw).GetPixel(intX, intY))
    End Sub

    <Fact>
    Public Sub Layers_AddUpDelete_KeepTheLayerTableText()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        Dim dgv As DataGridView = objDraw.Controls.Find("dgvLayerTable", True)(0)
        sClick(objDraw, "btnLayerAdd")
        ' item7 joins the layers with "_@_". Each entry is the id, a visibility digit and the
        ' name.
        Assert.Equal("a1レイヤーA_@_b1レイヤーB", objDraw.letDatDrawInfo.Rows(0)("item7"))

        ' A click on the new layer's name makes it current: up moves it first, delete removes it
        ' (it holds no items).
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(dgv, {New DataGridViewCellEventArgs(3, 1)})
        Assert.Equal("レイヤーB", CType(ModalCloser.Item(objDraw, "btnLayer"), ToolStripItem).Text)
        sClick(objDraw, "btnLayerUp")
        ' Moving up reorders both the stored text and the grid, so "b" becomes the value in column
        ' 0 of the first row.
        Assert.Equal("b1レイヤーB_@_a1レイヤーA", objDraw.letDatDrawInfo.Rows(0)("item7"))
        Assert.Equal("b", dgv(0, 0).Value)
        ' The delete acts on the current layer "b", leaving only "a" in the text and a single grid
        ' row.
        sClick(objDraw, "btnLayerDel")
        Assert.Equal("a1レイヤーA", objDraw.letDatDrawInfo.Rows(0)("item7"))
        Assert.Equal(1, dgv.Rows.Count)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub LayerAdd_TheNewLayerIsTheOnlySelectedAndCurrent()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        sClick(objDraw, "btnLayerAdd")
        ' After the add, exactly one grid row is selected.
        Assert.Equal(1, CType(objDraw.Controls.Find("dgvLayerTable", True)(0), DataGridView).SelectedRows.Count)
        Assert.Equal("レイヤーB", CType(ModalCloser.Item(objDraw, "btnLayer"), ToolStripItem).Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub LayerRename_IsWrittenToTheLayerTableText()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        Dim dgv As DataGridView = objDraw.Controls.Find("dgvLayerTable", True)(0)
        ' The new value is placed in the name cell, and the end of editing is then raised by
        ' reflection as the grid would raise it; the name is stored after the id and the
        ' visibility digit.
        dgv(3, 0).Value = "背景"
        GetType(DataGridView).GetMethod("OnCellEndEdit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(dgv, {New DataGridViewCellEventArgs(3, 0)})
        Assert.Equal("a1背景", objDraw.letDatDrawInfo.Rows(0)("item7"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub GridLines_EveryGridWidth_CoordinateLinesFollowTheCursorOnScreen()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        objDraw.letGridWidth = 30
        objDraw._Click_GridLine()
        objDraw._Change_SelectedImage(0)
        Dim bmp As Bitmap = D.fbmpCanvas(objDraw)
        ' With a grid width of 30, the points 30,10 and 90,200 lie on vertical lines, 10,60 lies
        ' on a horizontal line, and 300,450 lies on both. The point 45,45, midway between lines,
        ' must stay white.
        For Each pnt As Point In {New Point(30, 10), New Point(90, 200), New Point(10, 60), New Point(300, 450)}
            D.sAssertColor("#D3D3D3", bmp.GetPixel(pnt.X, pnt.Y))
        Next
        D.sAssertColor("#FFFFFF", bmp.GetPixel(45, 45))

        ' The cross of the cursor is drawn on the screen only (dotted red).
        Dim pic As Control = objDraw.Controls.Find("PictureBox1", True)(0)
        objDraw._Click_CoodinatesLine()
        D.sMouse(pic, "MouseMove", 200, 150, MouseButtons.None)
        ' A 1-pixel-wide, 400-pixel-tall strip of the screen at the picture box's x 200 is copied,
        ' because the cursor cross is checked on screen rather than in the canvas bitmap. This
        ' only works while the form is visible and uncovered.
        Dim bmpScreen As New Bitmap(1, 400)
        Using g As Graphics = Graphics.FromImage(bmpScreen)
            g.CopyFromScreen(pic.PointToScreen(New Point(200, 0)), Point.Empty, bmpScreen.Size)
        End Using
        Dim intRed As Integer = Enumerable.Range(0, 400).Count(Function(y) bmpScreen.GetPixel(0, y).ToArgb = Color.Red.ToArgb)
        ' The cross is dotted, so only a share of the 400 pixels is exact red; more than 50 counts
        ' as drawn.
        Assert.True(intRed > 50, intRed & " red pixels")
        frm.Dispose()
    End Sub

    Private Shared Function fstrFolder(ByVal strImage As String, ByVal sdc As Color) As String
        ' Each call makes a fresh folder named from a GUID, ending in a separator so that file
        ' names can be appended directly.
        Dim strPath As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strPath)
        Using bmp As New Bitmap(40, 30), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(sdc)
            ' The file is always written as PNG, whatever extension strImage carries, and is 40 by
            ' 30 in a single colour.
            bmp.Save(strPath & strImage, Imaging.ImageFormat.Png)
        End Using
        Return strPath
    End Function

    <Fact>
    Public Sub ImagesAndStamps_ListedFromTheirFolders_SelectedImageShown()
        Dim strPath As String = fstrFolder("blue.png", Color.Blue)
        Dim frm As Form = Nothing
        ' The image folder and the stamp folder are the same path, so both lists gain blue.png
        ' after their default entry.
        Dim objDraw As uctDrawing = D.fobjHost(frm, strPath, strPath)
        Assert.Equal({uctDrawing.DEFAULT_FIXED_IMAGENAME, "blue.png"}, objDraw.letImageNames)
        Assert.Equal({uctDrawing.DEFAULT_FIXED_STAMPNAME, "blue.png"}, objDraw.letStampNames)
        Assert.Equal(2, CType(objDraw.Controls.Find("lsvImage", True)(0), ListView).Items.Count)

        ' The name is given with the full folder path and in upper case, and the selection must
        ' still succeed at index 1.
        Assert.True(objDraw._Change_SelectedImage(strPath & "BLUE.PNG"))
        Assert.Equal(1, objDraw.letSelectedImageIndex)
        ' The canvas takes the size of the selected 40-by-30 file.
        Assert.Equal(New Size(40, 30), D.fbmpCanvas(objDraw).Size)
        D.sAssertColor("#0000FF", D.fbmpCanvas(objDraw).GetPixel(20, 15))
        frm.Dispose()
        Directory.Delete(strPath, True)
    End Sub

    <Fact>
    Public Sub ImageList_TakesDroppedImageFiles()
        Dim strDrop As String = fstrFolder("red.jpg", Color.Red)
        Dim strPath As String = fstrFolder("blue.png", Color.Blue)
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm, strPath, strPath)
        ' Setting letAllowDragDropRegistration to True must turn on AllowDrop for the image list,
        ' which the next assert checks.
        objDraw.letAllowDragDropRegistration = True
        Dim lsv As ListView = objDraw.Controls.Find("lsvImage", True)(0)
        ' Windows Forms raises the drop events only on a control that allows dropping.
        Assert.True(lsv.AllowDrop)
        ' The chosen image stays chosen when a dropped file lists before it (*.jpg before *.png).
        Assert.True(objDraw._Change_SelectedImage("blue.png"))
        ' The drop carries the full path of red.jpg in a FileDrop data object, as Explorer hands
        ' dropped files.
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lsv, _
            {New DragEventArgs(New DataObject(DataFormats.FileDrop, {strDrop & "red.jpg"}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
        Assert.Contains("red.jpg", objDraw.letImageNames)
        Assert.Equal(3, lsv.Items.Count)
        ' The selected index is recomputed after the drop, so it still names blue.png even though
        ' the list order has changed.
        Assert.Equal("blue.png", objDraw.letImageNames(objDraw.letSelectedImageIndex))

        ' A file whose name is already in the folder is kept as it is, on both lists.
        For Each lsvDrop As ListView In {lsv, objDraw.Controls.Find("lsvStamp", True)(0), lsv}
            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lsvDrop, _
                {New DragEventArgs(New DataObject(DataFormats.FileDrop, {strDrop & "red.jpg"}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
        Next
        Assert.Equal(3, lsv.Items.Count)
        Assert.Contains("red.jpg", objDraw.letStampNames)
        frm.Dispose()
        Directory.Delete(strDrop, True)
        Directory.Delete(strPath, True)
    End Sub

    ''' <summary>
    ''' Recursion is depth-first, yielding each child before its own descendants; the control passed
    ''' in is never yielded itself.
    ''' </summary>
    Private Shared Iterator Function fctlAll(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each ctlChild As Control In ctl.Controls
            Yield ctlChild
            For Each ctlGrandChild As Control In fctlAll(ctlChild)
                Yield ctlGrandChild
            Next
        Next
    End Function

    <Fact>
    Public Sub LoadStamps_ThroughTheDialog_KeepsAFileWhoseNameIsThere()
        Dim strPath As String = fstrFolder("blue.png", Color.Blue)
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm, strPath, strPath)
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 ' The timer waits until a modal form appears and then stops
                                 ' itself so it acts only once. It finds the file dialog only when
                                 ' that dialog is a Windows Forms Form listed in
                                 ' Application.OpenForms.
                                 Dim frmDialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                                 If frmDialog Is Nothing Then Return
                                 tmr.Stop()
                                 ' The file dialog's name box and its Open button.
                                 fctlAll(frmDialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPath & "blue.png"
                                 fctlAll(frmDialog).OfType(Of Button).First(Function(b) b.Text.Contains("Open")).PerformClick()
                             End Sub
        tmr.Start()
        ' PerformClick returns only after the dialog has closed, and the timer is then disposed.
        CType(ModalCloser.Item(objDraw, "mnuS2LoadStamps"), ToolStripItem).PerformClick()
        tmr.Dispose()
        ' blue.png is already in the stamp folder, so the stamp list keeps a single entry for it.
        Assert.Equal({uctDrawing.DEFAULT_FIXED_STAMPNAME, "blue.png"}, objDraw.letStampNames)
        frm.Dispose()
        Directory.Delete(strPath, True)
    End Sub

    <Fact>
    Public Sub OutputImages_WritesTheDrawnImageThroughTheDialog()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = D.fobjHost(frm)
        D.fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 50, 100, 100, 60)
        Dim strFolder As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strFolder)
        Dim strFile As String = Nothing
        Dim lstBoxes As New List(Of String)
        Dim tmr As New Timer With {.Interval = 300}
        ' The tick fills in the output form's folder, file name and "bmp" extension, and records
        ' the path where the file is expected.
        AddHandler tmr.Tick, Sub()
                                 tmr.Stop()
                                 Dim frmOut As Form = Application.OpenForms.OfType(Of frmOutputImage).First
                                 CType(ModalCloser.Item(frmOut, "txtFolder"), TextBox).Text = strFolder
                                 CType(ModalCloser.Item(frmOut, "txtFileName"), TextBox).Text = "draw"
                                 CType(ModalCloser.Item(frmOut, "cmbExtension"), ComboBox).Text = "bmp"
                                 strFile = Path.Combine(strFolder, "draw.bmp")
                                 ' The "open the folder?" box that follows is closed (no).
                                 Using objCloser As New ModalCloser
                                     CType(ModalCloser.Item(frmOut, "btnConfirm"), Button).PerformClick()
                                     lstBoxes.AddRange(objCloser.Closed)
                                 End Using
                                 frmOut.Close()
                             End Sub
        tmr.Start()
        ' _Click_OutputFile returns only after the tick has closed frmOutputImage.
        objDraw._Click_OutputFile()
        tmr.Dispose()

        ' One of the closed boxes must carry the completion message text.
        Assert.Contains(lstBoxes, Function(str) str.Contains("描画イメージを出力しました"))
        Assert.True(File.Exists(strFile), strFile)
        Using bmp As New Bitmap(strFile)
            ' The saved file's raw format must be BMP, chosen by the combo box, and it must be the
            ' default image's 640 by 480 size. The frame's left edge at 50,130 must be red.
            Assert.Equal(Imaging.ImageFormat.Bmp.Guid, bmp.RawFormat.Guid)
            Assert.Equal(New Size(640, 480), bmp.Size)
            D.sAssertColor("#FF0000", bmp.GetPixel(50, 130))
        End Using
        frm.Dispose()
        Directory.Delete(strFolder, True)
    End Sub

End Class
