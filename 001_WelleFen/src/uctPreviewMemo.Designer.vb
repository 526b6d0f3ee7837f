<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctPreviewMemo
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnFirstPage = New System.Windows.Forms.Button()
        Me.btnPrevPage = New System.Windows.Forms.Button()
        Me.btnNextPage = New System.Windows.Forms.Button()
        Me.btnLastPage = New System.Windows.Forms.Button()
        Me.btnView1 = New System.Windows.Forms.Button()
        Me.btnView2 = New System.Windows.Forms.Button()
        Me.cmbZoom = New System.Windows.Forms.ComboBox()
        Me.btnReDraw = New System.Windows.Forms.Button()
        Me.PrintPreviewControl1 = New System.Windows.Forms.PrintPreviewControl()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFirstPage)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnPrevPage)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnNextPage)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnLastPage)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnView1)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnView2)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbZoom)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnReDraw)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(413, 29)
        Me.FlowLayoutPanel1.TabIndex = 8
        '
        'btnFirstPage
        '
        Me.btnFirstPage.AutoSize = True
        Me.btnFirstPage.Location = New System.Drawing.Point(3, 3)
        Me.btnFirstPage.Name = "btnFirstPage"
        Me.btnFirstPage.Size = New System.Drawing.Size(27, 22)
        Me.btnFirstPage.TabIndex = 10
        Me.btnFirstPage.Text = "<<"
        Me.btnFirstPage.UseVisualStyleBackColor = True
        '
        'btnPrevPage
        '
        Me.btnPrevPage.AutoSize = True
        Me.btnPrevPage.Location = New System.Drawing.Point(36, 3)
        Me.btnPrevPage.Name = "btnPrevPage"
        Me.btnPrevPage.Size = New System.Drawing.Size(21, 22)
        Me.btnPrevPage.TabIndex = 11
        Me.btnPrevPage.Text = "<"
        Me.btnPrevPage.UseVisualStyleBackColor = True
        '
        'btnNextPage
        '
        Me.btnNextPage.AutoSize = True
        Me.btnNextPage.Location = New System.Drawing.Point(63, 3)
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.Size = New System.Drawing.Size(21, 22)
        Me.btnNextPage.TabIndex = 12
        Me.btnNextPage.Text = ">"
        Me.btnNextPage.UseVisualStyleBackColor = True
        '
        'btnLastPage
        '
        Me.btnLastPage.AutoSize = True
        Me.btnLastPage.Location = New System.Drawing.Point(90, 3)
        Me.btnLastPage.Name = "btnLastPage"
        Me.btnLastPage.Size = New System.Drawing.Size(27, 22)
        Me.btnLastPage.TabIndex = 13
        Me.btnLastPage.Text = ">>"
        Me.btnLastPage.UseVisualStyleBackColor = True
        '
        'btnView1
        '
        Me.btnView1.AutoSize = True
        Me.btnView1.Location = New System.Drawing.Point(123, 3)
        Me.btnView1.Name = "btnView1"
        Me.btnView1.Size = New System.Drawing.Size(46, 23)
        Me.btnView1.TabIndex = 14
        Me.btnView1.Text = "1Page"
        Me.btnView1.UseVisualStyleBackColor = True
        '
        'btnView2
        '
        Me.btnView2.AutoSize = True
        Me.btnView2.Location = New System.Drawing.Point(175, 3)
        Me.btnView2.Name = "btnView2"
        Me.btnView2.Size = New System.Drawing.Size(52, 23)
        Me.btnView2.TabIndex = 15
        Me.btnView2.Text = "2Pages"
        Me.btnView2.UseVisualStyleBackColor = True
        '
        'cmbZoom
        '
        Me.cmbZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZoom.FormattingEnabled = True
        Me.cmbZoom.Location = New System.Drawing.Point(233, 3)
        Me.cmbZoom.Name = "cmbZoom"
        Me.cmbZoom.Size = New System.Drawing.Size(82, 20)
        Me.cmbZoom.TabIndex = 16
        '
        'btnReDraw
        '
        Me.btnReDraw.AutoSize = True
        Me.btnReDraw.Location = New System.Drawing.Point(321, 3)
        Me.btnReDraw.Name = "btnReDraw"
        Me.btnReDraw.Size = New System.Drawing.Size(51, 23)
        Me.btnReDraw.TabIndex = 17
        Me.btnReDraw.Text = "再描画"
        Me.btnReDraw.UseVisualStyleBackColor = True
        Me.btnReDraw.Visible = False
        '
        'PrintPreviewControl1
        '
        Me.PrintPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintPreviewControl1.Location = New System.Drawing.Point(0, 29)
        Me.PrintPreviewControl1.Name = "PrintPreviewControl1"
        Me.PrintPreviewControl1.Size = New System.Drawing.Size(413, 410)
        Me.PrintPreviewControl1.TabIndex = 9
        Me.PrintPreviewControl1.Visible = False
        '
        'uctPreviewMemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PrintPreviewControl1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "uctPreviewMemo"
        Me.Size = New System.Drawing.Size(413, 439)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    Friend WithEvents btnPrevPage As System.Windows.Forms.Button
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents btnView1 As System.Windows.Forms.Button
    Friend WithEvents btnView2 As System.Windows.Forms.Button
    Friend WithEvents cmbZoom As System.Windows.Forms.ComboBox
    Friend WithEvents btnReDraw As System.Windows.Forms.Button
    Friend WithEvents PrintPreviewControl1 As System.Windows.Forms.PrintPreviewControl

End Class
