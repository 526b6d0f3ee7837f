' A dialog for entering either a single block of text or a table of cell texts, hosted in the
' UctDrawTexts1 control. The caller sets the let* properties before showing the form. On Load,
' sInitialize copies them into the control for the mode chosen by letDrawText; on confirm,
' sClick_Confirm checks for blank input and copies the control's values back. Colors travel as
' strings, going into the control through clsCom._GetColor and coming back through clsCom._GetRGB.
' letCancel starts True and is set False only after a successful confirm, so after the form closes
' the caller reads it to learn whether the other properties hold new input.
Option Explicit On
Option Strict On

Public Class frmDrawTexts

#Region "変数領域"

    ''' <summary>デフォルト色か</summary>
    Private _letDefaultColor As Boolean = False
    ''' <summary>
    ''' Read only in table mode. When True, the four colors handed to the control are Nothing
    ''' instead of being parsed from the color strings.
    ''' </summary>
    Public Property letDefaultColor() As Boolean
        Get
            Return _letDefaultColor
        End Get
        Set(ByVal value As Boolean)
            _letDefaultColor = value
        End Set
    End Property

    ''' <summary>キャンセルボタン操作か</summary>
    Private _letCancel As Boolean = True
    ''' <summary>
    ''' Starts True; Escape and the control's close event set it True again, and only a confirm that
    ''' passes validation sets it False.
    ''' </summary>
    Public Property letCancel() As Boolean
        Get
            Return _letCancel
        End Get
        Set(ByVal value As Boolean)
            _letCancel = value
        End Set
    End Property

    ''' <summary>テキスト描画か</summary>
    Private _letDrawText As Boolean = True
    ''' <summary>
    ''' Selects text mode (True) or table mode (False) for both loading and confirming, and is also
    ''' passed on to the control.
    ''' </summary>
    Public Property letDrawText() As Boolean
        Get
            Return _letDrawText
        End Get
        Set(ByVal value As Boolean)
            _letDrawText = value
        End Set
    End Property

    ''' <summary>オプション表示か</summary>
    Private _letOption As Boolean = False
    ''' <summary>
    ''' Passed to the control only in table mode.
    ''' </summary>
    Public Property letOption() As Boolean
        Get
            Return _letOption
        End Get
        Set(ByVal value As Boolean)
            _letOption = value
        End Set
    End Property

    ''' <summary>テキスト一覧</summary>
    Private _letArrayText As New ArrayList
    ''' <summary>
    ''' Holds the table cell texts; on a successful table confirm it is replaced by the control's
    ''' list.
    ''' </summary>
    Public Property letArrayText() As ArrayList
        Get
            Return _letArrayText
        End Get
        Set(ByVal value As ArrayList)
            _letArrayText = value
        End Set
    End Property

    ''' <summary>幅一覧</summary>
    Private _letArrayWidth As New ArrayList
    ''' <summary>
    ''' Holds the column widths, which are passed and replaced together with letArrayText.
    ''' </summary>
    Public Property letArrayWidth() As ArrayList
        Get
            Return _letArrayWidth
        End Get
        Set(ByVal value As ArrayList)
            _letArrayWidth = value
        End Set
    End Property

    ''' <summary>テキスト</summary>
    Private _letText As String = Nothing
    ''' <summary>
    ''' Used only in text mode, and replaced by the control's text on confirm.
    ''' </summary>
    Public Property letText() As String
        Get
            Return _letText
        End Get
        Set(ByVal value As String)
            _letText = value
        End Set
    End Property

    ''' <summary>フォント</summary>
    Private _letFont As New Font("ＭＳ ゴシック", 9)
    ''' <summary>
    ''' Defaults to a 9-point font. Both modes send it to the control and take the control's font
    ''' back on confirm.
    ''' </summary>
    Public Property letFont() As Font
        Get
            Return _letFont
        End Get
        Set(ByVal value As Font)
            _letFont = value
        End Set
    End Property

    ''' <summary>タイトル色表示か</summary>
    Private _letViewTitleColor As Boolean = False
    ''' <summary>
    ''' This flag and the five after it apply only in table mode, where they are copied into
    ''' CLASS_TABLEINFO on load and read back from it on confirm.
    ''' </summary>
    Public Property letViewTitleColor() As Boolean
        Get
            Return _letViewTitleColor
        End Get
        Set(ByVal value As Boolean)
            _letViewTitleColor = value
        End Set
    End Property

    ''' <summary>背景色表示か</summary>
    Private _letViewBackColor As Boolean = False
    Public Property letViewBackColor() As Boolean
        Get
            Return _letViewBackColor
        End Get
        Set(ByVal value As Boolean)
            _letViewBackColor = value
        End Set
    End Property

    ''' <summary>外枠か</summary>
    Private _letOnFrameLine As Boolean = True
    Public Property letOnFrameLine() As Boolean
        Get
            Return _letOnFrameLine
        End Get
        Set(ByVal value As Boolean)
            _letOnFrameLine = value
        End Set
    End Property

    ''' <summary>横罫線か</summary>
    Private _letOnHorizontalLine As Boolean = True
    Public Property letOnHorizontalLine() As Boolean
        Get
            Return _letOnHorizontalLine
        End Get
        Set(ByVal value As Boolean)
            _letOnHorizontalLine = value
        End Set
    End Property

    ''' <summary>縦罫線か</summary>
    Private _letOnVerticalLine As Boolean = True
    Public Property letOnVerticalLine() As Boolean
        Get
            Return _letOnVerticalLine
        End Get
        Set(ByVal value As Boolean)
            _letOnVerticalLine = value
        End Set
    End Property

    ''' <summary>ワードラップか</summary>
    Private _letWordWrap As Boolean = True
    Public Property letWordWrap() As Boolean
        Get
            Return _letWordWrap
        End Get
        Set(ByVal value As Boolean)
            _letWordWrap = value
        End Set
    End Property

    ''' <summary>タイトル色</summary>
    Private _letTitleColor As String
    ''' <summary>
    ''' Has no value until the caller sets it. In table mode without default colors it goes through
    ''' clsCom._GetColor, and on confirm it is overwritten with the control's title color.
    ''' </summary>
    Public Property letTitleColor() As String
        Get
            Return _letTitleColor
        End Get
        Set(ByVal value As String)
            _letTitleColor = value
        End Set
    End Property

    ''' <summary>背景色</summary>
    Private _letBackColor As String
    Public Property letBackColor() As String
        Get
            Return _letBackColor
        End Get
        Set(ByVal value As String)
            _letBackColor = value
        End Set
    End Property

    ''' <summary>罫線色</summary>
    Private _letLineColor As String
    Public Property letLineColor() As String
        Get
            Return _letLineColor
        End Get
        Set(ByVal value As String)
            _letLineColor = value
        End Set
    End Property

    ''' <summary>前景色</summary>
    Private _letForeColor As String
    ''' <summary>
    ''' The only color used in text mode; table mode uses it alongside the other three.
    ''' </summary>
    Public Property letForeColor() As String
        Get
            Return _letForeColor
        End Get
        Set(ByVal value As String)
            _letForeColor = value
        End Set
    End Property

