Imports WelleFen

''' <summary>
''' WelleFen.uctDrawTexts: the table drawing (_DrawTable) and frmDrawTexts on screen.
''' </summary>
Public Class DrawTableTests

    ''' <summary>
    ''' Turns on title colour, back colour, frame and horizontal rules; the vertical rule stays off
    ''' unless set. Takes one width string and the text lines, whose cells are split at the
    ''' full-width ＃.
    ''' </summary>
    Private Shared Function fobjInfo(ByVal strWidth As String, ParamArray strLines() As String) As uctDrawTexts.CLASS_TABLEINFO
        Dim objInfo As New uctDrawTexts.CLASS_TABLEINFO
        With objInfo
            .fntFont = New Font(FontFamily.GenericSansSerif, 10)
            .blnTitleColor = True
            .blnBackColor = True
            .blnOnFrameLine = True
            .blnOnHorizontalLine = True
            .sdcTitleColor = Color.Red
            .sdcBackColor = Color.Blue
            .sdcLineColor = Color.Lime
            .aryText = New ArrayList(strLines)
            .aryWidth = New ArrayList From {strWidth}
        End With
        Return objInfo
    End Function

    Private Shared Function fszDraw(ByVal objInfo As uctDrawTexts.CLASS_TABLEINFO, ByVal bmp As Bitmap) As Size
        Dim szSize As Size
        Using g As Graphics = Graphics.FromImage(bmp)
            ' Draws with the top-left corner at 10,10; szSize receives the drawn table's size by
            ' reference.
            uctDrawTexts._DrawTable(g, Nothing, 10, 10, objInfo, szSize)
        End Using
        Return szSize
    End Function

    <Fact>
    Public Sub TwoColumns_SizeColoursAndRulesByTheirFlags()
        ' Column widths 60 and 40 add up to the asserted width of 100.
        Dim objInfo = fobjInfo("60" & uctDrawTexts.TABLE_SEPERATING_STRINGS1 & "40", "T1＃T2", "a＃b")
        Dim bmp As New Bitmap(300, 200)
        Dim szSize As Size = fszDraw(objInfo, bmp)
        Assert.Equal(100, szSize.Width)
        ' Two one-line rows of equal height: the horizontal rule lies at half the height.
        Dim intRule As Integer = 10 + szSize.Height \ 2
        ' x 65 lies inside the first column, which spans 10 to 70; y 12 is in the title row, and
        ' the next check reads the data row near its bottom.
        Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(65, 12).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(65, 10 + szSize.Height - 3).ToArgb)
        Assert.Equal(Color.Lime.ToArgb, bmp.GetPixel(65, intRule).ToArgb)
        ' x 10 is the left frame line.
        Assert.Equal(Color.Lime.ToArgb, bmp.GetPixel(10, intRule + 3).ToArgb)
        ' The vertical rule is off.
        Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(70, intRule + 3).ToArgb)

        ' Vertical rule on, a line colour left empty (the default gray), no title colour: the title
        ' row takes the back colour.
        objInfo.blnOnVerticalLine = True
        objInfo.blnTitleColor = False
        ' With the line colour empty, the rules are drawn in gray, as the next check shows.
        objInfo.sdcLineColor = Color.Empty
        fszDraw(objInfo, bmp)
        Assert.Equal(Color.Gray.ToArgb, bmp.GetPixel(70, intRule + 3).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(65, 12).ToArgb)
    End Sub

    <Fact>
    Public Sub SetWidth_WrapsWithWordWrap_AndCountsAtLeast32()
        ' The second width, 10, is below the minimum that is counted.
        Dim objInfo = fobjInfo("60" & uctDrawTexts.TABLE_SEPERATING_STRINGS1 & "10", "Title＃T", "a text far wider than sixty＃x")
        Dim szCut As Size = fszDraw(objInfo, New Bitmap(300, 300))
        objInfo.blnWordWrap = True
        Dim szWrap As Size = fszDraw(objInfo, New Bitmap(300, 300))
        ' 60 + 32: the second column's width of 10 is counted as 32, with or without wrapping.
        Assert.Equal(60 + 32, szCut.Width)
        Assert.Equal(60 + 32, szWrap.Width)
        ' Wrapping the long cell adds lines, so only the height grows.
        Assert.True(szWrap.Height > szCut.Height)
    End Sub

    <Fact>
    Public Sub DrawTextsDialog_TextMode_OpensOnScreen()
        Dim frm As New frmDrawTexts
        frm.letDrawText = True
        frm.letText = "abc"
        Dim blnShown As Boolean = False
        ' The timer fires inside the modal loop of ShowDialog, records whether the form is visible
        ' and then closes it.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 tmr.Stop()
                                 blnShown = frm.Visible
                                 frm.Close()
                             End Sub
        tmr.Start()
        frm.ShowDialog()
        Assert.True(blnShown)
        Assert.Equal("テキスト入力", frm.Text)
        ' Closing without confirming leaves letCancel True.
        Assert.True(frm.letCancel)
    End Sub

    <Fact>
    Public Sub TableDialog_PreviewFollowsTheTitleColourBox()
        Dim frm As New frmDrawTexts With {.letDrawText = False, .letOption = True, .letFont = New Font(FontFamily.GenericSansSerif, 10), _
                                          .letTitleColor = "#FF0000", .letBackColor = "#0000FF", .letLineColor = "#00FF00", .letForeColor = "#000000", _
                                          .letViewTitleColor = True, .letViewBackColor = True, .letArrayText = New ArrayList From {"T1＃T2", "a＃b"}}
        frm.Show()
        ' Find with True searches nested containers, so controls inside the user control are
        ' reached by name.
        Dim ctl As Control = frm.Controls.Find("UctDrawTexts1", True)(0)
        Dim pic As PictureBox = ctl.Controls.Find("PictureBox1", True)(0)
        ' The title row of the preview (drawn from 10,10) takes the title colour while the box is on.
        Assert.Equal(Color.Red.ToArgb, CType(pic.Image, Bitmap).GetPixel(14, 14).ToArgb)
        Dim imgOld As Image = pic.Image
        ' Unchecking the box redraws the preview at once, and the title row then takes the back
        ' colour.
        CType(ctl.Controls.Find("ckbTitleColor", True)(0), CheckBox).Checked = False
        Assert.Equal(Color.Blue.ToArgb, CType(pic.Image, Bitmap).GetPixel(14, 14).ToArgb)
        ' The screen-sized canvas of the preview before is released.
        Assert.Throws(Of ArgumentException)(Function() imgOld.Width)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ClipBoardBox_Unchecked_ConfirmLeavesTheClipboard()
        ' Puts known text on the clipboard, so that any change to it can be seen.
        Clipboard.SetText("before")
        Dim frm As New frmDrawTexts
        frm.letDrawText = True
        frm.letText = "abc"
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 tmr.Stop()
                                 ' From inside the modal loop, unchecks the clipboard box and then
                                 ' clicks Confirm.
                                 CType(frm.Controls.Find("ckbClipBoard", True)(0), CheckBox).Checked = False
                                 CType(frm.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("btnConfirm").PerformClick()
                             End Sub
        tmr.Start()
        frm.ShowDialog()
        ' Confirm leaves letCancel False, and with the box unchecked the clipboard keeps its
        ' earlier text.
        Assert.False(frm.letCancel)
        Assert.Equal("before", Clipboard.GetText())
    End Sub

End Class
