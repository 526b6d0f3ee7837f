' Handles the mouse on PictureBox1, where users draw shapes and objects over the selected image. A
' press records the start point, a left-button drag previews the current drawing type, and the
' release builds a stcDrawData record, draws it, stores it with fblnSet_DrawDat and reloads the
' drawing data with fblnRead_DrawDat. A large drag with a non-shape tool leaves a dashed selection
' rectangle and sets m_blnCurRange; if m_blnCurRangeCopy is also set, the next release copies that
' range to the release point, and a right-button release undoes. The handlers share m_meaPosStart,
' m_meaPosEnd and the range flags, so MouseDown must run before MouseMove and MouseUp can act. The
' file also switches the selected image by file name or index, provides shared image-loading
' helpers, and routes toolbar buttons to the _Click_ methods.
Imports System.Drawing.Drawing2D

Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl

#Region "定数宣言"
    '座標線の色定義

#End Region


#Region " プロパティ実行 対 btnVerRange "
    ''' <summary>
    ''' 垂直(以下)選択時のクリックアクション 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub _Click_VerticalInLineRange()
        ' The range action is set before the drawing type is switched. The Boolean from
        ' fblnSet_DrawRangeDat is not checked, so the switch to vertical-range drawing happens
        ' either way.
        Call fblnSet_DrawRangeDat(ENUM_RANGE_ACTION.DO_VERTICAL_INLINE)
        Call sClick_Action(ENUM_DRAWINGTYPE.DRAW_RANGE_VERTICAL, -1)
    End Sub
#End Region


#Region " プロパティメソッド 対 btnLayerList "
    ''' <summary>
    ''' 画像ファイル名
    ''' </summary>
    Public Function _Change_SelectedImage(ByVal strFile As String) As Boolean
        ' Compares only the name part of strFile, since FileInfo.Name drops the directory, with
        ' each entry of letImageNames, ignoring case, and then hands the found index to the
        ' Integer overload. For example, "C:\img\Photo.PNG" with letImageNames {"a.png",
        ' "photo.png"} selects index 1. If nothing matches, the current image is reloaded. If
        ' letImageNames is empty, the loop never runs and the old index is used.
        Dim intIndex As Integer
        Dim blnRes As Boolean = True
        Dim strImageName As String
        Dim oFI As System.IO.FileInfo

        ' The index in use on entry is saved first, so it can serve both as the fallback when no
        ' name matches and as the value restored on failure. The -1 then marks "no match found
        ' yet".
        intIndex = letSelectedImageIndex
        letSelectedImageIndex = -1

        ' Exit For stops at the first match, so if a name appears twice, the lower index wins.
        For ii As Integer = 0 To letImageNames.Length - 1
            strImageName = letImageNames(ii)
            oFI = New System.IO.FileInfo(strFile)
            If strImageName.ToLower = oFI.Name.ToLower Then
                letSelectedImageIndex = ii
                Exit For
            End If
        Next
        ' No match was found, so the previous index is used and the current image is reloaded
        ' rather than cleared.
        If letSelectedImageIndex = -1 Then
            letSelectedImageIndex = intIndex
        End If

        ' The overload only rolls back to the index this search chose, not to the one in use on
        ' entry. That is why the entry value is restored again here when it fails.
        If _Change_SelectedImage(letSelectedImageIndex) Then
            blnRes = True
        Else
            letSelectedImageIndex = intIndex
            blnRes = False
        End If
        Return blnRes
    End Function

    ''' <summary>
    ''' 選択された画像表示（変更時）
    ''' </summary>
    Public Function _Change_SelectedImage(ByVal intSelectedIndex As Integer) As Boolean
        ' Loads the image at the given index into PictureBox1 through fblnReImage_PictureBox. It
        ' then clears any pending range selection and drag start, reloads the drawing data for
        ' that image, and relocates the picture box. If the image fails to load, the previous
        ' index comes back and False is returned. If the drawing data fails to load, a warning is
        ' shown and False is returned, but the new index and image stay in place.
        Dim intIndex As Integer

        intIndex = letSelectedImageIndex

        ' The field is updated before the load, so code that reads letSelectedImageIndex during
        ' the load already sees the new image.
        letSelectedImageIndex = intSelectedIndex

        If fblnReImage_PictureBox(PictureBox1, letSelectedImageIndex) = True Then
            ' A selection or press point made on the previous image must not carry over to the new
            ' one. MouseUp also treats a Nothing start point as "no press".
            m_blnCurRange = False
            m_meaPosStart = Nothing

            ' Passing Nothing reloads the drawing records for the image that is now selected.
            If fblnRead_DrawDat(Nothing) = False Then
                Call clsCom._MsgWrn("描画データの読み込みに失敗しました。", "")
                Return False
            End If
        Else
            ' The image could not be shown, so the index goes back to the one that matches what is
            ' still displayed.
            letSelectedImageIndex = intIndex
            Return False
        End If
        'openDrawingToolStripMenuItemの処理と同じ処理
        Call sReLocate_PictureBox()

        Return True
    End Function

    ''' <summary>
    ''' Returns the image for a file name. The name is lower-cased before it is compared with the
    ''' two built-in names, which map to embedded resources. The built-in stamp gets
    ''' COLOR_MAKETRANSPARENT made transparent, so that color does not cover the drawing when the
    ''' stamp is placed. Any other name is loaded from disk, and Nothing is returned when the file
    ''' does not exist.
    ''' </summary>
    Shared Function _GetImage(ByVal strPath As String, ByVal strFile As String) As System.Drawing.Image
        Dim imgReturnImage As System.Drawing.Image = Nothing
        Dim bmpImage As System.Drawing.Bitmap
        Dim strImageFName As String
        Select Case LCase(strFile)
            Case uctDrawing.DEFAULT_FIXED_IMAGENAME
                imgReturnImage = New System.Drawing.Bitmap(My.Resources.image_def1)
            Case uctDrawing.DEFAULT_FIXED_STAMPNAME
                bmpImage = New System.Drawing.Bitmap(My.Resources.stamp_def1)
                bmpImage.MakeTransparent(COLOR_MAKETRANSPARENT)
                imgReturnImage = bmpImage
            Case Else
                ' The path and the file name are joined with no separator, so strPath must already
                ' end with one. For example, "C:\img" & "a.png" gives "C:\imga.png".
                strImageFName = strPath & strFile
                If System.IO.File.Exists(strImageFName) Then
                    ' Image.FromFile keeps the file open for as long as the returned Image lives.
                    imgReturnImage = System.Drawing.Image.FromFile(strImageFName)
                End If
        End Select
        Return imgReturnImage
    End Function

    ''' <summary>
    ''' Follows the same name resolution as _GetImage but returns the extension, lower case and
    ''' without the dot. The built-in names report "png", and a missing file or a name with no
    ''' extension gives "". For example, "Photo.JPG" gives ".JPG", then "JPG", then "jpg".
    ''' </summary>
    Shared Function _GetImageExtension(ByVal strPath As String, ByVal strFile As String) As String
        Dim strReturn As String = ""
        Dim strImageFName As String
        Dim oFI As System.IO.FileInfo
        Select Case LCase(strFile)
            Case uctDrawing.DEFAULT_FIXED_IMAGENAME
                strReturn = "png"
            Case uctDrawing.DEFAULT_FIXED_STAMPNAME
                strReturn = "png"
            Case Else
                strImageFName = strPath & strFile
                If System.IO.File.Exists(strImageFName) Then
                    oFI = New System.IO.FileInfo(strImageFName)
                    strReturn = oFI.Extension.Replace(".", "")
                End If
        End Select
        Return strReturn.ToLower
    End Function

    ''' <summary>
    ''' Assigns the image to the PictureBox and reports success. If the assignment throws, the box
    ''' is cleared and False is returned instead of passing the exception on.
    ''' </summary>
    Shared Function _SetPictureBox(ByVal objPicturebox As PictureBox, ByVal objImage As System.Drawing.Image) As Boolean
        Dim blnReturn As Boolean = True
        Try
            objPicturebox.Image = objImage
        Catch ex As Exception
            blnReturn = False
            objPicturebox.Image = Nothing
        End Try
        Return blnReturn
    End Function
