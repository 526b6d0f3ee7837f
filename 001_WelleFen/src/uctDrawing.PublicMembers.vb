' Partial class of a drawing user control that holds its public surface: the settable properties,
' the two DataTable schemas for drawing data, and entry points for a host form. The schema
' builders create the info and draw tables only when none exist, so _PresetDataTable can supply
' the shapes first. Most public methods are thin wrappers that either fire a menu item's click or
' set a drawing mode and pass it to sClick_Action. _MakeDrawingImage groups draw rows by image
' name, reloads each image into a scratch PictureBox and replays its rows, briefly repurposing
' letSelectedImageIndex. _ReLoad needs letUsingKey set before it is called.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class uctDrawing
  Inherits System.Windows.Forms.UserControl

#Region " Declarations "

  ''' <summary>
  ''' Shared, so one value serves every instance of the control.
  ''' </summary>
  Private Shared COLOR_MAKETRANSPARENT As System.Drawing.Color = Color.Magenta

  ''' <summary>
  ''' Builds the drawing-info schema with no rows: code01 and code02 as strings, item1 as Int64,
  ''' item2 to item7 as strings. It returns early when a table already exists, so a table set by
  ''' _PresetDataTable or by the host keeps its own shape.
  ''' </summary>
  Private Sub  sMake_DataTable_DrawInfo()

    If ( Not IsNothing(letDatDrawInfo)) Then Exit Sub

    letDatDrawInfo  = New DataTable("t_drawinfo" )
    letDatDrawInfo.Columns.Add("code01", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("code02", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("item1", System.Type.GetType("System.Int64" ))
    letDatDrawInfo.Columns.Add("item2", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("item3", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("item4", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("item5", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("item6", System.Type.GetType("System.String" ))
    letDatDrawInfo.Columns.Add("item7", System.Type.GetType("System.String" ))

  End Sub

  ''' <summary>
  ''' Builds the draw-record schema: seq_no Int64, code01 to code07 strings, item1 Int64, item2 to
  ''' item40 strings. Like the info table, it is created only when letDatDraw is still Nothing.
  ''' _MakeDrawingImage reads item5 of each row as the name of the image that row belongs to.
  ''' </summary>
  Private Sub  sMake_DataTable_Draw()

    If ( Not IsNothing(letDatDraw)) Then Exit Sub

    letDatDraw  = New DataTable("t_draw" )
    letDatDraw.Columns.Add("seq_no", System.Type.GetType("System.Int64" ))
    letDatDraw.Columns.Add("code01", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("code02", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("code03", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("code04", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("code05", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("code06", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("code07", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item1", System.Type.GetType("System.Int64" ))
    letDatDraw.Columns.Add("item2", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item3", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item4", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item5", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item6", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item7", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item8", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item9", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item10", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item11", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item12", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item13", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item14", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item15", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item16", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item17", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item18", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item19", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item20", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item21", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item22", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item23", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item24", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item25", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item26", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item27", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item28", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item29", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item30", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item31", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item32", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item33", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item34", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item35", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item36", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item37", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item38", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item39", System.Type.GetType("System.String" ))
    letDatDraw.Columns.Add("item40", System.Type.GetType("System.String" ))

  End Sub

#End Region 'Declarations


#Region " Properties "

  ''' <summary>
  ''' _ReLoad passes this key to clsCont._CheckControl, and a failed check hides the control.
  ''' </summary>
  Public Property letUsingKey As String
  Public Property letApplicationPath As String
  Public Property letImagePath As String
  Public Property letStampPath As String
  Public Property letVisibleMenu As Boolean
  Public Property letVisibleToopStrip As Boolean
  Public Property letVisibleComment As Boolean
  Public Property letSelectedImageOn As Boolean
  Public Property letLayerOn As Boolean
  Public Property letViewReferenceOn As Boolean
  Public Property letSelectionOne As Boolean
  Public Property letClearCompletlyAllRecords As Boolean
  Public Property letGridWidth As Integer
  Public Property letAlignPictureBox As Boolean
  ''' <summary>
  ''' Both tables are auto-properties, so a host can replace them at any time. The schema builders
  ''' skip any table that is already set.
  ''' </summary>
  Public Property letDatDrawInfo As DataTable
  Public Property letDatDraw As DataTable
  Public Property letCurrentDrawingType As ENUM_DRAWINGTYPE
  Public Property letDrawFont As System.Drawing.Font
  Public Property letDrawColor As System.Drawing.Color
  Public Property letDrawWidth As Integer
  Public Property letTransparent As Integer
  Public Property letStampDirection As Integer
  Public Property letClickPoint As Integer
  Public Property letShadow As Boolean
  ''' <summary>
  ''' Index into letImageNames. _MakeDrawingImage overwrites it while rendering and then puts it
  ''' back.
  ''' </summary>
  Public Property letSelectedImageIndex As Integer
  Public Property letSelectedStampIndex As Integer
  ''' <summary>
  ''' _MakeDrawingImage compares these names with the item5 value of each draw row.
  ''' </summary>
  Public Property letImageNames As String()
  Public Property letStampNames As String()
  Public Property letAutoCloseLayerTablePanel As Boolean
  Public Property letAllowDragDropRegistration As Boolean


#End Region 'Properties


#Region " Attach Events "

#End Region'Attach Events


#Region " Public Methods "

  ''' <summary>
  ''' DataTable.Clone copies columns and constraints but no rows, so the control starts with empty
  ''' tables shaped like the caller's. A Nothing argument raises NullReferenceException.
  ''' </summary>
  Public Sub _PresetDataTable(ByVal datDrawInfo As DataTable, ByVal datDraw As DataTable)

    letDatDrawInfo  = datDrawInfo.Clone()
    letDatDraw  = datDraw.Clone()

  End Sub

  ''' <summary>
  ''' A failed key check hides the control and skips initialization entirely. Otherwise form setup
  ''' runs before general setup, and the reload menu item is hidden afterwards.
  ''' </summary>
  Public Sub _ReLoad()
    If ( Not clsCont._CheckControl(letUsingKey)) Then
      Me.Visible  = False
      Exit Sub
    End If

    sInitialize_Form()
    sInitialize()

    mnuReLoad.Visible  = False

  End Sub

  ''' <summary>
  ''' Clears the displayed image reference and repaints at once, so the box shows nothing
  ''' afterwards.
  ''' </summary>
  Public Sub _ShutDown()

    PictureBox1.Image  = Nothing
    PictureBox1.Refresh()

  End Sub

  ''' <summary>
  ''' These wrappers route host calls through the same menu click handlers a user would trigger.
  ''' </summary>
  Public Sub _Click_OutputFile()
    mnuS2OutputImages.PerformClick()
  End Sub

  Public Sub _Click_LoadStamps()
    mnuS2LoadStamps.PerformClick()
  End Sub

  Public Sub _Click_LoadImages()
    mnuS2LoadImages.PerformClick()
  End Sub

  ''' <summary>
  ''' An index of -1 renders every image named in the draw rows; any other index renders only
  ''' letImageNames at that index. The result is Nothing when there is no draw table or no group
  ''' matches an image name. It is also Nothing on any failure, never a partial array.
  ''' </summary>
  Public Function  _MakeDrawingImage(Optional ByVal intSelectedIndex As Integer = - 1) As Image()
    If (IsNothing(letDatDraw)) Then Return Nothing

    Dim clcGroups As Collection
    Dim arrImages() As System.Drawing.Image
    ' letSelectedImageIndex is reused as the render target in the loop below and set back from
    ' this copy before every return after the loop starts.
    Dim intSelectedImageIndex_Bkup As Integer = letSelectedImageIndex

    arrImages  = Nothing

    ' One scratch PictureBox is reused for every group and disposed on each exit path.
    Dim pic As System.Windows.Forms.PictureBox  = New System.Windows.Forms.PictureBox()
    clcGroups  = New Collection

    Try
      ' Collects distinct item5 values in first-seen row order. For rows A, B, A this gives groups
      ' A then B; with a selected index naming B, it gives only B.
      If (intSelectedIndex =  - 1) Then
        For i As Integer = 0 To letDatDraw.Rows.Count() - 1
          Dim strName As String
          strName  = letDatDraw.Rows(i).Item("item5")
          ' Collection keys are case-insensitive, so names that differ only in case fall into one
          ' group.
          If ( Not clcGroups.Contains(strName)) Then
            clcGroups.Add(strName, strName)
          End If
        Next
      Else
        ' A DBNull item5, an index outside letImageNames or a Nothing name array throws here, and
        ' the Catch turns that into a warning and Nothing.
        For i As Integer = 0 To letDatDraw.Rows.Count() - 1
          Dim strName As String
          strName  = letDatDraw.Rows(i).Item("item5")
          If (strName = letImageNames(intSelectedIndex)) Then
            If ( Not clcGroups.Contains(strName)) Then
              clcGroups.Add(strName, strName)
              Exit For
            End If
          End If
        Next
      End If
    Catch ex As Exception
      clsCom._MsgWrn("イメージの生成に失敗しました。",ex.Message)
      pic.Dispose()
      Return Nothing
    End Try

    ' Collection is 1-based, so this loop runs from 1 to Count.
    For i As Integer = 1 To clcGroups.Count()

      ' A linear search takes the first image whose name equals the group. A group with no
      ' matching name stays at -1 and is skipped without error.
      letSelectedImageIndex  =  - 1
      For j As Integer = 0 To letImageNames.Count() - 1
        If (letImageNames(j) = clcGroups.Item(i)) Then
          letSelectedImageIndex  = j
          Exit For
        End If
      Next

      If (letSelectedImageIndex > - 1) Then

        ' If the image cannot be reloaded, the export also ends with Nothing after restoring the
        ' selection.
        If (fblnReImage_PictureBox(pic, letSelectedImageIndex)) Then
          ' A failed replay of the drawing rows aborts the whole export with Nothing, not a
          ' partial array; the selected image is restored first.
          If ( Not fblnRead_DrawDat(pic)) Then
            pic.Dispose()
            Me.letSelectedImageIndex  = intSelectedImageIndex_Bkup
            Return Nothing
          End If

          ' The array grows by one element per rendered group. For example, with one element,
          ' ReDim Preserve arrImages(1) makes two, and the new image goes at index 1. Output order
          ' follows group order.
          If (IsNothing(arrImages)) Then
            ReDim arrImages(0)
          Else
            ReDim Preserve arrImages(arrImages.Count())
          End If
          ' Stores the image the scratch box holds after the rows were replayed onto it.
          arrImages(arrImages.Count() - 1)  = pic.Image()
        Else
          pic.Dispose()
          Me.letSelectedImageIndex  = intSelectedImageIndex_Bkup
          Return Nothing
        End If

      End If

    Next

    ' On the success path the box is disposed and the caller's selection restored, just as on the
    ' failure paths.
    pic.Dispose()
    Me.letSelectedImageIndex  = intSelectedImageIndex_Bkup

    Return arrImages

  End Function

  ''' <summary>
  ''' Each call flips the flag, and the menu check mark is kept equal to it, so two calls return to
  ''' the start state.
  ''' </summary>
  Public Sub  _Click_CoodinatesLine()

    m_blnCurCoodinatesLine  = Not m_blnCurCoodinatesLine
    mnuS1CoodinatesLine.Checked  = m_blnCurCoodinatesLine

  End Sub

  Public Sub  _Click_GridLine()

    m_blnCurGridLine  = Not m_blnCurGridLine
    mnuS1GridLine.Checked  = m_blnCurGridLine

  End Sub

  ''' <summary>
  ''' Passes the flag on and discards the Boolean result, so the caller cannot tell whether an undo
  ''' happened.
  ''' </summary>
  Public Sub  _Click_Undo(Optional ByVal blnAllRecord As Boolean = True)

    fblnUndo_DrawDat(blnAllRecord)

  End Sub

  ''' <summary>
  ''' Resets to DRAW_NONE. This and every mode wrapper below pass -1 as the second argument to
  ''' sClick_Action.
  ''' </summary>
  Public Sub  _Click_Default()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_NONE

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  ''' <summary>
  ''' Like the mode wrappers that follow, it stores the mode in letCurrentDrawingType before calling
  ''' sClick_Action, so the property already holds the new mode during that call.
  ''' </summary>
  Public Sub  _Click_DrawText()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.text_text

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawLines()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_LINES

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawArrow()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_ARROW

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawSquareFrame()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_SQUARE_FRAME

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawSquare()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_SQUARE

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawCircleFrame()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_CIRCLE_FRAME

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawCircle()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_CIRCLE

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawTable()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_TABLE

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawSelectWord()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_SELECTWORD

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  Public Sub  _Click_DrawStamp()

    Me.letCurrentDrawingType  = ENUM_DRAWINGTYPE.DRAW_STAMP

    sClick_Action(Me.letCurrentDrawingType,  - 1)

  End Sub

  ''' <summary>
  ''' The range data is prepared before the mode switch, and its result is ignored, so the switch
  ''' happens either way. Unlike the drawing wrappers, the range wrappers leave
  ''' letCurrentDrawingType unchanged.
  ''' </summary>
  Public Sub  _Click_CopyRange()

    fblnSet_DrawRangeDat(ENUM_RANGE_ACTION.DO_COPY)
    sClick_Action(ENUM_DRAWINGTYPE.DRAW_RANGE_COPY,  - 1)

  End Sub

  ''' <summary>
  ''' Same order as the copy range: prepare the delete data, then enter the delete-range mode.
  ''' </summary>
  Public Sub  _Click_DeleteRange()

    fblnSet_DrawRangeDat(ENUM_RANGE_ACTION.DO_DELETE)
    sClick_Action(ENUM_DRAWINGTYPE.DRAW_RANGE_DELETE,  - 1)

  End Sub

  ''' <summary>
  ''' Same order again, with the horizontal in-line action and its matching range mode.
  ''' </summary>
  Public Sub  _Click_HolizontalInLineRange()

    fblnSet_DrawRangeDat(ENUM_RANGE_ACTION.DO_HOLIZONTAL_INLINE)
    sClick_Action(ENUM_DRAWINGTYPE.DRAW_RANGE_HOLIZONTAL,  - 1)

  End Sub

#End Region 'Public Methods


End Class
