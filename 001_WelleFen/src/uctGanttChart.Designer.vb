<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctGanttChart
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlBRPanel = New System.Windows.Forms.Panel
        Me.pbxBRPictureBox = New System.Windows.Forms.PictureBox
        Me.pnlTLPanel = New System.Windows.Forms.Panel
        Me.pbxTLPictureBox = New System.Windows.Forms.PictureBox
        Me.pnlBLPanel = New System.Windows.Forms.Panel
        Me.pbxBLPictureBox = New System.Windows.Forms.PictureBox
        Me.pnlTRPanel = New System.Windows.Forms.Panel
        Me.pbxTRPictureBox = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.pnlBRPanel.SuspendLayout()
        CType(Me.pbxBRPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTLPanel.SuspendLayout()
        CType(Me.pbxTLPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBLPanel.SuspendLayout()
        CType(Me.pbxBLPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTRPanel.SuspendLayout()
        CType(Me.pbxTRPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Red
        Me.Panel1.Controls.Add(Me.pnlBRPanel)
        Me.Panel1.Controls.Add(Me.pnlTLPanel)
        Me.Panel1.Controls.Add(Me.pnlBLPanel)
        Me.Panel1.Controls.Add(Me.pnlTRPanel)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(537, 341)
        Me.Panel1.TabIndex = 6
        '
        'pnlBRPanel
        '
        Me.pnlBRPanel.AutoScroll = True
        Me.pnlBRPanel.BackColor = System.Drawing.Color.Beige
        Me.pnlBRPanel.Controls.Add(Me.pbxBRPictureBox)
        Me.pnlBRPanel.Location = New System.Drawing.Point(250, 166)
        Me.pnlBRPanel.Name = "pnlBRPanel"
        Me.pnlBRPanel.Size = New System.Drawing.Size(249, 139)
        Me.pnlBRPanel.TabIndex = 3
        '
        'pbxBRPictureBox
        '
        Me.pbxBRPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.pbxBRPictureBox.Name = "pbxBRPictureBox"
        Me.pbxBRPictureBox.Size = New System.Drawing.Size(148, 72)
        Me.pbxBRPictureBox.TabIndex = 0
        Me.pbxBRPictureBox.TabStop = False
        '
        'pnlTLPanel
        '
        Me.pnlTLPanel.AutoScroll = True
        Me.pnlTLPanel.BackColor = System.Drawing.Color.SeaShell
        Me.pnlTLPanel.Controls.Add(Me.pbxTLPictureBox)
        Me.pnlTLPanel.Location = New System.Drawing.Point(3, 3)
        Me.pnlTLPanel.Name = "pnlTLPanel"
        Me.pnlTLPanel.Size = New System.Drawing.Size(241, 157)
        Me.pnlTLPanel.TabIndex = 0
        '
        'pbxTLPictureBox
        '
        Me.pbxTLPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.pbxTLPictureBox.Name = "pbxTLPictureBox"
        Me.pbxTLPictureBox.Size = New System.Drawing.Size(125, 70)
        Me.pbxTLPictureBox.TabIndex = 0
        Me.pbxTLPictureBox.TabStop = False
        '
        'pnlBLPanel
        '
        Me.pnlBLPanel.AutoScroll = True
        Me.pnlBLPanel.BackColor = System.Drawing.Color.AliceBlue
        Me.pnlBLPanel.Controls.Add(Me.pbxBLPictureBox)
        Me.pnlBLPanel.Location = New System.Drawing.Point(3, 166)
        Me.pnlBLPanel.Name = "pnlBLPanel"
        Me.pnlBLPanel.Size = New System.Drawing.Size(241, 139)
        Me.pnlBLPanel.TabIndex = 1
        '
        'pbxBLPictureBox
        '
        Me.pbxBLPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.pbxBLPictureBox.Name = "pbxBLPictureBox"
        Me.pbxBLPictureBox.Size = New System.Drawing.Size(125, 72)
        Me.pbxBLPictureBox.TabIndex = 0
        Me.pbxBLPictureBox.TabStop = False
        '
        'pnlTRPanel
        '
        Me.pnlTRPanel.AutoScroll = True
        Me.pnlTRPanel.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTRPanel.Controls.Add(Me.pbxTRPictureBox)
        Me.pnlTRPanel.Location = New System.Drawing.Point(250, 3)
        Me.pnlTRPanel.Name = "pnlTRPanel"
        Me.pnlTRPanel.Size = New System.Drawing.Size(249, 157)
        Me.pnlTRPanel.TabIndex = 2
        '
        'pbxTRPictureBox
        '
        Me.pbxTRPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.pbxTRPictureBox.Name = "pbxTRPictureBox"
        Me.pbxTRPictureBox.Size = New System.Drawing.Size(148, 70)
        Me.pbxTRPictureBox.TabIndex = 0
        Me.pbxTRPictureBox.TabStop = False
        '
        'uctGanttChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "uctGanttChart"
        Me.Size = New System.Drawing.Size(630, 465)
        Me.Panel1.ResumeLayout(False)
        Me.pnlBRPanel.ResumeLayout(False)
        CType(Me.pbxBRPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTLPanel.ResumeLayout(False)
        CType(Me.pbxTLPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBLPanel.ResumeLayout(False)
        CType(Me.pbxBLPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTRPanel.ResumeLayout(False)
        CType(Me.pbxTRPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlBRPanel As System.Windows.Forms.Panel
    Friend WithEvents pbxBRPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTLPanel As System.Windows.Forms.Panel
    Friend WithEvents pbxTLPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBLPanel As System.Windows.Forms.Panel
    Friend WithEvents pbxBLPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTRPanel As System.Windows.Forms.Panel
    Friend WithEvents pbxTRPictureBox As System.Windows.Forms.PictureBox

End Class