#End Region


#Region " フォームロード時 "
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Form-level setup runs before the general sInitialize, so keep that order when adding
        ' steps.
        Call sInitialize_Form()

        Call sInitialize()

    End Sub
#End Region


#Region " PictureBoxマウスイベント "
    ''' <summary>
    ''' A press starts a new gesture unless one of two modes is active. With a range copy pending,
    ''' the press is ignored, so the stored range and m_blnCurRange survive until MouseUp performs
    ''' the copy. In the reference view, the points are cleared, so MouseMove and MouseUp do
    ''' nothing.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseDown

        If m_blnCurRange = True AndAlso m_blnCurRangeCopy = True Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If Me.letViewReferenceOn Then
            m_meaPosStart = Nothing
            m_meaPosEnd = Nothing
            Exit Sub
        End If

        ' Start and end both point at the press, so a click with no movement gives a zero-size
        ' gesture. MouseUp measures drag distance from these two points.
        m_meaPosStart = e
        m_meaPosEnd = e

        ' A new press drops any earlier selection rectangle.
        m_blnCurRange = False

        ' The layer table panel is hidden only when auto-close is enabled, while the item
        ' selection panel and list are always hidden on a press.
        If letAutoCloseLayerTablePanel Then
            pnlLayerTable.Visible = False
        End If
        pnlSelectItem.Visible = False
        lstSelectItem.Visible = False
    End Sub

    ''' <summary>
    ''' The crosshair and selection rectangle are drawn straight onto the control with
    ''' CreateGraphics and are not part of the image. Refresh therefore wipes them when the pointer
    ''' leaves.
    ''' </summary>
    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        If m_blnCurCoodinatesLine = True Then
            PictureBox1.Refresh()
        End If
        ' An active selection is drawn again after that refresh, so it stays visible while the
        ' pointer is outside. If either point has been cleared, there is nothing to draw.
        If m_blnCurRange = True Then
            If IsNothing(m_meaPosStart) Or IsNothing(m_meaPosEnd) Then
                Exit Sub
            Else
                Dim pen As New System.Drawing.Pen(Me.COLOR_COODINATESLINE, 1)
                pen.DashStyle = Drawing2D.DashStyle.Dash
                Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
                g.DrawRectangle(pen, m_meaPosStart.X, m_meaPosStart.Y, m_meaPosEnd.X - m_meaPosStart.X, m_meaPosEnd.Y - m_meaPosStart.Y)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Redraws the temporary overlays on every move. It refreshes the box, draws the dashed
    ''' crosshair with a coordinate label, and then either previews the shape being dragged with the
    ''' left button or redraws the current selection rectangle. The preview builds the same
    ''' stcDrawData fields as MouseUp but only draws them, so nothing is stored until release.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseMove
        Dim g As System.Drawing.Graphics
        Dim pen As System.Drawing.Pen
        Dim font As System.Drawing.Font
        Dim stcDrawLine As stcDrawData
        Dim stcDrawSquare As stcDrawData
        Dim ppt As Pen

        ' With a range copy pending, the selection must stay fixed, so moves are ignored.
        If m_blnCurRange = True AndAlso m_blnCurRangeCopy = True Then
            Exit Sub
        End If

        If Me.letViewReferenceOn Then
            m_meaPosStart = Nothing
            m_meaPosEnd = Nothing
            Exit Sub
        End If

        Try
            ' Refresh first erases everything drawn by the previous move, so the preview follows
            ' the pointer instead of leaving trails.
            PictureBox1.Refresh()

            '現在の座標を描画
            If m_blnCurCoodinatesLine = True Then
                pen = New System.Drawing.Pen(Me.COLOR_COODINATESLINE, 1)
                pen.DashStyle = Drawing2D.DashStyle.Dot
                font = New System.Drawing.Font("ＭＳ ゴシック", 9, FontStyle.Regular)
                g = PictureBox1.CreateGraphics()
                g.DrawLine(pen, 0, e.Location.Y, 0 + PictureBox1.Width, e.Location.Y)
                g.DrawLine(pen, e.Location.X, 0, e.Location.X, e.Location.Y + PictureBox1.Height)
                ' The label is offset one pixel right and 13 pixels up, so it sits just above and
                ' right of the pointer. For example, at (120, 40) it reads "(120,40)" and is drawn
                ' at (121, 27).
                g.DrawString("(" & e.X & "," & e.Y & ")", font, Brushes.Gray, e.X + 1, e.Y - 13)
                g.Dispose()
                pen.Dispose()
                font.Dispose()
            End If

            Select Case e.Button
                Case MouseButtons.Left
                    '描画
                    ' The end point follows the pointer before the preview is drawn, so the preview
                    ' and the shape stored at MouseUp end where the pointer is.
                    m_meaPosEnd = e
                    g = PictureBox1.CreateGraphics()
                    g.SmoothingMode = SmoothingMode.AntiAlias

                    Select Case letCurrentDrawingType
                        Case ENUM_DRAWINGTYPE.DRAW_LINES, ENUM_DRAWINGTYPE.DRAW_ARROW
                            stcDrawLine = New stcDrawData()
                            ' The layer number comes from the first column of row
                            ' m_intCurrentLayer in dgvLayerTable.
                            stcDrawLine.strLayerNo = dgvLayerTable.Item(0, m_intCurrentLayer).Value
                            ' Apart from the layer, image, mode and position, the record is filled
                            ' with fixed defaults plus the current color, width, transparency,
                            ' shadow, stamp settings and font. MouseUp fills it the same way, so
                            ' the preview matches what is stored.
                            stcDrawLine.lngSubNo = CStr(-1)
                            stcDrawLine.lngSub2No = CStr(-1)
                            stcDrawLine.lngSub3No = CStr(-1)
                            stcDrawLine.lngSub4No = CStr(-1)
                            stcDrawLine.lngSub5No = CStr(-1)
                            stcDrawLine.strLayerTable = ""
                            stcDrawLine.strImageName = letImageNames(letSelectedImageIndex)
                            stcDrawLine.strDrawMode = draw_mode(letCurrentDrawingType)
                            ' For lines and arrows, intPosX2/intPosY2 hold the end point itself,
                            ' so the drag direction is kept.
                            stcDrawLine.intPosX = m_meaPosStart.X
                            stcDrawLine.intPosY = m_meaPosStart.Y
                            stcDrawLine.intPosX2 = m_meaPosEnd.X
                            stcDrawLine.intPosY2 = m_meaPosEnd.Y
                            stcDrawLine.strDrawColor = clsCom._GetRGB(letDrawColor)
                            stcDrawLine.intDrawWidth = letDrawWidth
                            stcDrawLine.intDrawTransparent = letTransparent
                            stcDrawLine.blnShadow = letShadow
                            stcDrawLine.strStampName = ""
                            stcDrawLine.intStampClickPoint = letClickPoint
                            stcDrawLine.intStampDirection = letStampDirection
                            stcDrawLine.blnDrawTextMode = True
                            stcDrawLine.strDrawText_FontName = letDrawFont.Name
                            stcDrawLine.sngDrawText_FontSize = letDrawFont.Size
                            stcDrawLine.intDrawText_FontStyle = 0
                            stcDrawLine.strDrawText_ForeColor = ""
                            stcDrawLine.strTextText = ""
                            stcDrawLine.blnTableOption = True
                            stcDrawLine.blnViewTitleColor = True
                            stcDrawLine.blnViewBackColor = True
                            stcDrawLine.blnOnFrameLine = True
                            stcDrawLine.blnOnHorizontalLine = True
                            stcDrawLine.blnOnVerticalLine = True
                            stcDrawLine.blnWordWrap = True
                            stcDrawLine.strBackColor = ""
                            stcDrawLine.strTitleColor = ""
                            stcDrawLine.strLineColor = ""
                            stcDrawLine.strTableText = ""
                            stcDrawLine.strTableWidth = ""

                            stcDrawLine.strBackupData = ""

                            Call fblnDraw_Object(g, letCurrentDrawingType, stcDrawLine, False, Nothing)

                        Case ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME, ENUM_DRAWINGTYPE.DRAW_SQUARE, ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME, ENUM_DRAWINGTYPE.DRAW_CIRCLE


                            stcDrawSquare = New stcDrawData()
                            stcDrawSquare.strLayerNo = dgvLayerTable.Item(0, m_intCurrentLayer).Value
                            stcDrawSquare.lngSubNo = CStr(-1)
                            stcDrawSquare.lngSub2No = CStr(-1)
                            stcDrawSquare.lngSub3No = CStr(-1)
                            stcDrawSquare.lngSub4No = CStr(-1)
                            stcDrawSquare.lngSub5No = CStr(-1)
                            stcDrawSquare.strLayerTable = ""
                            stcDrawSquare.strImageName = letImageNames(letSelectedImageIndex)
                            stcDrawSquare.strDrawMode = draw_mode(letCurrentDrawingType)
                            ' For rectangles and circles, the two corners are turned into a
                            ' top-left point plus width and height, so a drag in any direction
                            ' gives positive sizes. For example, start (100,80) and end (40,120)
                            ' give X=40, width 60, Y=80, height 40. When the coordinates are
                            ' equal, the Else branch gives size 0.
                            If m_meaPosEnd.X > m_meaPosStart.X Then
                                stcDrawSquare.intPosX = m_meaPosStart.X
                                stcDrawSquare.intPosX2 = m_meaPosEnd.X - m_meaPosStart.X
                            Else
                                stcDrawSquare.intPosX = m_meaPosEnd.X
                                stcDrawSquare.intPosX2 = m_meaPosStart.X - m_meaPosEnd.X
                            End If
                            If m_meaPosEnd.Y > m_meaPosStart.Y Then
                                stcDrawSquare.intPosY = m_meaPosStart.Y
                                stcDrawSquare.intPosY2 = m_meaPosEnd.Y - m_meaPosStart.Y
                            Else
                                stcDrawSquare.intPosY = m_meaPosEnd.Y
                                stcDrawSquare.intPosY2 = m_meaPosStart.Y - m_meaPosEnd.Y
                            End If

                            stcDrawSquare.strDrawColor = clsCom._GetRGB(letDrawColor)
                            stcDrawSquare.intDrawWidth = letDrawWidth
                            stcDrawSquare.intDrawTransparent = letTransparent
                            stcDrawSquare.blnShadow = letShadow
                            stcDrawSquare.strStampName = ""
                            stcDrawSquare.intStampClickPoint = letClickPoint
                            stcDrawSquare.intStampDirection = letStampDirection
                            stcDrawSquare.blnDrawTextMode = True
                            stcDrawSquare.strDrawText_FontName = letDrawFont.Name
                            stcDrawSquare.sngDrawText_FontSize = letDrawFont.Size
                            stcDrawSquare.intDrawText_FontStyle = 0
                            stcDrawSquare.strDrawText_ForeColor = ""
                            stcDrawSquare.strTextText = ""
                            stcDrawSquare.blnTableOption = True
                            stcDrawSquare.blnViewTitleColor = True
                            stcDrawSquare.blnViewBackColor = True
                            stcDrawSquare.blnOnFrameLine = True
                            stcDrawSquare.blnOnHorizontalLine = True
                            stcDrawSquare.blnOnVerticalLine = True
                            stcDrawSquare.blnWordWrap = True
                            stcDrawSquare.strBackColor = ""
                            stcDrawSquare.strTitleColor = ""
                            stcDrawSquare.strLineColor = ""
                            stcDrawSquare.strTableText = ""
                            stcDrawSquare.strTableWidth = ""

                            stcDrawSquare.strBackupData = ""

                            Call fblnDraw_Object(g, letCurrentDrawingType, stcDrawSquare, False, Nothing)

                        Case Else
                            ' Any other drawing type previews only a dashed rectangle from the
                            ' start point, with a signed width and height taken straight from the
                            ' two points.
                            ppt = New System.Drawing.Pen(Me.COLOR_COODINATESLINE, 1)
                            ppt.DashStyle = Drawing2D.DashStyle.Dash
                            g.DrawRectangle(ppt, m_meaPosStart.X, m_meaPosStart.Y, m_meaPosEnd.X - m_meaPosStart.X, m_meaPosEnd.Y - m_meaPosStart.Y)
                    End Select
                    ' Exit Sub skips the selection redraw below, because during a left drag the
                    ' preview replaces the selection.
                    g.Dispose()
                    Exit Sub
                Case Else
                    'continue
            End Select

            '選択範囲描画
            If m_blnCurRange Then
                Dim pen2 As New System.Drawing.Pen(Me.COLOR_COODINATESLINE, 1)
                pen2.DashStyle = Drawing2D.DashStyle.Dash
                Dim g2 As System.Drawing.Graphics = PictureBox1.CreateGraphics()
                g2.DrawRectangle(pen2, m_meaPosStart.X, m_meaPosStart.Y, m_meaPosEnd.X - m_meaPosStart.X, m_meaPosEnd.Y - m_meaPosStart.Y)
                g2.Dispose()
                pen2.Dispose()
            End If


        Catch ex As Exception
            ' Any exception is swallowed after a refresh clears partly drawn overlays, so one
            ' failed preview does not stop mouse handling.
            PictureBox1.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Finishes a gesture in one of three modes. A pending range copy is completed at the release
    ''' point. The reference view just clears the points. Otherwise, a left release stores a shape
    ''' or object, or leaves a selection rectangle, and a right release undoes. Every path ends at
    ''' LBL_EXIT, which resets the shift flag and disposes the Graphics.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseUp
        Dim g As System.Drawing.Graphics
        Dim pen As System.Drawing.Pen
        Dim font As System.Drawing.Font

        '空起動チェック
        If IsNothing(m_meaPosStart) Or IsNothing(m_meaPosEnd) Then
            Exit Sub
        End If

        Dim blnAllSuccessFlg As Boolean

        ' The Graphics is created before branching, so the shared exit can always dispose it.
        g = PictureBox1.CreateGraphics()

        If m_blnCurRange = True AndAlso m_blnCurRangeCopy = True Then

            ' The selected range is copied with the release point as the target, and the drawing
            ' data is then reloaded so the copy appears. Both failure cases show the same warning.
            If fblnCopy_RangeDrawDat(e.X, e.Y) = True Then
                If fblnRead_DrawDat(Nothing) = False Then
                    Call clsCom._MsgWrn("描画データの読み込みに失敗しました。", "")
                End If
            Else
                Call clsCom._MsgWrn("描画データの読み込みに失敗しました。", "")
            End If

            ' Both range flags are cleared after the copy, so the next press starts a normal
            ' gesture.
            Call sSet_DrawStartPosition()

            m_blnCurRange = False
            m_blnCurRangeCopy = False

        ElseIf Me.letViewReferenceOn Then
            m_meaPosStart = Nothing
            m_meaPosEnd = Nothing

        Else

            blnAllSuccessFlg = True

            g.Dispose()
            g = PictureBox1.CreateGraphics()
            '現在の座標を描画 
            If m_blnCurCoodinatesLine = True Then
                PictureBox1.Refresh()
                pen = New System.Drawing.Pen(Me.COLOR_COODINATESLINE, 1)
                pen.DashStyle = Drawing2D.DashStyle.Dot
                font = New System.Drawing.Font("ＭＳ ゴシック", 9, FontStyle.Regular)

                g.DrawLine(pen, PictureBox1.Location.X, e.Location.Y, PictureBox1.Location.X + PictureBox1.Width, e.Location.Y)
                g.DrawLine(pen, e.Location.X, PictureBox1.Location.Y, e.Location.X, e.Location.Y + PictureBox1.Height)

                g.DrawString("(" & e.X & "," & e.Y & ")", font, Brushes.Gray, e.X + 1, e.Y - 13)
                pen.Dispose()
                font.Dispose()
            End If
            g.Dispose()

            '描画 > 選択範囲の描画
            g = PictureBox1.CreateGraphics()
            PictureBox1.Refresh()
            Select Case e.Button
                Case MouseButtons.Left
                    '最後にレイヤ描画

                    Select Case letCurrentDrawingType
                        ' Lines and arrows are stored only when the drag moved more than 3 pixels
                        ' along X or Y. For example, start (10,10) and end (12,14) differ by 4 in
                        ' Y and are stored, while (10,10) to (12,12) is dropped as a click.
                        Case ENUM_DRAWINGTYPE.DRAW_LINES, ENUM_DRAWINGTYPE.DRAW_ARROW
                            '最小の長さ以上の時、
                            If Math.Abs(m_meaPosEnd.X - m_meaPosStart.X) > 3 Or _
                              Math.Abs(m_meaPosEnd.Y - m_meaPosStart.Y) > 3 Then

                                Dim stcDrawLine As New stcDrawData()
                                stcDrawLine.strLayerNo = dgvLayerTable.Item(0, m_intCurrentLayer).Value
                                stcDrawLine.lngSubNo = CStr(-1)
                                stcDrawLine.lngSub2No = CStr(-1)
                                stcDrawLine.lngSub3No = CStr(-1)
                                stcDrawLine.lngSub4No = CStr(-1)
                                stcDrawLine.lngSub5No = CStr(-1)
                                stcDrawLine.strLayerTable = ""
                                stcDrawLine.strImageName = letImageNames(letSelectedImageIndex)
                                stcDrawLine.strDrawMode = draw_mode(letCurrentDrawingType)
                                stcDrawLine.intPosX = m_meaPosStart.X
                                stcDrawLine.intPosY = m_meaPosStart.Y
                                stcDrawLine.intPosX2 = m_meaPosEnd.X
                                stcDrawLine.intPosY2 = m_meaPosEnd.Y
                                stcDrawLine.strDrawColor = clsCom._GetRGB(letDrawColor)
                                stcDrawLine.intDrawWidth = letDrawWidth
                                stcDrawLine.intDrawTransparent = letTransparent
                                stcDrawLine.blnShadow = letShadow
                                stcDrawLine.strStampName = ""
                                stcDrawLine.intStampClickPoint = letClickPoint
                                stcDrawLine.intStampDirection = letStampDirection
                                stcDrawLine.blnDrawTextMode = True
                                stcDrawLine.strDrawText_FontName = letDrawFont.Name
                                stcDrawLine.sngDrawText_FontSize = letDrawFont.Size
                                stcDrawLine.intDrawText_FontStyle = 0
                                stcDrawLine.strDrawText_ForeColor = ""
                                stcDrawLine.strTextText = ""
                                stcDrawLine.blnTableOption = True
                                stcDrawLine.blnViewTitleColor = True
                                stcDrawLine.blnViewBackColor = True
                                stcDrawLine.blnOnFrameLine = True
                                stcDrawLine.blnOnHorizontalLine = True
                                stcDrawLine.blnOnVerticalLine = True
                                stcDrawLine.blnWordWrap = True
                                stcDrawLine.strBackColor = ""
                                stcDrawLine.strTitleColor = ""
                                stcDrawLine.strLineColor = ""
                                stcDrawLine.strTableText = ""
                                stcDrawLine.strTableWidth = ""

                                stcDrawLine.strBackupData = ""

                                ' The shape is drawn right away and then saved. A save failure
                                ' clears blnAllSuccessFlg, which skips the reload further down.
                                Call fblnDraw_Object(g, letCurrentDrawingType, stcDrawLine, False, Nothing)

                                If fblnSet_DrawDat(letCurrentDrawingType, stcDrawLine) = False Then
                                    blnAllSuccessFlg = False
                                End If

                            End If

                        Case ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME, ENUM_DRAWINGTYPE.DRAW_SQUARE, ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME, ENUM_DRAWINGTYPE.DRAW_CIRCLE

                            ' Rectangles and circles use the same more-than-3-pixel rule and the
                            ' same top-left and size conversion as the preview.
                            If Math.Abs(m_meaPosEnd.X - m_meaPosStart.X) > 3 Or _
                              Math.Abs(m_meaPosEnd.Y - m_meaPosStart.Y) > 3 Then

                                Dim stcDrawSquare As New stcDrawData()
                                stcDrawSquare.strLayerNo = dgvLayerTable.Item(0, m_intCurrentLayer).Value
                                stcDrawSquare.lngSubNo = CStr(-1)
                                stcDrawSquare.lngSub2No = CStr(-1)
                                stcDrawSquare.lngSub3No = CStr(-1)
                                stcDrawSquare.lngSub4No = CStr(-1)
                                stcDrawSquare.lngSub5No = CStr(-1)
                                stcDrawSquare.strLayerTable = ""
                                stcDrawSquare.strImageName = letImageNames(letSelectedImageIndex)
                                stcDrawSquare.strDrawMode = draw_mode(letCurrentDrawingType)
                                If m_meaPosEnd.X > m_meaPosStart.X Then
                                    stcDrawSquare.intPosX = m_meaPosStart.X
                                    stcDrawSquare.intPosX2 = m_meaPosEnd.X - m_meaPosStart.X
                                Else
                                    stcDrawSquare.intPosX = m_meaPosEnd.X
                                    stcDrawSquare.intPosX2 = m_meaPosStart.X - m_meaPosEnd.X
                                End If
                                If m_meaPosEnd.Y > m_meaPosStart.Y Then
                                    stcDrawSquare.intPosY = m_meaPosStart.Y
                                    stcDrawSquare.intPosY2 = m_meaPosEnd.Y - m_meaPosStart.Y
                                Else
                                    stcDrawSquare.intPosY = m_meaPosEnd.Y
                                    stcDrawSquare.intPosY2 = m_meaPosStart.Y - m_meaPosEnd.Y
                                End If

                                stcDrawSquare.strDrawColor = clsCom._GetRGB(letDrawColor)
                                stcDrawSquare.intDrawWidth = letDrawWidth
                                stcDrawSquare.intDrawTransparent = letTransparent
                                stcDrawSquare.blnShadow = letShadow
                                stcDrawSquare.strStampName = ""
                                stcDrawSquare.intStampClickPoint = letClickPoint
                                stcDrawSquare.intStampDirection = letStampDirection
                                stcDrawSquare.blnDrawTextMode = True
                                stcDrawSquare.strDrawText_FontName = letDrawFont.Name
                                stcDrawSquare.sngDrawText_FontSize = letDrawFont.Size
                                stcDrawSquare.intDrawText_FontStyle = 0
                                stcDrawSquare.strDrawText_ForeColor = ""
                                stcDrawSquare.strTextText = ""
                                stcDrawSquare.blnTableOption = True
                                stcDrawSquare.blnViewTitleColor = True
                                stcDrawSquare.blnViewBackColor = True
                                stcDrawSquare.blnOnFrameLine = True
                                stcDrawSquare.blnOnHorizontalLine = True
                                stcDrawSquare.blnOnVerticalLine = True
                                stcDrawSquare.blnWordWrap = True
                                stcDrawSquare.strBackColor = ""
                                stcDrawSquare.strTitleColor = ""
                                stcDrawSquare.strLineColor = ""
                                stcDrawSquare.strTableText = ""
                                stcDrawSquare.strTableWidth = ""

                                stcDrawSquare.strBackupData = ""

                                Call fblnDraw_Object(g, letCurrentDrawingType, stcDrawSquare, False, Nothing)

                                If fblnSet_DrawDat(letCurrentDrawingType, stcDrawSquare) = False Then
                                    blnAllSuccessFlg = False
                                End If
                            End If

                        ' For all other types, the drag size decides what happens. If either side
                        ' is under 8 pixels, the gesture counts as a click, and text, table,
                        ' selected word and stamp objects are placed at the press point. If both
                        ' sides are 8 or more, a selection rectangle is made. For example, start
                        ' (50,50) and end (53,120) is a click, because X moved only 3.
                        Case Else


                            '選択範囲の表示
                            If Math.Abs(m_meaPosEnd.X - m_meaPosStart.X) < 8 Or _
                              Math.Abs(m_meaPosEnd.Y - m_meaPosStart.Y) < 8 Then

                                Select Case letCurrentDrawingType
                                    Case ENUM_DRAWINGTYPE.text_text, ENUM_DRAWINGTYPE.DRAW_TABLE, ENUM_DRAWINGTYPE.DRAW_SELECTWORD, ENUM_DRAWINGTYPE.DRAW_STAMP
                                        Dim stcDrawWord As New stcDrawData()
                                        stcDrawWord.strLayerNo = dgvLayerTable.Item(0, m_intCurrentLayer).Value
                                        stcDrawWord.lngSubNo = CStr(-1)
                                        stcDrawWord.lngSub2No = CStr(-1)
                                        stcDrawWord.lngSub3No = CStr(-1)
                                        stcDrawWord.lngSub4No = CStr(-1)
                                        stcDrawWord.lngSub5No = CStr(-1)
                                        stcDrawWord.strLayerTable = ""
                                        stcDrawWord.strImageName = letImageNames(letSelectedImageIndex)
                                        stcDrawWord.strDrawMode = draw_mode(letCurrentDrawingType)
                                        stcDrawWord.intPosX = m_meaPosStart.X
                                        stcDrawWord.intPosY = m_meaPosStart.Y
                                        stcDrawWord.intPosX2 = m_meaPosEnd.X
                                        stcDrawWord.intPosY2 = m_meaPosEnd.Y
                                        stcDrawWord.strDrawColor = clsCom._GetRGB(letDrawColor)
                                        stcDrawWord.intDrawWidth = letDrawWidth
                                        stcDrawWord.intDrawTransparent = letTransparent
                                        stcDrawWord.blnShadow = letShadow
                                        ' Only this click-placed object gets a stamp name, taken
                                        ' from the selected stamp index. Shapes store an empty
                                        ' one.
                                        stcDrawWord.strStampName = fstrGet_StampName(letSelectedStampIndex)
                                        stcDrawWord.intStampClickPoint = letClickPoint
                                        stcDrawWord.intStampDirection = letStampDirection
                                        stcDrawWord.blnDrawTextMode = True
                                        stcDrawWord.strDrawText_FontName = letDrawFont.Name
                                        stcDrawWord.sngDrawText_FontSize = letDrawFont.Size
                                        stcDrawWord.intDrawText_FontStyle = 0
                                        stcDrawWord.strDrawText_ForeColor = ""
                                        stcDrawWord.strTextText = ""
                                        stcDrawWord.blnTableOption = True
                                        stcDrawWord.blnViewTitleColor = True
                                        stcDrawWord.blnViewBackColor = True
                                        stcDrawWord.blnOnFrameLine = True
                                        stcDrawWord.blnOnHorizontalLine = True
                                        stcDrawWord.blnOnVerticalLine = True
                                        stcDrawWord.blnWordWrap = True
                                        stcDrawWord.strBackColor = ""
                                        stcDrawWord.strTitleColor = ""
                                        stcDrawWord.strLineColor = ""
                                        stcDrawWord.strTableText = ""
                                        stcDrawWord.strTableWidth = ""

                                        stcDrawWord.strBackupData = ""

                                        ' The object is saved only if drawing it succeeded. A
                                        ' failure in either step blocks the reload.
                                        If fblnDraw_Object(g, letCurrentDrawingType, stcDrawWord, False, Nothing) Then
                                            If fblnSet_DrawDat(letCurrentDrawingType, stcDrawWord) = False Then
                                                blnAllSuccessFlg = False
                                            End If
                                        Else
                                            blnAllSuccessFlg = False
                                        End If

                                    Case Else
                                End Select

                            Else

                                ' The dashed rectangle is drawn and m_blnCurRange is set. The jump
                                ' to LBL_EXIT skips clearing the points, so the corners stay for
                                ' the redraws in MouseMove and MouseLeave and for a later range
                                ' copy.
                                pen = New System.Drawing.Pen(Me.COLOR_COODINATESLINE, 1)
                                pen.DashStyle = DashStyle.Dash
                                Dim g2 As System.Drawing.Graphics = PictureBox1.CreateGraphics()
                                g2.DrawRectangle(pen, m_meaPosStart.X, m_meaPosStart.Y, m_meaPosEnd.X - m_meaPosStart.X, m_meaPosEnd.Y - m_meaPosStart.Y)
                                g2.Dispose()
                                pen.Dispose()
                                m_blnCurRange = True
                                GoTo LBL_EXIT '全体処理より強制終了
                            End If
                    End Select

                    ' Reload runs when every save succeeded, including when nothing was saved
                    ' because the drag was too short.
                    If blnAllSuccessFlg Then
                        If fblnRead_DrawDat(Nothing) = False Then
                            Call clsCom._MsgWrn("描画データの読み込みに失敗しました。", "")
                        End If
                    End If

                    ' The points are cleared, so moves without a press draw no leftover selection.
                    m_meaPosStart = Nothing
                    m_meaPosEnd = Nothing
                    blnAllSuccessFlg = True
                Case MouseButtons.Right
                    ' A right release undoes through fblnUndo_DrawDat. This path needs the start
                    ' point that MouseDown records for any button, and it leaves that point in
                    ' place.
                    If fblnUndo_DrawDat(True) = False Then
                        Call clsCom._MsgWrn("Undo(アンドゥ)の処理が失敗しました。一つ前の状態に戻すことができませんでした。", "")
                    End If

            End Select


        End If
