Imports System.Reflection
Imports WelleFen
Imports DT = WelleFen.uctDrawing.ENUM_DRAWINGTYPE

''' <summary>
''' WelleFen.uctDrawing hosted on a shown form: each drawing type from stored rows, the text tool
''' through frmDrawTexts, range delete and undo, layer hiding, the layer panel move, the default
''' images and frmOutputImage.
''' </summary>
Public Class DrawingTests

    ''' <summary>
    ''' The generic sans-serif family name is used for both the host's font and the stored rows, so
    ''' the text test can compare the stored font name on any machine whatever fonts it has
    ''' installed.
    ''' </summary>
    Private Shared ReadOnly m_strFont As String = FontFamily.GenericSansSerif.Name

    ''' <summary>The control on a shown form, set up as a host does (key, properties, _ReLoad).</summary>
    Friend Shared Function fobjHost(ByRef frm As Form, Optional ByVal strImagePath As String = "", Optional ByVal strStampPath As String = "") As uctDrawing
        ' The created form is handed back through ByRef frm so each caller can dispose it when
        ' done; the control docks to fill the whole form.
        frm = New Form With {.Width = 900, .Height = 800}
        Dim objDraw As New uctDrawing With {.Dock = DockStyle.Fill}
        frm.Controls.Add(objDraw)
        objDraw.letUsingKey = "<CONTROL_KEY>8"
        objDraw.letImagePath = strImagePath
        objDraw.letStampPath = strStampPath
        objDraw.letLayerOn = True
        objDraw.letDrawFont = New Font(m_strFont, 12)
        objDraw.letDrawColor = Color.Red
        objDraw.letDrawWidth = 5
        objDraw.letTransparent = 255
        ' Every let property is set before the form is shown and before _ReLoad runs, so the
        ' reload sees the final key, paths, font, colour, width and transparency.
        frm.Show()
        objDraw._ReLoad()
        Return objDraw
    End Function

    ''' <summary>A stored row on layer "a" of the default image: red, width 5, alpha 128, blue text.</summary>
    Friend Shared Function fdrwAdd(ByVal objDraw As uctDrawing, ByVal enmType As DT, ByVal intX As Integer, ByVal intY As Integer, _
                                    ByVal intX2 As Integer, ByVal intY2 As Integer) As DataRow
        ' Values are written from column index 2 onward, so the first two columns keep whatever
        ' NewRow gave them, and the array order must match the table's column order exactly.
        Dim drw As DataRow = objDraw.letDatDraw.NewRow
        ' code02 to item36: layer "a", no links, image, mode, place, colour, width 5, alpha 128, no
        ' shadow, default stamp at the centre, blue text, table with title colour and rules.
        Dim strValues() As String = {"a", "-1", "-1", "-1", "-1", "-1", "0", "", "", "", "image_def1", objDraw.draw_mode(enmType), _
            intX, intY, intX2, intY2, "#FF0000", "5", "128", "0", "stamp_def1", "0", "0", "1", m_strFont, "16", "0", "#0000FF", _
            "██", "1", "1", "0", "1", "1", "1", "1", "", "#FFFF00", "#00FF00", "", "", ""}
        ' Index i lands in column i + 2: strValues(0), "a", goes to column 2, and the colour at
        ' index 16 goes to column 18. The Integer coordinates become strings when they are placed
        ' in the String array.
        For i As Integer = 0 To strValues.Length - 1
            drw(i + 2) = strValues(i)
        Next
        ' The added row is returned so callers can change single fields afterwards, as the tests
        ' do with item16, code03 or code02.
        objDraw.letDatDraw.Rows.Add(drw)
        Return drw
    End Function

    ''' <summary>
    ''' Each of R, G and B may differ by at most 3 from the expected colour, and alpha is not
    ''' compared. For example, an expected #FF7F7F (255,127,127) still passes for (255,128,126), so
    ''' small rounding in blended pixels does not fail a check.
    ''' </summary>
    Friend Shared Sub sAssertColor(ByVal strRGB As String, ByVal sdcActual As Color)
        Dim sdcExpected As Color = ColorTranslator.FromHtml(strRGB)
        Assert.True(Math.Abs(CInt(sdcExpected.R) - sdcActual.R) < 4 AndAlso Math.Abs(CInt(sdcExpected.G) - sdcActual.G) < 4 AndAlso _
                    Math.Abs(CInt(sdcExpected.B) - sdcActual.B) < 4, strRGB & " expected, " & sdcActual.ToString & " found")
    End Sub

    ''' <summary>Raises a mouse event of a child control the way a user's mouse does.</summary>
    Friend Shared Sub sMouse(ByVal ctl As Control, ByVal strEvent As String, ByVal intX As Integer, ByVal intY As Integer, _
                              Optional ByVal enmButton As MouseButtons = MouseButtons.Left)
        ' The protected On<Event> method of Control is found by reflection and called with a click
        ' count of 1 and a wheel delta of 0. The control's handlers run as they would for a real
        ' event, but the cursor is not moved. strEvent must name an On method that takes a single
        ' MouseEventArgs, such as "MouseDown" or "MouseMove".
        GetType(Control).GetMethod("On" & strEvent, BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(ctl, {New MouseEventArgs(enmButton, 1, intX, intY, 0)})
    End Sub

    ''' <summary>
    ''' PictureBox1 is searched for through the whole control tree. If it is absent, indexing the
    ''' empty result throws; if its Image is not a Bitmap, the cast throws.
    ''' </summary>
    Friend Shared Function fbmpCanvas(ByVal objDraw As uctDrawing) As Bitmap
        Return CType(CType(objDraw.Controls.Find("PictureBox1", True)(0), PictureBox).Image, Bitmap)
    End Function

    ''' <summary>
    ''' The second coordinate pair is a width and height for the squares and circles: the square
    ''' frame at 50,100 sized 100,60 is red at its left edge (50,130) and white inside (100,130).
    ''' The filled shapes expect #FF7F7F, which is red at alpha 128 over white (255 × 127 / 255 =
    ''' 127 for G and B), while frames and lines expect full red.
    ''' </summary>
    <Theory>
    <InlineData(DT.DRAW_LINES, 20, 20, 200, 20, 100, 21, "#FF0000", 100, 30)>
    <InlineData(DT.DRAW_ARROW, 20, 60, 200, 60, 190, 64, "#FF0000", 30, 64)>
    <InlineData(DT.DRAW_SQUARE_FRAME, 50, 100, 100, 60, 50, 130, "#FF0000", 100, 130)>
    <InlineData(DT.DRAW_SQUARE, 200, 100, 100, 60, 250, 130, "#FF7F7F", 305, 130)>
    <InlineData(DT.DRAW_CIRCLE_FRAME, 350, 100, 100, 100, 350, 150, "#FF0000", 400, 150)>
    <InlineData(DT.DRAW_CIRCLE, 500, 100, 100, 100, 550, 150, "#FF7F7F", 503, 103)>
    <InlineData(DT.DRAW_STAMP, 100, 300, 100, 300, 100, 300, "#7E7E7E", 86, 286)>
    <InlineData(DT.DRAW_STAMP, 200, 300, 200, 300, 184, 284, "#7E7E7E", 216, 316, 1, 180)>
    <InlineData(DT.text_text, 300, 300, 300, 300, 306, 312, "#0000FF", 306, 290)>
    <InlineData(DT.DRAW_SELECTWORD, 400, 300, 400, 300, 406, 312, "#0000FF", 406, 290)>
    <InlineData(DT.DRAW_TABLE, 500, 300, 500, 300, 502, 302, "#FFFF00", 498, 298)>
    Public Sub EachType_DrawnFromItsStoredRow(ByVal enmType As DT, ByVal intX As Integer, ByVal intY As Integer, _
                                              ByVal intX2 As Integer, ByVal intY2 As Integer, ByVal intProbeX As Integer, ByVal intProbeY As Integer, _
                                              ByVal strColor As String, ByVal intEmptyX As Integer, ByVal intEmptyY As Integer, _
                                              Optional ByVal intClickPoint As Integer = 0, Optional ByVal intDirection As Integer = 0)
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = fobjHost(frm)
        Dim drw As DataRow = fdrwAdd(objDraw, enmType, intX, intY, intX2, intY2)
        ' item16 and item17 take the optional click point and direction, which are 0 unless a case
        ' gives them; only the second stamp case sets 1 and 180.
        drw("item16") = intClickPoint
        drw("item17") = intDirection
        ' item34 gets a two-cell table text joined by TABLE_SEPERATING_STRINGS2, so the DRAW_TABLE
        ' case has content to draw.
        drw("item34") = "A＃B" & uctDrawTexts.TABLE_SEPERATING_STRINGS2 & "C＃D"
        ' A row of the range modes draws nothing.
        fdrwAdd(objDraw, DT.DRAW_RANGE_DELETE, 0, 0, 640, 480)

        ' The first element returned by _MakeDrawingImage is taken as the rendered default image,
        ' and the range-delete row added above is part of its input.
        Dim bmp As Bitmap = CType(objDraw._MakeDrawingImage()(0), Bitmap)
        sAssertColor(strColor, bmp.GetPixel(intProbeX, intProbeY))
        sAssertColor("#FFFFFF", bmp.GetPixel(intEmptyX, intEmptyY))
        ' The pixel 630,470 lies inside the range-delete row's 0,0 to 640,480 rectangle, so
        ' finding it white shows that the row added no colour of its own.
        sAssertColor("#FFFFFF", bmp.GetPixel(630, 470))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub TextTool_HostTextThroughDialog_CancelStoresNothing()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = fobjHost(frm)
        Dim pic As Control = objDraw.Controls.Find("PictureBox1", True)(0)
        AddHandler objDraw.Event_CalledDrawingText, Sub(ByRef strText As String, ByRef fnt As Font, ByRef sdc As Color, ByRef blnCancel As Boolean, ByRef blnBasic As Boolean)
                                                        strText = "Hello"
                                                        sdc = Color.Blue
                                                    End Sub
        ' The dialog is confirmed the first time and closed (cancelled) the second time.
        Dim intCount As Integer = 0
        ' A Windows Forms Timer ticks on the UI thread, so every 300 ms it can look for the open
        ' frmDrawTexts while the text tool's calls are running.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each frmOpen As Form In Application.OpenForms
                                     If TypeOf frmOpen Is frmDrawTexts Then
                                         intCount += 1
                                         Dim tsp As ToolStrip = frmOpen.Controls.Find("ToolStrip1", True)(0)
                                         ' intCount counts dialogs seen, so the first one gets
                                         ' btnConfirm and any later one gets btnClose; Exit For
                                         ' handles at most one dialog per tick.
                                         tsp.Items(If(intCount = 1, "btnConfirm", "btnClose")).PerformClick()
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        objDraw._Click_DrawText()
        ' Two clicks, at x 100 and x 300 on y 100, each open the dialog. The second is closed, so
        ' only the first can store a row.
        For Each intX As Integer In {100, 300}
            sMouse(pic, "MouseDown", intX, 100)
            sMouse(pic, "MouseUp", intX, 100)
        Next
        ' The timer is stopped once both clicks are done, so no later tick can click on forms
        ' opened by other tests.
        tmr.Stop()

        Assert.Equal(2, intCount)
        Assert.Equal(1, objDraw.letDatDraw.Rows.Count)
        Dim drw As DataRow = objDraw.letDatDraw.Rows(0)
        Assert.Equal("Hello", drw("item23"))
        Assert.Equal("#0000FF", drw("item22"))
        ' item7 holds the x of the confirmed click, 100, as a string.
        Assert.Equal("100", drw("item7"))
        Assert.Equal(m_strFont, drw("item19"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub RangeDelete_ThenUndo_RedrawsTheSquare()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = fobjHost(frm)
        Dim pic As Control = objDraw.Controls.Find("PictureBox1", True)(0)
        objDraw._Click_DrawSquare()
        ' The drag from 60,60 to 120,100 draws a square that covers the probe point 90,80.
        sMouse(pic, "MouseDown", 60, 60)
        sMouse(pic, "MouseMove", 120, 100)
        sMouse(pic, "MouseUp", 120, 100)
        sAssertColor("#FF0000", fbmpCanvas(objDraw).GetPixel(90, 80))

        ' A drag with the default tool marks the range; delete hides what starts inside it.
        objDraw._Click_Default()
        ' This drag from 40,40 to 200,200 encloses the square's start point 60,60.
        sMouse(pic, "MouseDown", 40, 40)
        sMouse(pic, "MouseMove", 200, 200)
        sMouse(pic, "MouseUp", 200, 200)
        objDraw._Click_DeleteRange()
        sAssertColor("#FFFFFF", fbmpCanvas(objDraw).GetPixel(90, 80))
        ' The delete adds a row of its own instead of removing the square's row, so the count
        ' rises to 2; the undo below takes that row away and the square shows again.
        Assert.Equal(2, objDraw.letDatDraw.Rows.Count)

        objDraw._Click_Undo()
        sAssertColor("#FF0000", fbmpCanvas(objDraw).GetPixel(90, 80))
        Assert.Equal(1, objDraw.letDatDraw.Rows.Count)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub UndoOfARangeCopy_RemovesItsCopiesOnOtherLayersAfterIt()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = fobjHost(frm)
        ' A range copy (number 1) on layer "a", and a copy numbered 1 on layer "b" that comes after
        ' it, as a copy made after the drawing was read back does.
        fdrwAdd(objDraw, DT.DRAW_RANGE_COPY, 40, 40, 500, 300)("code03") = "1"
        Dim drwCopy As DataRow = fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 50, 100, 100, 60)
        drwCopy("code02") = "b"
        drwCopy("code04") = "1"
        ' Both rows are marked Unchanged before the undo.
        objDraw.letDatDraw.AcceptChanges()

        ' Undo on layer "a" removes the range copy. It also removes the layer "b" row whose code04
        ' carries the same number 1, so the table ends empty.
        objDraw._Click_Undo(False)
        Assert.Equal(0, objDraw.letDatDraw.Rows.Count)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub LayerHidden_LeavesItsItemsUndrawn()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = fobjHost(frm)
        fdrwAdd(objDraw, DT.DRAW_SQUARE_FRAME, 50, 50, 100, 100)
        ' Reselecting image 0 redraws the canvas with the new row; 50,100 lies on the frame's left
        ' edge.
        objDraw._Change_SelectedImage(0)
        sAssertColor("#FF0000", fbmpCanvas(objDraw).GetPixel(50, 100))

        ' A click on the visibility icon (column 2) of the layer's row hides it, the next shows it.
        Dim dgv As DataGridView = objDraw.Controls.Find("dgvLayerTable", True)(0)
        Dim mth As MethodInfo = GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' A cell click at column 2, row 0 is invoked by reflection, standing for a user's click on
        ' the first layer's visibility icon.
        mth.Invoke(dgv, {New DataGridViewCellEventArgs(2, 0)})
        sAssertColor("#FFFFFF", fbmpCanvas(objDraw).GetPixel(50, 100))
        ' When the layer is hidden, the digit after the layer id in item7 becomes 0; a visible
        ' layer reads "a1レイヤーA" in the other test class.
        Assert.Equal("a0レイヤーA", objDraw.letDatDrawInfo.Rows(0)("item7"))
        mth.Invoke(dgv, {New DataGridViewCellEventArgs(2, 0)})
        sAssertColor("#FF0000", fbmpCanvas(objDraw).GetPixel(50, 100))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub LayerPanel_FollowsTheCursorWhileItsMoveButtonIsHeld()
        Dim frm As Form = Nothing
        Dim objDraw As uctDrawing = fobjHost(frm)
        Dim pnl As Control = objDraw.Controls.Find("pnlLayerTable", True)(0)
        Dim btn As Control = objDraw.Controls.Find("btnLayerTableMove", True)(0)
        Dim pntStart As Point = pnl.Location

        ' The cursor moves by +30, -10 (from 400,400 to 430,390) between the press and the move,
        ' and the panel must shift by exactly that amount. The event offsets 5,5 and 35,-5 differ
        ' by the same amount.
        Cursor.Position = New Point(400, 400)
        sMouse(btn, "MouseDown", 5, 5)
        Cursor.Position = New Point(430, 390)
        sMouse(btn, "MouseMove", 35, -5)
        sMouse(btn, "MouseUp", 35, -5)
        Assert.Equal(New Point(pntStart.X + 30, pntStart.Y - 10), pnl.Location)
        ' Released: moving on does not carry the panel.
        Cursor.Position = New Point(500, 500)
        ' After MouseUp, a further move to 500,500 must leave the panel where it was.
        sMouse(btn, "MouseMove", 100, 100)
        Assert.Equal(New Point(pntStart.X + 30, pntStart.Y - 10), pnl.Location)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DefaultImageAndStamp_FromResources()
        ' An empty path together with the default name loads the built-in image, which must be 640
        ' by 480 and white at its centre.
        Dim bmpImage As Bitmap = uctDrawing._GetImage("", uctDrawing.DEFAULT_FIXED_IMAGENAME)
        Assert.Equal(New Size(640, 480), bmpImage.Size)
        Assert.Equal(Color.White.ToArgb, bmpImage.GetPixel(320, 240).ToArgb)
        ' The stamp's magenta background is transparent around its opaque grey square.
        Dim bmpStamp As Bitmap = uctDrawing._GetImage("", uctDrawing.DEFAULT_FIXED_STAMPNAME)
        ' The stamp's corner has alpha 0; its centre at 16,16 is fully opaque with saturation
        ' under 0.1, meaning grey.
        Assert.Equal(0, bmpStamp.GetPixel(0, 0).A)
        Assert.Equal(255, bmpStamp.GetPixel(16, 16).A)
        Assert.True(bmpStamp.GetPixel(16, 16).GetSaturation < 0.1)
    End Sub

    <Fact>
    Public Sub OutputImageForm_OpensOnScreenAndCloses()
        Dim frm As New frmOutputImage
        frm.letImage = {uctDrawing._GetImage("", uctDrawing.DEFAULT_FIXED_IMAGENAME)}
        frm.letDrawName = "draw"
        frm.letPath = IO.Path.GetTempPath
        frm.letExtension = {"*.png"}
        frm.letBaseExtension = "png"
        frm.Show()
        ' DoEvents processes the messages from Show before Visible is checked.
        Application.DoEvents()
        Assert.True(frm.Visible)
        frm.Close()
        ' Closing a form that was opened with Show disposes it, which IsDisposed confirms.
        Assert.True(frm.IsDisposed)

        ' With no image there is nothing to show or save, and the form loads (Mono hands an error
        ' in Load to ThreadException).
        Dim strError As String = ""
        ' The handler only records the message. It is removed right after Show, so it only sees
        ' errors raised while the form loads.
        Dim hnd As Threading.ThreadExceptionEventHandler = Sub(sender, e) strError = e.Exception.Message
        AddHandler Application.ThreadException, hnd
        frm = New frmOutputImage With {.letImage = {}, .letExtension = {"*.png"}}
        frm.Show()
        RemoveHandler Application.ThreadException, hnd
        Assert.Equal("", strError)
        ' With an empty image array, btnConfirm must be disabled.
        Assert.False(CType(ModalCloser.Item(frm, "btnConfirm"), Button).Enabled)
        frm.Close()
    End Sub

End Class
