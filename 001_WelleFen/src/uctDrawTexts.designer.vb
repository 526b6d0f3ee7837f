<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctDrawTexts
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uctDrawTexts))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.btnConfirm = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFont = New System.Windows.Forms.ToolStripButton()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.btnOption = New System.Windows.Forms.ToolStripButton()
        Me.btnReview = New System.Windows.Forms.ToolStripButton()
        Me.btnResetFormat = New System.Windows.Forms.ToolStripButton()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ckbClipBoard = New System.Windows.Forms.CheckBox()
        Me.lblLineColor = New System.Windows.Forms.Label()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.lblTitleColor = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.ckbWordWrap = New System.Windows.Forms.CheckBox()
        Me.ckbOnVerticalLine = New System.Windows.Forms.CheckBox()
        Me.ckbOnHorizontalLine = New System.Windows.Forms.CheckBox()
        Me.ckbOnFrameLine = New System.Windows.Forms.CheckBox()
        Me.ckbBackColor = New System.Windows.Forms.CheckBox()
        Me.ckbTitleColor = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.btnConfirm, Me.ToolStripSeparator1, Me.btnFont, Me.btnColor, Me.btnOption, Me.btnReview, Me.btnResetFormat, Me.btnHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(286, 25)
        Me.ToolStrip1.TabIndex = 12
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(77, 22)
        Me.btnClose.Text = "閉じる(Esc)"
        Me.btnClose.ToolTipText = "文字列入力を終了します。"
        '
        'btnConfirm
        '
        Me.btnConfirm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnConfirm.Image = CType(resources.GetObject("btnConfirm.Image"), System.Drawing.Image)
        Me.btnConfirm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(60, 22)
        Me.btnConfirm.Text = "決定(F1)"
        Me.btnConfirm.ToolTipText = "入力した文字列を採用します。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnFont
        '
        Me.btnFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFont.Image = CType(resources.GetObject("btnFont.Image"), System.Drawing.Image)
        Me.btnFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(108, 22)
        Me.btnFont.Text = "フォント＋サイズ"
        Me.btnFont.ToolTipText = "クリックすると、出力するフォント変更のダイアログを表示します。"
        '
        'btnColor
        '
        Me.btnColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnColor.Image = CType(resources.GetObject("btnColor.Image"), System.Drawing.Image)
        Me.btnColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(24, 22)
        Me.btnColor.Text = "■"
        Me.btnColor.ToolTipText = "クリックすると、出力するフォント色のダイアログを表示します。"
        '
        'btnOption
        '
        Me.btnOption.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOption.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOption.Image = CType(resources.GetObject("btnOption.Image"), System.Drawing.Image)
        Me.btnOption.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOption.Name = "btnOption"
        Me.btnOption.Size = New System.Drawing.Size(23, 22)
        Me.btnOption.Text = ">"
        Me.btnOption.ToolTipText = "オプション設定のメニューを表示します。"
        '
        'btnReview
        '
        Me.btnReview.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnReview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnReview.Image = CType(resources.GetObject("btnReview.Image"), System.Drawing.Image)
        Me.btnReview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReview.Name = "btnReview"
        Me.btnReview.Size = New System.Drawing.Size(23, 22)
        Me.btnReview.Text = "v"
        Me.btnReview.ToolTipText = "入力した文字列のレビューを表示します。"
        '
        'btnResetFormat
        '
        Me.btnResetFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnResetFormat.Image = CType(resources.GetObject("btnResetFormat.Image"), System.Drawing.Image)
        Me.btnResetFormat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnResetFormat.Name = "btnResetFormat"
        Me.btnResetFormat.Size = New System.Drawing.Size(24, 22)
        Me.btnResetFormat.Text = "標"
        Me.btnResetFormat.ToolTipText = "既定のフォント、サイズ、色に戻します。"
        '
        'btnHelp
        '
        Me.btnHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(23, 22)
        Me.btnHelp.Text = "h"
        Me.btnHelp.ToolTipText = "マニュアルを表示します。"
        Me.btnHelp.Visible = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Size = New System.Drawing.Size(536, 327)
        Me.SplitContainer2.SplitterDistance = 286
        Me.SplitContainer2.TabIndex = 22
        Me.SplitContainer2.TabStop = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.RichTextBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Size = New System.Drawing.Size(286, 302)
        Me.SplitContainer1.SplitterDistance = 150
        Me.SplitContainer1.TabIndex = 20
        Me.SplitContainer1.TabStop = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RichTextBox1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(284, 148)
        Me.RichTextBox1.TabIndex = 10
        Me.RichTextBox1.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(3, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(252, 129)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ckbClipBoard)
        Me.GroupBox1.Controls.Add(Me.lblLineColor)
        Me.GroupBox1.Controls.Add(Me.lblBackColor)
        Me.GroupBox1.Controls.Add(Me.lblTitleColor)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtWidth)
        Me.GroupBox1.Controls.Add(Me.ckbWordWrap)
        Me.GroupBox1.Controls.Add(Me.ckbOnVerticalLine)
        Me.GroupBox1.Controls.Add(Me.ckbOnHorizontalLine)
        Me.GroupBox1.Controls.Add(Me.ckbOnFrameLine)
        Me.GroupBox1.Controls.Add(Me.ckbBackColor)
        Me.GroupBox1.Controls.Add(Me.ckbTitleColor)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 296)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        '
        'ckbClipBoard
        '
        Me.ckbClipBoard.AutoSize = True
        Me.ckbClipBoard.Location = New System.Drawing.Point(6, 269)
        Me.ckbClipBoard.Name = "ckbClipBoard"
        Me.ckbClipBoard.Size = New System.Drawing.Size(120, 16)
        Me.ckbClipBoard.TabIndex = 20
        Me.ckbClipBoard.Text = "クリップボードにコピー"
        Me.ckbClipBoard.UseVisualStyleBackColor = True
        '
        'lblLineColor
        '
        Me.lblLineColor.AutoSize = True
        Me.lblLineColor.Location = New System.Drawing.Point(181, 62)
        Me.lblLineColor.Name = "lblLineColor"
        Me.lblLineColor.Size = New System.Drawing.Size(17, 12)
        Me.lblLineColor.TabIndex = 19
        Me.lblLineColor.Text = "■"
        '
        'lblBackColor
        '
        Me.lblBackColor.AutoSize = True
        Me.lblBackColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblBackColor.Location = New System.Drawing.Point(181, 41)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(17, 12)
        Me.lblBackColor.TabIndex = 13
        Me.lblBackColor.Text = "■"
        Me.ToolTip1.SetToolTip(Me.lblBackColor, "テーブルの背景色を変更するダイアログを表示します。")
        '
        'lblTitleColor
        '
        Me.lblTitleColor.AutoSize = True
        Me.lblTitleColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTitleColor.Location = New System.Drawing.Point(181, 19)
        Me.lblTitleColor.Name = "lblTitleColor"
        Me.lblTitleColor.Size = New System.Drawing.Size(17, 12)
        Me.lblTitleColor.TabIndex = 11
        Me.lblTitleColor.Text = "■"
        Me.ToolTip1.SetToolTip(Me.lblTitleColor, "タイトル行の背景色を変更するダイアログを表示します。")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(226, 48)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "列幅 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　区切り文字 %@ で列毎に幅を指定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　-1:列毎の最大文字数幅を自動設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　最低幅は32で" & _
            "す。"
        '
        'txtWidth
        '
        Me.txtWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWidth.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtWidth.Location = New System.Drawing.Point(6, 212)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(228, 19)
        Me.txtWidth.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtWidth, "列幅を指定します。指定しない場合は、入力した文字列の最大幅を列幅として採用します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "複数の列を指定した場合、区切り文字（%@）で幅値を入力してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "最低幅は32としています。それより小さい数値を入力し" & _
                "たときは、32として扱われます。")
        '
        'ckbWordWrap
        '
        Me.ckbWordWrap.AutoSize = True
        Me.ckbWordWrap.Location = New System.Drawing.Point(6, 128)
        Me.ckbWordWrap.Name = "ckbWordWrap"
        Me.ckbWordWrap.Size = New System.Drawing.Size(218, 16)
        Me.ckbWordWrap.TabIndex = 17
        Me.ckbWordWrap.Text = "列幅の指定時に文字列の折り返しを行う"
        Me.ToolTip1.SetToolTip(Me.ckbWordWrap, "下記、列幅を指定しているときに列幅を超える文字列を指定した場合、折り返して表示します。")
        Me.ckbWordWrap.UseVisualStyleBackColor = True
        '
        'ckbOnVerticalLine
        '
        Me.ckbOnVerticalLine.AutoSize = True
        Me.ckbOnVerticalLine.Location = New System.Drawing.Point(6, 106)
        Me.ckbOnVerticalLine.Name = "ckbOnVerticalLine"
        Me.ckbOnVerticalLine.Size = New System.Drawing.Size(146, 16)
        Me.ckbOnVerticalLine.TabIndex = 16
        Me.ckbOnVerticalLine.Text = "罫線の垂直線を描画する"
        Me.ToolTip1.SetToolTip(Me.ckbOnVerticalLine, "罫線の垂直線を描画します。")
        Me.ckbOnVerticalLine.UseVisualStyleBackColor = True
        '
        'ckbOnHorizontalLine
        '
        Me.ckbOnHorizontalLine.AutoSize = True
        Me.ckbOnHorizontalLine.Location = New System.Drawing.Point(6, 84)
        Me.ckbOnHorizontalLine.Name = "ckbOnHorizontalLine"
        Me.ckbOnHorizontalLine.Size = New System.Drawing.Size(146, 16)
        Me.ckbOnHorizontalLine.TabIndex = 15
        Me.ckbOnHorizontalLine.Text = "罫線の水平線を描画する"
        Me.ToolTip1.SetToolTip(Me.ckbOnHorizontalLine, "罫線の水平線を描画します。")
        Me.ckbOnHorizontalLine.UseVisualStyleBackColor = True
        '
        'ckbOnFrameLine
        '
        Me.ckbOnFrameLine.AutoSize = True
        Me.ckbOnFrameLine.Location = New System.Drawing.Point(6, 62)
        Me.ckbOnFrameLine.Name = "ckbOnFrameLine"
        Me.ckbOnFrameLine.Size = New System.Drawing.Size(134, 16)
        Me.ckbOnFrameLine.TabIndex = 14
        Me.ckbOnFrameLine.Text = "罫線の枠線を描画する"
        Me.ToolTip1.SetToolTip(Me.ckbOnFrameLine, "罫線の枠線を描画します。")
        Me.ckbOnFrameLine.UseVisualStyleBackColor = True
        '
        'ckbBackColor
        '
        Me.ckbBackColor.AutoSize = True
        Me.ckbBackColor.Location = New System.Drawing.Point(6, 40)
        Me.ckbBackColor.Name = "ckbBackColor"
        Me.ckbBackColor.Size = New System.Drawing.Size(160, 16)
        Me.ckbBackColor.TabIndex = 12
        Me.ckbBackColor.Text = "テーブルの背景色を指定する"
        Me.ToolTip1.SetToolTip(Me.ckbBackColor, "テーブルの背景色を指定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "チェックを外すと、背景色をクリアし、透明色になります。")
        Me.ckbBackColor.UseVisualStyleBackColor = True
        '
        'ckbTitleColor
        '
        Me.ckbTitleColor.AutoSize = True
        Me.ckbTitleColor.Location = New System.Drawing.Point(6, 18)
        Me.ckbTitleColor.Name = "ckbTitleColor"
        Me.ckbTitleColor.Size = New System.Drawing.Size(169, 16)
        Me.ckbTitleColor.TabIndex = 10
        Me.ckbTitleColor.Text = "タイトル行の背景色を指定する"
        Me.ToolTip1.SetToolTip(Me.ckbTitleColor, "タイトル行の背景色を指定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "チェックを外すと、テーブルの背景色に属しま" & _
                "す。")
        Me.ckbTitleColor.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(246, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "　■テーブルの描画設定"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'uctDrawTexts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer2)
        Me.Name = "uctDrawTexts"
        Me.Size = New System.Drawing.Size(536, 327)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnConfirm As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReview As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnResetFormat As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOption As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents ckbWordWrap As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOnVerticalLine As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOnHorizontalLine As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOnFrameLine As System.Windows.Forms.CheckBox
    Friend WithEvents ckbBackColor As System.Windows.Forms.CheckBox
    Friend WithEvents ckbTitleColor As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents lblTitleColor As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblLineColor As System.Windows.Forms.Label
    Friend WithEvents ckbClipBoard As System.Windows.Forms.CheckBox

End Class