LBL_EXIT:
        ' Every path reaches this label, including the selection jump, so the shift flag is always
        ' reset and the Graphics is always released.
        m_blnKeyDownShift = False
        g.Dispose()
        g = Nothing

    End Sub
#End Region


#Region " ボタン(Default) "
    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click

        ' Each toolbar button handler from here down only forwards to the matching _Click_ method,
        ' which switches the active drawing type.
        _Click_Default()

    End Sub
#End Region


#Region " ボタン(Stamp) "
    Private Sub btnStamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStamp.Click
        _Click_DrawStamp()


    End Sub
#End Region


#Region " ボタン(Text) "
    Private Sub btnText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnText.Click
        _Click_DrawText()
    End Sub
#End Region


#Region " ボタン(Line) "
    Private Sub btnLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLine.Click
        _Click_DrawLines()
    End Sub
#End Region


#Region " ボタン(Arrow) "
    Private Sub btnArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArrow.Click
        _Click_DrawArrow()
    End Sub
#End Region


#Region " ボタン(Circle) "
    Private Sub btnCircle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCircle.Click
        _Click_DrawCircle()
    End Sub
#End Region


#Region " ボタン(CircleFrame) "
    Private Sub btnCircleFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCircleFrame.Click
        _Click_DrawCircleFrame()
    End Sub
#End Region


#Region " ボタン(Square) "
    Private Sub btnSquare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquare.Click
        _Click_DrawSquare()

    End Sub
#End Region


#Region " ボタン(SquareFrame) "
    Private Sub btnSquareFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSquareFrame.Click
        _Click_DrawSquareFrame()
    End Sub
#End Region


#Region " ボタン(Table) "
    Private Sub btnTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTable.Click
        _Click_DrawTable()
    End Sub
#End Region


#Region " ボタン(Color) "
    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        ' FullOpen shows the custom-color part of the dialog at once.
        Dim objColor As New ColorDialog()
        objColor.FullOpen = True

        ' On OK, the chosen color goes to the button text as a visual cue and to letDrawColor,
        ' which later records store through clsCom._GetRGB. Cancel leaves both unchanged.
        If objColor.ShowDialog = DialogResult.OK Then
            btnColor.ForeColor = objColor.Color
            letDrawColor = objColor.Color
        End If
    End Sub
#End Region



End Class
