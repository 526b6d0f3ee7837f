' A Windows Forms user control for drawing, split across partial class files. This part declares
' the designer's toolbar buttons and menu items, the drawing colors, sizes and folder names, the
' selection and layer state, and four public events. The constructor must run InitializeComponent
' first and then fill in the non-constant settings and two 32-bit image lists of 64x48 thumbnails.
' Dispose releases the designer's component container and then the base control.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uctDrawing
    Inherits System.Windows.Forms.UserControl

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCoodinatesLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGridLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndoRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearAllRecords As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearCompletlyAllRecords As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuMain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS1CoodinatesLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS1GridLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS1UndoRecord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS1ClearAllRecords As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS1Option As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS2LoadStamps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS2LoadImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS2ReLoadStampsImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuS2OutputImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuS1End As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUndoRecordValidLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuReLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnShadow As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Size and Color structures cannot be declared Const in Visual Basic, so these are plain
    ''' fields, assigned in Sub New.
    ''' </summary>
    Private SIZE_IMAGELIST As System.Drawing.Size
    ''' <summary>
    ''' Line colors are fixed at construction. Magenta is assigned to COLOR_TRANSPARENT, a common
    ''' key color for pixels treated as see-through.
    ''' </summary>
    Private COLOR_COODINATESLINE As System.Drawing.Color
    Private COLOR_GRIDLINE As System.Drawing.Color
    Private COLOR_SELECTED_STAMP As System.Drawing.Color
    Private COLOR_TRANSPARENT As System.Drawing.Color
    Private COLOR_SHADOW As System.Drawing.Color
    ''' <summary>
    ''' Short prefixes for the width and transparency readouts, each followed by its value.
    ''' </summary>
    Private Const FORMAT_DRAWINGWIDTH As String = "W:"     '幅表示
    Private Const FORMAT_TRANSPARENT As String = "T:"       '透明表示
    ''' <summary>
    ''' Public, so other code can build the image and stamp folder paths from the same names.
    ''' </summary>
    Public Const NAME_IMAGEFOLDER As String = "IMG"         'イメージ保存フォルダ
    Public Const NAME_STAMPFOLDER As String = "STAMP"       'スタンプ保存フォルダ

    ''' <summary>
    ''' Fixed names for the default image and stamp entries.
    ''' </summary>
    Public Const DEFAULT_FIXED_IMAGENAME As String = "image_def1"
    Public Const DEFAULT_FIXED_STAMPNAME As String = "stamp_def1"
    ''' <summary>
    ''' Assigned in Sub New. Because it is Public, code outside the class can replace its elements.
    ''' </summary>
    Public NAMES_EXTENSION() As String           'フォルダから読込み可能な拡張子
    ''' <summary>
    ''' The enum names in value order, assigned in Sub New; code outside the class can change it
    ''' because it is Public.
    ''' </summary>
    Public draw_mode() As String   '描画タイプ
    ''' <summary>
    ''' The mode flags below are plain fields with no locking, so they are meant to be used only
    ''' from the UI thread.
    ''' </summary>
    Private m_lngSeqCount As Long               '描画シーティングカウンター()
    Private m_blnCurCoodinatesLine As Boolean   '座標線ON,OFF
    Private m_blnCurGridLine As Boolean         'グリッドラインON,OFF
    Private m_blnCurRange As Boolean            '範囲指定状態か
    Private m_blnCurRangeCopy As Boolean        '範囲コピー準備状態か（まだコピーしていない)
    ''' <summary>
    ''' The whole mouse argument objects are kept, so both the position and the button of the range
    ''' start and end stay available.
    ''' </summary>
    Private m_meaPosStart As MouseEventArgs     '範囲開始時MouseEventArgs
    Private m_meaPosEnd As MouseEventArgs       '範囲終了時MouseEventArgs
    Private m_imgImageList As ImageList         'イメージリスト
    Private m_imgStampList As ImageList         'スタンプリスト
    Private m_intCurrentLayer As Integer        '選択レイヤー
    Private m_blnVisibleLayerTable As Boolean   'レイヤーテーブル表示
    Private m_blnKeyDownShift As Boolean        'キーDOWN
    Private m_blnLayerTablePanelMove As Boolean 'レイヤーテーブルパネル 移動中
    Private m_pntLayerTablePanel As Point       'レイヤーテーブルパネル　開始座標
    Private m_pntCurrentCursor As Point         '現在のカーソル座標
    ''' <summary>
    ''' Shadow offsets, both set to 3 in the constructor.
    ''' </summary>
    Private m_intShadowPosX As Integer
    Private m_intShadowPosY As Integer

    ''' <summary>
    ''' Public events that a host form can subscribe to.
    ''' </summary>
    Public Event Event_DrawSomething As Event_DrawSomethingEventHandler
    Public Event Event_CalledDrawingText As Event_CalledDrawingTextEventHandler
    Public Event Event_CalledDrawingTable As Event_CalledDrawingTableEventHandler
    Public Event Event_End As Event_EndEventHandler

    ''' <summary>
    ''' InitializeComponent has to run first, because it creates the controls that the WithEvents
    ''' fields refer to.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        draw_mode = [Enum].GetNames(GetType(ENUM_DRAWINGTYPE))       '描画タイプ名（値の順）
        ' Search patterns with a leading wildcard, one for each readable image type. Both .jpg and
        ' .jpeg are listed because they are separate extensions.
        NAMES_EXTENSION = New String() {"*.bmp", "*.jpg", "*.jpeg", "*.png"}
        SIZE_IMAGELIST = New System.Drawing.Size(64, 48)
        COLOR_COODINATESLINE = Color.Red
        COLOR_GRIDLINE = Color.LightGray
        COLOR_SELECTED_STAMP = Color.LightPink
        COLOR_TRANSPARENT = Color.Magenta
        ' Alpha 96 of 255 makes the shadow black at about 38% opacity, so the content under it
        ' still shows through.
        COLOR_SHADOW = Color.FromArgb(96, Color.Black)
        m_intShadowPosX = 3
        m_intShadowPosY = 3
        ' Both lists are set up before any image is added. Every image added later is scaled to
        ' 64x48, and the 32-bit depth keeps its alpha channel.
        m_imgImageList = New ImageList()
        m_imgImageList.ColorDepth = ColorDepth.Depth32Bit
        m_imgImageList.ImageSize = SIZE_IMAGELIST
        m_imgStampList = New ImageList()
        m_imgStampList.ColorDepth = ColorDepth.Depth32Bit
        m_imgStampList.ImageSize = SIZE_IMAGELIST

    End Sub

#Region "プロパティ"


#End Region

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