#End Region

    '======================================================================

#Region "キー操作"

    ''' <summary>
    ''' Escape cancels and closes. F1 runs the same confirm path as the control's confirm event,
    ''' including its blank-input checks.
    ''' </summary>
    Private Sub frmDrawTexts_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                letCancel = True
                Me.Close()
            Case Keys.F1
                Call sClick_Confirm()
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmDrawTexts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 初期処理
        Call sInitialize()

    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sInitialize()

        Dim sdaTableInfo As uctDrawTexts.CLASS_TABLEINFO

        If letDrawText = True Then

            ' In text mode, only the mode flag, font, converted color and text go to the control
            ' before it reloads.
            Me.Text = "テキスト入力"
            With UctDrawTexts1
                .letDrawText = letDrawText
                .letFont = letFont
                .letColor = clsCom._GetColor(letForeColor)
                .letText = letText
                ._ReLoad()
            End With

        Else


            Me.Text = "テーブル(表)入力"

            ' A fresh table-info object is built from the form properties on every load.
            sdaTableInfo = New uctDrawTexts.CLASS_TABLEINFO()
            With sdaTableInfo
                .blnTitleColor = letViewTitleColor
                .blnBackColor = letViewBackColor
                .blnOnFrameLine = letOnFrameLine
                .blnOnHorizontalLine = letOnHorizontalLine
                .blnOnVerticalLine = letOnVerticalLine
                .blnWordWrap = letWordWrap
                .fntFont = letFont
                If letDefaultColor Then
                    ' デフォルト色を表示する場合は既定の色を採用
                    .sdcForeColor = Nothing
                    .sdcBackColor = Nothing
                    .sdcTitleColor = Nothing
                    .sdcLineColor = Nothing
                Else
                    .sdcForeColor = clsCom._GetColor(letForeColor)
                    .sdcBackColor = clsCom._GetColor(letBackColor)
                    .sdcTitleColor = clsCom._GetColor(letTitleColor)
                    .sdcLineColor = clsCom._GetColor(letLineColor)
                End If
                ' The lists go into the table info and, below, also straight to the control.
                .aryText = letArrayText
                .aryWidth = letArrayWidth
            End With
            With UctDrawTexts1
                .letOption = letOption
                .letDrawText = letDrawText
                .letArrayText = letArrayText
                .letArrayWidth = letArrayWidth
                .letTableInfo = sdaTableInfo
                ._ReLoad()
            End With

        End If

    End Sub

    ''' <summary>
    ''' Closing from inside the control counts as a cancel.
    ''' </summary>
    Private Sub UctDrawTexts1_Event_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles UctDrawTexts1.Event_Close
        Me.letCancel = True
        Me.Close()
    End Sub

    Private Sub UctDrawTexts1_Event_Confirm(ByVal sender As Object, ByVal e As System.EventArgs) Handles UctDrawTexts1.Event_Confirm
        Call sClick_Confirm()
    End Sub

    ''' <summary>
    ''' 確定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sClick_Confirm()

        Dim sdaTableInfo As uctDrawTexts.CLASS_TABLEINFO
        Dim blnValCheck As Boolean
        Dim strText As String


        If letDrawText = True Then
            ' Input counts as blank when nothing remains after removing CR LF pairs, half-width
            ' spaces and full-width spaces. A lone LF or a tab is not removed, so text made only
            ' of those passes.
            With UctDrawTexts1
                ' チェック
                If .letText.Replace(vbCrLf, "").Replace(" ", "").Replace("　", "") = "" Then
                    ' Failing validation shows a warning and leaves the form open with letCancel
                    ' unchanged.
                    Call clsCom._MsgWrn("未入力です。")
                    Exit Sub
                End If

                letText = .letText
                letFont = .letFont
                letForeColor = clsCom._GetRGB(.letColor)
            End With
        Else
            If UctDrawTexts1.letArrayText.Count = 0 Then
                Call clsCom._MsgWrn("未入力です。")
                Exit Sub
            End If

            blnValCheck = False
            For Each objVal As Object In UctDrawTexts1.letArrayText
                strText = CStr(objVal)
                If strText.Replace(vbCrLf, "").Replace(" ", "").Replace("　", "") = "" Then
                Else
                    blnValCheck = True
                    Exit For
                End If
            Next
            If blnValCheck = False Then
                Call clsCom._MsgWrn("未入力です。")
                Exit Sub
            End If

            '押し戻し
            sdaTableInfo = UctDrawTexts1.letTableInfo

            ' Every table setting the form exposes is taken back from the control's table info.
            ' Colors are turned back into strings even when letDefaultColor was True.
            With sdaTableInfo
                letViewTitleColor = .blnTitleColor
                letViewBackColor = .blnBackColor
                letOnFrameLine = .blnOnFrameLine
                letOnHorizontalLine = .blnOnHorizontalLine
                letOnVerticalLine = .blnOnVerticalLine
                letWordWrap = .blnWordWrap
                letFont = .fntFont
                letForeColor = clsCom._GetRGB(.sdcForeColor)
                letBackColor = clsCom._GetRGB(.sdcBackColor)
                letTitleColor = clsCom._GetRGB(.sdcTitleColor)
                letLineColor = clsCom._GetRGB(.sdcLineColor)
            End With

            ' The form's text and width lists are replaced by the control's lists.
            letArrayText = UctDrawTexts1.letArrayText
            letArrayWidth = UctDrawTexts1.letArrayWidth
        End If


        ' Reached only after every check above has passed.
        letCancel = False

        Me.Close()

    End Sub

End Class
