''' <summary>
''' A user control that edits text in a RichTextBox and either keeps it as plain text with a chosen
''' font and colour or, when letDrawText is False, treats each line as a table row and previews it
''' as a drawn table in PictureBox1. Callers fill the let... properties (text, row list, width list,
''' letTableInfo) before the control loads or before _ReLoad. sInitialize_Settings copies them into
''' the controls while m_blnInitialize suppresses the change handlers, then sDrawing_ReviewTable
''' reads the controls back into the properties and redraws. Each later edit, checkbox, colour or
''' font change repeats that read-back and redraw, so the let... properties follow the current state
''' for the host. The shared _DrawTable and _DrawText render onto any Graphics, and the Close and
''' Confirm buttons raise events for the host.
''' </summary>
Public Class uctDrawTexts
    ''' <summary>
    ''' Fallback colours used when the matching CLASS_TABLEINFO colour is unset (Color.Empty); they
    ''' are shared by the instance code and the shared drawing methods.
    ''' </summary>
    Private Shared m_sdcDefaultBackColor As Color = Color.White
    Private Shared m_sdcDefaultTitleColor As Color = Color.Gainsboro
    Private Shared m_sdcDefaultLineColor As Color = Color.Gray
    Private Shared m_sdcDefaultForeColor As Color = Color.Black

    ''' <summary>
    ''' Layout values in pixels: the extra gap between text lines, the horizontal and vertical cell
    ''' padding on each side, and the narrowest column width _DrawTable allows.
    ''' </summary>
    Private Shared m_intLinesSpace As Integer = 4
    Private Shared m_intAddStartPosX As Integer = 3
    Private Shared m_intAddStartPosY As Integer = 3
    Private Shared m_intMininumWidth As Integer = 32
    ''' <summary>
    ''' Drawing settings for one table: flags for fills, rules and wrapping, four colours
    ''' (Color.Empty means use the default), the font, aryText with one row per item, and aryWidth,
    ''' whose first item holds the column width text.
    ''' </summary>
    Public Class CLASS_TABLEINFO
        Public fntFont As Font = New Font("ＭＳ ゴシック", 9)
        Public blnTitleColor As Boolean
        Public blnBackColor As Boolean
        Public blnOnFrameLine As Boolean
        Public blnOnHorizontalLine As Boolean
        Public blnOnVerticalLine As Boolean
        Public blnWordWrap As Boolean
        Public sdcLineColor As Color
        Public sdcTitleColor As Color
        Public sdcBackColor As Color
        Public sdcForeColor As Color
        Public aryWidth As ArrayList
        Public aryText As ArrayList
    End Class

    ''' <summary>
    ''' True selects plain-text mode, where the preview and options are hidden and the text is kept
    ''' as a single entry; False selects table mode.
    ''' </summary>
    Public Property letDrawText As Boolean = False
    ''' <summary>
    ''' In table mode, shows the options button that opens the settings panel.
    ''' </summary>
    Public Property letOption As Boolean = False
    Public Property letFont As Font = New Font("ＭＳ ゴシック", 9)
    Public Property letColor As Color = Color.Black

    ''' <summary>
    ''' Text loaded into the editor in text mode; after each redraw it holds the RichTextBox text in
    ''' either mode.
    ''' </summary>
    Public Property letText As String = ""
    ''' <summary>
    ''' In table mode sInitialize_Settings joins these items with CR LF into the editor;
    ''' sDrawing_ReviewTable rebuilds this list after each edit, with one item per line in table
    ''' mode or the whole text in text mode.
    ''' </summary>
    Public Property letArrayText As ArrayList = New ArrayList
    ''' <summary>
    ''' Column width text for the host; only item 0 is shown in txtWidth, and in text mode the list
    ''' is reset to a single -1.
    ''' </summary>
    Public Property letArrayWidth As ArrayList = New ArrayList
    Public Property letTableInfo As CLASS_TABLEINFO     'テーブルの描画情報

    'ユーザーコントロールからMainフォームに送られてくる情報定義
    Public Event Event_Close(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event Event_Confirm(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Const TABLE_SEPERATING_STRINGS1 As String = "%@"
    Public Const TABLE_SEPERATING_STRINGS2 As String = "$$$$$"
    ''' <summary>
    ''' Separates the cells within one row line.
    ''' </summary>
    Public Const TABLE_COLUMNS_SPACE As String = "＃"
    ''' <summary>
    ''' While True, the change handlers skip redrawing, so filling the controls during
    ''' initialization does not run sDrawing_ReviewTable before letTableInfo exists; it starts True
    ''' for handlers that fire before Load.
    ''' </summary>
    Private m_blnInitialize As Boolean = True
    ''' <summary>
    ''' Mirrors ckbClipBoard; when True, Confirm copies the editor text to the clipboard.
    ''' </summary>
    Private m_blnClipBoard As Boolean = True


    ''' <summary>
    ''' Reapplies the let... properties to the controls and redraws once; passing False keeps the
    ''' options panel's collapsed state. Call it after changing the properties of a control that has
    ''' already loaded.
    ''' </summary>
    Public Sub _ReLoad()
        m_blnInitialize = True
        sInitialize_Settings(False)
        m_blnInitialize = False
        sDrawing_ReviewTable()
    End Sub
    ''' <summary>
    ''' Same sequence as _ReLoad, but passing True so the options panel starts collapsed, then
    ''' focuses the editor.
    ''' </summary>
    Private Sub uctDrawTexts_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        m_blnInitialize = True
        sInitialize_Settings(True)
        m_blnInitialize = False
        sDrawing_ReviewTable()
        RichTextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Only shows or hides the preview panel; the preview itself is kept current by the other
    ''' handlers.
    ''' </summary>
    Private Sub btnReview_Click(sender As Object, e As System.EventArgs) Handles btnReview.Click
        SplitContainer1.Panel2Collapsed = Not SplitContainer1.Panel2Collapsed
    End Sub
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs)
        Me.SelectNextControl(Me, True, True, True, True)
    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        RaiseEvent Event_Close(sender, e)
    End Sub

    ''' <summary>
    ''' The host receives Event_Confirm before the copy happens. If the first SetText throws, the
    ''' clipboard is cleared and the copy is tried once more; a second failure is swallowed, so
    ''' Confirm raises no clipboard error.
    ''' </summary>
    Private Sub btnConfirm_Click(sender As System.Object, e As System.EventArgs) Handles btnConfirm.Click
        RaiseEvent Event_Confirm(sender, e)
        If (m_blnClipBoard = True) Then
            Dim blnFailed As Boolean = False
            Try
                Clipboard.SetText(RichTextBox1.Text)

            Catch ex As Exception
                blnFailed = True
            Finally

            End Try
            If blnFailed = True Then
                Try
                    Clipboard.Clear()
                    Clipboard.SetText(RichTextBox1.Text)
                Catch ex As Exception
                Finally

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog starts from the current font's name and size only, so style is not carried over,
    ''' and sizes are limited to 9 through 24 points. On OK the font goes to letFont and the editor
    ''' in text mode, or to letTableInfo.fntFont followed by a redraw in table mode.
    ''' </summary>
    Private Sub btnFont_Click(sender As System.Object, e As System.EventArgs) Handles btnFont.Click
        Dim fd As New FontDialog
        If letDrawText = True Then
            fd.Font = New Font(letFont.Name, letFont.Size)
        Else
            fd.Font = New Font(letTableInfo.fntFont.Name, letTableInfo.fntFont.Size)
        End If
        If letDrawText = True Then
            fd.Color = letColor
        Else
            fd.Color = letTableInfo.sdcForeColor
        End If
        fd.MaxSize = 24
        fd.MinSize = 9
        fd.FontMustExist = True
        fd.ShowColor = True
        fd.ShowEffects = False 'Color.Redの下線表示とか打ち消し線に設定出来る
        fd.ShowHelp = True
        fd.ShowApply = False
        fd.ScriptsOnly = False
        fd.FixedPitchOnly = False
        fd.AllowScriptChange = False
        fd.AllowSimulations = False
        fd.AllowVectorFonts = True
        fd.AllowVerticalFonts = False
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fntDialogFont As Font = fd.Font
            btnFont.Text = fntDialogFont.Name & "(" & fntDialogFont.Size & ")"
            If letDrawText = True Then
                letFont = fntDialogFont
                RichTextBox1.Font = fntDialogFont
                RichTextBox1.Update()

            Else
                letTableInfo.fntFont = fntDialogFont
                sDrawing_ReviewTable()


            End If
        End If
        fd.Dispose()
    End Sub

    ''' <summary>
    ''' btnColor.ForeColor stores the current text colour and seeds the dialog; the chosen colour
    ''' goes to the editor in text mode or to letTableInfo.sdcForeColor and a redraw in table mode.
    ''' </summary>
    Private Sub btnColor_Click(sender As System.Object, e As System.EventArgs) Handles btnColor.Click
        Dim cd As New ColorDialog
        cd.Color = btnColor.ForeColor
        cd.FullOpen = True
        If cd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sdcDialogColor As Color = cd.Color
            btnColor.ForeColor = sdcDialogColor
            If letDrawText = True Then
                letColor = sdcDialogColor
                RichTextBox1.ForeColor = sdcDialogColor
                RichTextBox1.Update()

            Else
                letTableInfo.sdcForeColor = sdcDialogColor
                sDrawing_ReviewTable()


            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets only the text-mode font and colour; table settings in letTableInfo survive, because
    ''' sInitialize_Settings builds defaults only when letTableInfo is Nothing.
    ''' </summary>
    Private Sub btnResetFormat_Click(sender As System.Object, e As System.EventArgs) Handles btnResetFormat.Click
        letFont = New Font("ＭＳ ゴシック", 9)
        letColor = Color.Black
        _ReLoad()
    End Sub

    ''' <summary>
    ''' Each edit rebuilds the property lists and redraws the preview, except while settings are
    ''' being loaded.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles RichTextBox1.TextChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        MsgBox("sampleuser test ここはPDFファイルを表示する　　1行目%Tはタイトル行  %Wから始まるのは幅を指定する")
    End Sub

    ''' <summary>
    ''' Redraws when the options panel opens, so the preview matches the current option controls.
    ''' </summary>
    Private Sub btnOption_Click(sender As System.Object, e As System.EventArgs) Handles btnOption.Click
        SplitContainer2.Panel2Collapsed = Not SplitContainer2.Panel2Collapsed
        If SplitContainer2.Panel2Collapsed = False Then
            sDrawing_ReviewTable()
        End If
    End Sub

    ''' <summary>
    ''' The label's ForeColor is where the chosen title colour lives; sDrawing_ReviewTable copies it
    ''' into letTableInfo only while ckbTitleColor is checked. A cancelled dialog still redraws
    ''' unless initializing.
    ''' </summary>
    Private Sub lblTitleColor_Click(sender As System.Object, e As System.EventArgs) Handles lblTitleColor.Click
        Dim cd As New ColorDialog
        cd.Color = btnColor.ForeColor
        cd.FullOpen = True
        If cd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblTitleColor.ForeColor = cd.Color
        End If
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    ''' <summary>
    ''' Works like the title colour label; the background colour reaches letTableInfo only while
    ''' ckbBackColor is checked.
    ''' </summary>
    Private Sub lblBackColor_Click(sender As System.Object, e As System.EventArgs) Handles lblBackColor.Click
        Dim cd As New ColorDialog
        cd.Color = btnColor.ForeColor
        cd.FullOpen = True
        If cd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblBackColor.ForeColor = cd.Color
        End If
        sDrawing_ReviewTable()
    End Sub

    ''' <summary>
    ''' The line colour is copied into letTableInfo on every redraw, whatever the checkboxes say.
    ''' </summary>
    Private Sub lblLineColor_Click(sender As System.Object, e As System.EventArgs) Handles lblLineColor.Click
        Dim cd As New ColorDialog
        cd.Color = btnColor.ForeColor
        cd.FullOpen = True
        If cd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblLineColor.ForeColor = cd.Color
        End If
        sDrawing_ReviewTable()
    End Sub

    Private Sub ckbTitleColor_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbTitleColor.CheckedChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    Private Sub ckbBackColor_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbBackColor.CheckedChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    Private Sub ckbOnFrameLine_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbOnFrameLine.CheckedChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    Private Sub ckbOnHorizontalLine_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbOnHorizontalLine.CheckedChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    Private Sub ckbOnVerticalLine_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbOnVerticalLine.CheckedChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    Private Sub ckbWordWrap_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbWordWrap.CheckedChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()

    End Sub

    ''' <summary>
    ''' Only updates the flag; no redraw is needed because the clipboard setting does not affect the
    ''' preview.
    ''' </summary>
    Private Sub ckbClipBoard_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbClipBoard.CheckedChanged
        m_blnClipBoard = ckbClipBoard.Checked
    End Sub

    ''' <summary>
    ''' Width text edits redraw at once; text that fails the numeric check in sDrawing_ReviewTable
    ''' leaves every column width automatic.
    ''' </summary>
    Private Sub txtWidth_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtWidth.TextChanged
        If m_blnInitialize = True Then
            Exit Sub
        End If
        sDrawing_ReviewTable()
    End Sub
    ''' <summary>
    ''' Handles both splitters, returning focus to the editor after a drag.
    ''' </summary>
    Private Sub SplitContainer2_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer2.SplitterMoved, SplitContainer1.SplitterMoved
        RichTextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Copies the let... properties into the controls. Callers set m_blnInitialize first, because
    ''' setting the checkboxes and RichTextBox1.Text fires the change handlers. blnInit True
    ''' collapses the options panel; False leaves it as the user left it.
    ''' </summary>
    Private Sub sInitialize_Settings(Optional blnInit As Boolean = False)

        If letDrawText = True Then
            btnOption.Visible = False
            btnReview.Visible = False
            SplitContainer1.Panel2Collapsed = True
            SplitContainer2.Panel2Collapsed = True

        Else
            If letOption = True Then
                btnOption.Visible = True
            Else
                btnOption.Visible = False
            End If
            btnReview.Visible = True
            SplitContainer1.Panel2Collapsed = False
            If blnInit = True Then
                SplitContainer2.Panel2Collapsed = True
            End If
        End If
        ' A missing letTableInfo gets default settings: every flag on, a preset font and colours,
        ' and no rows or widths yet.
        If IsNothing(letTableInfo) = True Then
            letTableInfo = New CLASS_TABLEINFO
            With letTableInfo
                .blnTitleColor = True
                .blnBackColor = True
                .blnOnFrameLine = True
                .blnOnHorizontalLine = True
                .blnOnVerticalLine = True
                .blnWordWrap = True
                .fntFont = New Font("ＭＳ ゴシック", 10)
                .sdcLineColor = Color.Silver
                .sdcForeColor = Color.Blue
                .sdcBackColor = Color.Bisque
                .sdcTitleColor = Color.Red
                .aryText = Nothing
                .aryWidth = Nothing
            End With
        End If
        ckbTitleColor.Checked = letTableInfo.blnTitleColor
        ckbBackColor.Checked = letTableInfo.blnBackColor
        ckbOnFrameLine.Checked = letTableInfo.blnOnFrameLine
        ckbOnHorizontalLine.Checked = letTableInfo.blnOnHorizontalLine
        ckbOnVerticalLine.Checked = letTableInfo.blnOnVerticalLine
        ckbWordWrap.Checked = letTableInfo.blnWordWrap
        ' An unset colour field is Color.Empty, whose Name is "0", so the shared default is shown
        ' instead; these labels seed the colours that sDrawing_ReviewTable writes back.
        Dim sdcBackColor As Color = m_sdcDefaultBackColor
        If letTableInfo.sdcBackColor.Name <> "0" Then
            sdcBackColor = letTableInfo.sdcBackColor
        End If
        Dim sdcForeColor As Color = m_sdcDefaultForeColor
        If letTableInfo.sdcForeColor.Name <> "0" Then
            sdcForeColor = letTableInfo.sdcForeColor
        End If
        Dim sdcLineColor As Color = m_sdcDefaultLineColor
        If letTableInfo.sdcLineColor.Name <> "0" Then
            sdcLineColor = letTableInfo.sdcLineColor
        End If
        Dim sdcTitleColor As Color = m_sdcDefaultTitleColor
        If letTableInfo.sdcTitleColor.Name <> "0" Then
            sdcTitleColor = letTableInfo.sdcTitleColor
        End If


        lblTitleColor.ForeColor = sdcTitleColor
        lblBackColor.ForeColor = sdcBackColor
        lblLineColor.ForeColor = sdcLineColor
        If letDrawText = True Then
            btnFont.Text = letFont.Name & "(" & letFont.Size & ")"
            btnColor.ForeColor = letColor
            RichTextBox1.Font = letFont
            RichTextBox1.ForeColor = letColor
            RichTextBox1.Text = letText
            RichTextBox1.Update()
        Else
            btnFont.Text = letTableInfo.fntFont.Name & "(" & letTableInfo.fntFont.Size & ")"
            btnColor.ForeColor = sdcForeColor
            ' Only the first width entry is shown, since _DrawTable reads only aryWidth(0).
            If IsNothing(letArrayWidth) = False AndAlso letArrayWidth.Count > 0 Then
                txtWidth.Text = letArrayWidth.Item(0)
            End If
            Dim strText As String = ""
            Dim strWork As String
            ' Rows are joined with CR LF into one editor text; setting it fires TextChanged, which
            ' m_blnInitialize suppresses.
            If IsNothing(letArrayText) = False Then
                For Each strWork In letArrayText
                    If strText <> "" Then
                        strText += Chr(13) & Chr(10)
                    End If
                    strText += strWork
                Next
            End If

            RichTextBox1.Text = strText
        End If
        ' The checkbox is only set here, never cleared; its CheckedChanged handler keeps
        ' m_blnClipBoard in step.
        If m_blnClipBoard = True Then
            ckbClipBoard.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Reads the option controls back into letTableInfo, rebuilds letText, letArrayText and
    ''' letArrayWidth from the editor, and in table mode redraws the preview. It needs letTableInfo
    ''' to exist, which sInitialize_Settings ensures.
    ''' </summary>
    Private Sub sDrawing_ReviewTable()
        '------[ Varient Declaration ]-----

        'Drawing Object
        Dim aryText As ArrayList = New ArrayList
        Dim aryWidth As ArrayList = New ArrayList


        '------[ Change Parameter ]----
        With letTableInfo
            .blnTitleColor = ckbTitleColor.Checked
            .blnBackColor = ckbBackColor.Checked
            .blnOnFrameLine = ckbOnFrameLine.Checked
            .blnOnHorizontalLine = ckbOnHorizontalLine.Checked
            .blnOnVerticalLine = ckbOnVerticalLine.Checked
            .blnWordWrap = ckbWordWrap.Checked
        End With

        ' Colours are copied only while their fill is enabled, so an unchecked fill keeps its
        ' previous colour in letTableInfo.
        If ckbTitleColor.Checked = True Then
            letTableInfo.sdcTitleColor = lblTitleColor.ForeColor
        End If
        If ckbBackColor.Checked = True Then
            letTableInfo.sdcBackColor = lblBackColor.ForeColor
        End If
        letTableInfo.sdcLineColor = lblLineColor.ForeColor
        'Column Width
        If txtWidth.Text <> "" AndAlso IsNumeric(txtWidth.Text.Replace(TABLE_SEPERATING_STRINGS1, "").Replace("-", "")) = True Then
            Dim aryWork() As String
            aryWork = Split(txtWidth.Text, TABLE_SEPERATING_STRINGS1)
            If aryWork.Length = 0 Then
            End If
            aryWidth.Add(txtWidth.Text)

        End If


        ' These lists are assigned before any rows are added; aryText is filled further down
        ' through the same reference, which is how the rows reach objWork and _DrawTable.
        letTableInfo.aryText = aryText
        letTableInfo.aryWidth = aryWidth

        '---- [ Review Text Set ]------- '''
        letText = RichTextBox1.Text


        ' Text mode keeps the whole text as one item with width -1 and draws no preview.
        If letDrawText = True Then
            letArrayText.Clear()
            letArrayWidth.Clear()
            letArrayText.Add(letText)
            letArrayWidth.Add(-1)
        Else
            PictureBox1.Refresh()
            '------[ Review Table Draw ]-----
            Dim blnWidthFlag As Boolean = False
            Dim i As Integer = 0

            'Line Count
            For i = 0 To RichTextBox1.Lines.Count - 1
                aryText.Add(RichTextBox1.Lines(i))
            Next
            ' The clones give the host lists separate from the ones letTableInfo holds.
            letArrayText = aryText.Clone
            letArrayWidth = aryWidth.Clone

            ' objWork copies the settings field by field, but the font and both lists are the same
            ' objects letTableInfo references.
            Dim objWork As New CLASS_TABLEINFO
            With objWork
                .blnTitleColor = letTableInfo.blnTitleColor
                .blnBackColor = letTableInfo.blnBackColor
                .blnOnFrameLine = letTableInfo.blnOnFrameLine
                .blnOnHorizontalLine = letTableInfo.blnOnHorizontalLine
                .blnOnVerticalLine = letTableInfo.blnOnVerticalLine
                .blnWordWrap = letTableInfo.blnWordWrap
                .fntFont = letTableInfo.fntFont
                .sdcLineColor = letTableInfo.sdcLineColor
                .sdcForeColor = letTableInfo.sdcForeColor
                .sdcBackColor = letTableInfo.sdcBackColor
                .sdcTitleColor = letTableInfo.sdcTitleColor
                .aryText = letTableInfo.aryText
                .aryWidth = letTableInfo.aryWidth

            End With

            ' The canvas of the preview before is released first.
            If Not IsNothing(PictureBox1.Image) Then PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
            ' The canvas is as large as the primary screen, so anything beyond that size is cut
            ' off, while PictureBox1 is then sized to the table plus a 10-pixel margin on each
            ' side.
            PictureBox1.Image = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)

            Dim g As Graphics = Graphics.FromImage(PictureBox1.Image)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias  'アンチエイリアス 

            Dim gUse As Graphics

            'Drawing Preview
            gUse = Graphics.FromImage(PictureBox1.Image)
            Dim szSize As New Size

            ' Draws at (10,10); szSize comes back as the table size, or 0 by 0 when the editor has
            ' no lines, which gives a 20 by 20 box.
            _DrawTable(g, gUse, 10, 10, objWork, szSize)
            PictureBox1.Width = szSize.Width + 20
            PictureBox1.Height = szSize.Height + 20
            g.Dispose()
            gUse.Dispose()
        End If


    End Sub
    ''' <summary>
    ''' Draws multi-line text from intX,intY, splitting on CR LF and stepping down by the line
    ''' height from clsPrintDrawing._GetDrawSizeHeight plus m_intLinesSpace. Text made only of line
    ''' breaks and half- or full-width spaces draws nothing.
    ''' </summary>
    Public Shared Sub _DrawText(ByVal g As Graphics, ByVal intX As Integer, ByVal intY As Integer, ByVal strText As String, _
                                ByVal objFont As Font, ByVal sdcForeColor As Color)
        If IsNothing(strText) = True Then
            Exit Sub
        End If
        If IsNothing(objFont) = True Then
            Exit Sub
        End If
        If IsNothing(sdcForeColor) = True Then
            Exit Sub
        End If
        If strText.Replace(Chr(13) & Chr(10), "").Replace(" ", "").Replace("　", "") = "" Then
            Exit Sub
        End If

        Dim sngHeight As Single = clsPrintDrawing._GetDrawSizeHeight(Color.Black, objFont)
        ' The Double quotient is turned into text for Integer.Parse, which needs a whole number:
        ' with m_intLinesSpace at 4 the first line starts 1 pixel down, and a value not divisible
        ' by 4 would not parse.
        Dim intYY As Integer = intY + Integer.Parse(m_intLinesSpace / 4)

        Dim blnFlag As Boolean = True
        Dim blnSend As Boolean = True
        Dim intLineCounter As Integer = -1
        Dim aryLine() As String = Split(strText, Chr(13) & Chr(10))
        Dim objBrush As New SolidBrush(sdcForeColor)
        For Each strLine In aryLine
            intLineCounter += 1
            g.DrawString(strLine, objFont, objBrush, intX, intYY)
            ' intYY is an Integer, so the running position is rounded to whole pixels after each
            ' line.
            intYY += sngHeight + m_intLinesSpace
        Next
        objBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the table at intX,intY on g (gUse, the callers' second Graphics on the same image, is
    ''' not drawn on again). Each line of aryText is a row (the first the title row), cut into cells
    ''' at TABLE_COLUMNS_SPACE. szSize returns the drawn size: the sum of the column widths by the
    ''' sum of the row heights.
    ''' </summary>
    Public Shared Sub _DrawTable(ByVal g As Graphics, ByVal gUse As Graphics, ByVal intX As Integer, ByVal intY As Integer, _
                                 ByVal objTableInfo As CLASS_TABLEINFO, ByRef szSize As Size)
        ' szSize is reset first so callers get 0 by 0 on every early exit.
        szSize = New Size(0, 0)
        If IsNothing(objTableInfo) = True OrElse IsNothing(objTableInfo.aryText) = True OrElse IsNothing(objTableInfo.fntFont) = True Then
            Exit Sub
        End If
        If objTableInfo.aryText.Count = 0 Then
            Exit Sub
        End If
        ' 未設定の色(Color.Empty)は既定色
        Dim sdcBackColor As Color = IIf(objTableInfo.sdcBackColor.Name <> "0", objTableInfo.sdcBackColor, m_sdcDefaultBackColor)
        Dim sdcTitleColor As Color = IIf(objTableInfo.sdcTitleColor.Name <> "0", objTableInfo.sdcTitleColor, m_sdcDefaultTitleColor)
        Dim sdcLineColor As Color = IIf(objTableInfo.sdcLineColor.Name <> "0", objTableInfo.sdcLineColor, m_sdcDefaultLineColor)
        Dim sdcForeColor As Color = IIf(objTableInfo.sdcForeColor.Name <> "0", objTableInfo.sdcForeColor, m_sdcDefaultForeColor)
        Dim objFont As Font = objTableInfo.fntFont
        Dim sngHeight As Single = clsPrintDrawing._GetDrawSizeHeight(Color.Black, objFont)

        'セル分割
        Dim aryRows As New ArrayList
        Dim intCols As Integer = 0
        For Each objLine As Object In objTableInfo.aryText
            Dim aryCell() As String = Split(CStr(objLine), TABLE_COLUMNS_SPACE)
            aryRows.Add(aryCell)
            intCols = Math.Max(intCols, aryCell.Length)
        Next

        '列幅 (-1 または未指定は列の最大文字幅、最低幅 m_intMininumWidth)
        Dim aryWidthText() As String = {}
        If IsNothing(objTableInfo.aryWidth) = False AndAlso objTableInfo.aryWidth.Count > 0 Then
            aryWidthText = Split(CStr(objTableInfo.aryWidth(0)), TABLE_SEPERATING_STRINGS1)
        End If
        Dim intWidth(intCols - 1) As Integer
        Dim blnSetWidth(intCols - 1) As Boolean
        For intCol As Integer = 0 To intCols - 1
            intWidth(intCol) = -1
            If intCol < aryWidthText.Length AndAlso IsNumeric(aryWidthText(intCol)) = True Then
                intWidth(intCol) = CInt(aryWidthText(intCol))
            End If
            blnSetWidth(intCol) = (intWidth(intCol) <> -1)
            ' An automatic column fits its widest cell plus padding: a cell measuring 40.2 pixels
            ' gives Ceiling 41 plus 3 on each side, 47.
            If blnSetWidth(intCol) = False Then
                For Each aryCell() As String In aryRows
                    If intCol < aryCell.Length Then
                        Dim sngWidth As Single = 0
                        clsPrintDrawing._GetDrawSizeWidth(aryCell(intCol), objFont, sdcForeColor, "", sngWidth)
                        intWidth(intCol) = Math.Max(intWidth(intCol), CInt(Math.Ceiling(sngWidth)) + m_intAddStartPosX * 2)
                    End If
                Next
            End If
            ' Every column, fixed or automatic, is at least m_intMininumWidth wide, so a fixed 20
            ' becomes 32.
            intWidth(intCol) = Math.Max(intWidth(intCol), m_intMininumWidth)
        Next

        '行毎のセル文字列(折り返し・切り詰め)と行の高さ
        Dim aryRowLines As New ArrayList
        Dim intHeight(aryRows.Count - 1) As Integer
        For intRow As Integer = 0 To aryRows.Count - 1
            Dim aryCell() As String = aryRows(intRow)
            Dim aryCellLines(intCols - 1) As ArrayList
            Dim intLines As Integer = 1
            For intCol As Integer = 0 To intCols - 1
                aryCellLines(intCol) = New ArrayList
                Dim strRest As String = ""
                If intCol < aryCell.Length Then strRest = aryCell(intCol)
                Dim sngInner As Single = intWidth(intCol) - m_intAddStartPosX * 2
                ' Fixed columns with wrapping are cut into pieces that fit sngInner; the loop
                ' treats the returned text as the leading part of strRest and removes that many
                ' characters. When nothing fits, one character is taken anyway, so the loop always
                ' advances.
                If blnSetWidth(intCol) = True AndAlso objTableInfo.blnWordWrap = True Then
                    Do While strRest <> ""
                        Dim strPart As String = clsPrintDrawing._GetDrawStringText(objFont, sdcForeColor, strRest, sngInner, False)
                        If strPart = "" Then strPart = strRest.Substring(0, 1)
                        aryCellLines(intCol).Add(strPart)
                        strRest = strRest.Substring(strPart.Length)
                    Loop
                ElseIf blnSetWidth(intCol) = True Then
                    aryCellLines(intCol).Add(clsPrintDrawing._GetDrawStringText(objFont, sdcForeColor, strRest, sngInner, True))
                Else
                    aryCellLines(intCol).Add(strRest)
                End If
                intLines = Math.Max(intLines, aryCellLines(intCol).Count)
            Next
            aryRowLines.Add(aryCellLines)
            ' Height is the padding plus the lines plus the gaps between them: 2 lines at 12.5
            ' pixels give 6 + 25 + 4 = 35.
            intHeight(intRow) = m_intAddStartPosY * 2 + CInt(Math.Ceiling(intLines * sngHeight)) + (intLines - 1) * m_intLinesSpace
        Next
        ' The table size is the sum of the column widths by the sum of the row heights; columns
        ' 80, 47 and 120 give a width of 247.
        szSize = New Size(intWidth.Sum, intHeight.Sum)

        '背景色、タイトル行の背景色
        If objTableInfo.blnBackColor = True Then
            g.FillRectangle(New SolidBrush(sdcBackColor), intX, intY, szSize.Width, szSize.Height)
        End If
        If objTableInfo.blnTitleColor = True Then
            g.FillRectangle(New SolidBrush(sdcTitleColor), intX, intY, szSize.Width, intHeight(0))
        End If
        '文字列
        Dim intYY As Integer = intY
        For intRow As Integer = 0 To aryRows.Count - 1
            Dim intXX As Integer = intX
            For intCol As Integer = 0 To intCols - 1
                ' Each cell's lines start below the top padding and step by line height plus
                ' m_intLinesSpace, matching the height formula above.
                Dim sngY As Single = intYY + m_intAddStartPosY
                For Each strLine As String In aryRowLines(intRow)(intCol)
                    g.DrawString(strLine, objFont, New SolidBrush(sdcForeColor), intXX + m_intAddStartPosX, sngY)
                    sngY += sngHeight + m_intLinesSpace
                Next
                intXX += intWidth(intCol)
            Next
            intYY += intHeight(intRow)
        Next
        '罫線(水平線、垂直線、枠線)
        Dim objPen As New Pen(sdcLineColor, 1)
        If objTableInfo.blnOnHorizontalLine = True Then
            intYY = intY
            For intRow As Integer = 0 To aryRows.Count - 2
                intYY += intHeight(intRow)
                g.DrawLine(objPen, intX, intYY, intX + szSize.Width - 1, intYY)
            Next
        End If
        If objTableInfo.blnOnVerticalLine = True Then
            Dim intXX As Integer = intX
            For intCol As Integer = 0 To intCols - 2
                intXX += intWidth(intCol)
                g.DrawLine(objPen, intXX, intY, intXX, intY + szSize.Height - 1)
            Next
        End If
        If objTableInfo.blnOnFrameLine = True Then
            ' Width and height minus 1 keep the 1-pixel frame inside the measured szSize.
            g.DrawRectangle(objPen, intX, intY, szSize.Width - 1, szSize.Height - 1)
        End If
        objPen.Dispose()

    End Sub

End Class
