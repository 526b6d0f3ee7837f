<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWorkNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWorkInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWorkSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.lstWorks = New System.Windows.Forms.ListBox
        Me.UctDrawing1 = New WelleFen.uctDrawing
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWork, Me.mnuTool})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuWork
        '
        Me.mnuWork.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkNew, Me.mnuWorkInfo, Me.mnuWorkSave})
        Me.mnuWork.Name = "mnuWork"
        Me.mnuWork.Text = "作品(&W)"
        '
        'mnuWorkNew
        '
        Me.mnuWorkNew.Name = "mnuWorkNew"
        Me.mnuWorkNew.Text = "新規作成(&N)"
        '
        'mnuWorkInfo
        '
        Me.mnuWorkInfo.Name = "mnuWorkInfo"
        Me.mnuWorkInfo.Text = "作品情報(&I)"
        '
        'mnuWorkSave
        '
        Me.mnuWorkSave.Name = "mnuWorkSave"
        Me.mnuWorkSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuWorkSave.Text = "保存(&S)"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption, Me.mnuVersion})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Text = "ツール(&T)"
        '
        'mnuOption
        '
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Text = "設定(&O)"
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Text = "バージョン情報(&A)"
        '
        'lstWorks
        '
        Me.lstWorks.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstWorks.IntegralHeight = False
        Me.lstWorks.Location = New System.Drawing.Point(0, 24)
        Me.lstWorks.Name = "lstWorks"
        Me.lstWorks.Size = New System.Drawing.Size(180, 676)
        Me.lstWorks.TabIndex = 1
        '
        'UctDrawing1
        '
        Me.UctDrawing1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UctDrawing1.Location = New System.Drawing.Point(180, 24)
        Me.UctDrawing1.Name = "UctDrawing1"
        Me.UctDrawing1.Size = New System.Drawing.Size(820, 676)
        Me.UctDrawing1.TabIndex = 2
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.UctDrawing1)
        Me.Controls.Add(Me.lstWorks)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImageDecoration"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuWork As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstWorks As System.Windows.Forms.ListBox
    Friend WithEvents UctDrawing1 As WelleFen.uctDrawing
End Class
