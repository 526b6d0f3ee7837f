<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOption))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnClose = New System.Windows.Forms.ToolStripButton
        Me.btnConfirm = New System.Windows.Forms.ToolStripButton
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoLoadImage2 = New System.Windows.Forms.RadioButton
        Me.rdoLoadImage1 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdoLocation3 = New System.Windows.Forms.RadioButton
        Me.rdoLocation2 = New System.Windows.Forms.RadioButton
        Me.rdoLocation1 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rdoStampLocation2 = New System.Windows.Forms.RadioButton
        Me.rdoStampLocation1 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.btnConfirm})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(514, 25)
        Me.ToolStrip1.TabIndex = 0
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
        '
        'btnConfirm
        '
        Me.btnConfirm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnConfirm.Image = CType(resources.GetObject("btnConfirm.Image"), System.Drawing.Image)
        Me.btnConfirm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(60, 22)
        Me.btnConfirm.Text = "設定(F1)"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox1)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox2)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox4)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 28)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(490, 272)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoLoadImage2)
        Me.GroupBox1.Controls.Add(Me.rdoLoadImage1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(444, 43)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "起動時"
        '
        'rdoLoadImage2
        '
        Me.rdoLoadImage2.AutoSize = True
        Me.rdoLoadImage2.Location = New System.Drawing.Point(225, 18)
        Me.rdoLoadImage2.Name = "rdoLoadImage2"
        Me.rdoLoadImage2.Size = New System.Drawing.Size(52, 16)
        Me.rdoLoadImage2.TabIndex = 11
        Me.rdoLoadImage2.TabStop = True
        Me.rdoLoadImage2.Text = "しない"
        Me.rdoLoadImage2.UseVisualStyleBackColor = True
        '
        'rdoLoadImage1
        '
        Me.rdoLoadImage1.AutoSize = True
        Me.rdoLoadImage1.Location = New System.Drawing.Point(177, 18)
        Me.rdoLoadImage1.Name = "rdoLoadImage1"
        Me.rdoLoadImage1.Size = New System.Drawing.Size(42, 16)
        Me.rdoLoadImage1.TabIndex = 10
        Me.rdoLoadImage1.TabStop = True
        Me.rdoLoadImage1.Text = "する"
        Me.rdoLoadImage1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(165, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "イメージの取込みダイアログを表示"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdoLocation3)
        Me.GroupBox2.Controls.Add(Me.rdoLocation2)
        Me.GroupBox2.Controls.Add(Me.rdoLocation1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 52)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 86)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "起動時"
        '
        'rdoLocation3
        '
        Me.rdoLocation3.AutoSize = True
        Me.rdoLocation3.Location = New System.Drawing.Point(216, 62)
        Me.rdoLocation3.Name = "rdoLocation3"
        Me.rdoLocation3.Size = New System.Drawing.Size(220, 16)
        Me.rdoLocation3.TabIndex = 12
        Me.rdoLocation3.TabStop = True
        Me.rdoLocation3.Text = "最後に表示していた位置・サイズとします。"
        Me.rdoLocation3.UseVisualStyleBackColor = True
        '
        'rdoLocation2
        '
        Me.rdoLocation2.AutoSize = True
        Me.rdoLocation2.Location = New System.Drawing.Point(216, 40)
        Me.rdoLocation2.Name = "rdoLocation2"
        Me.rdoLocation2.Size = New System.Drawing.Size(186, 16)
        Me.rdoLocation2.TabIndex = 11
        Me.rdoLocation2.TabStop = True
        Me.rdoLocation2.Text = "画面サイズに合わせて表示します。"
        Me.rdoLocation2.UseVisualStyleBackColor = True
        '
        'rdoLocation1
        '
        Me.rdoLocation1.AutoSize = True
        Me.rdoLocation1.Location = New System.Drawing.Point(216, 18)
        Me.rdoLocation1.Name = "rdoLocation1"
        Me.rdoLocation1.Size = New System.Drawing.Size(150, 16)
        Me.rdoLocation1.TabIndex = 10
        Me.rdoLocation1.TabStop = True
        Me.rdoLocation1.Text = "既定位置・サイズとします。"
        Me.rdoLocation1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(204, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "最初に表示するフォームの位置・サイズは、"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdoStampLocation2)
        Me.GroupBox4.Controls.Add(Me.rdoStampLocation1)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 144)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(444, 64)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "飾り付け"
        '
        'rdoStampLocation2
        '
        Me.rdoStampLocation2.AutoSize = True
        Me.rdoStampLocation2.Location = New System.Drawing.Point(285, 40)
        Me.rdoStampLocation2.Name = "rdoStampLocation2"
        Me.rdoStampLocation2.Size = New System.Drawing.Size(105, 16)
        Me.rdoStampLocation2.TabIndex = 11
        Me.rdoStampLocation2.TabStop = True
        Me.rdoStampLocation2.Text = "中央に合わせる。"
        Me.rdoStampLocation2.UseVisualStyleBackColor = True
        '
        'rdoStampLocation1
        '
        Me.rdoStampLocation1.AutoSize = True
        Me.rdoStampLocation1.Location = New System.Drawing.Point(285, 18)
        Me.rdoStampLocation1.Name = "rdoStampLocation1"
        Me.rdoStampLocation1.Size = New System.Drawing.Size(105, 16)
        Me.rdoStampLocation1.TabIndex = 10
        Me.rdoStampLocation1.TabStop = True
        Me.rdoStampLocation1.Text = "左上に合わせる。"
        Me.rdoStampLocation1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(273, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "スタンプの飾り付けは、クリックした位置をスタンプイメージの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 312)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnConfirm As System.Windows.Forms.ToolStripButton
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLoadImage2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLoadImage1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLocation3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLocation2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLocation1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoStampLocation2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStampLocation1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
