Option Explicit On
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDrawTexts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDrawTexts))
        Dim CLASS_TABLEINFO1 As uctDrawTexts.CLASS_TABLEINFO = New uctDrawTexts.CLASS_TABLEINFO
        Me.UctDrawTexts1 = New WelleFen.uctDrawTexts
        Me.SuspendLayout()
        '
        'UctDrawTexts1
        '
        Me.UctDrawTexts1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UctDrawTexts1.letArrayText = CType(resources.GetObject("UctDrawTexts1.letArrayText"), System.Collections.ArrayList)
        Me.UctDrawTexts1.letArrayWidth = CType(resources.GetObject("UctDrawTexts1.letArrayWidth"), System.Collections.ArrayList)
        Me.UctDrawTexts1.letColor = System.Drawing.Color.Black
        Me.UctDrawTexts1.letDrawText = False
        Me.UctDrawTexts1.letFont = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.UctDrawTexts1.letOption = False
        Me.UctDrawTexts1.letTableInfo = CLASS_TABLEINFO1
        Me.UctDrawTexts1.letText = ""
        Me.UctDrawTexts1.Location = New System.Drawing.Point(0, 0)
        Me.UctDrawTexts1.Name = "UctDrawTexts1"
        Me.UctDrawTexts1.Size = New System.Drawing.Size(544, 322)
        Me.UctDrawTexts1.TabIndex = 0
        '
        'frmDrawTexts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 322)
        Me.Controls.Add(Me.UctDrawTexts1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDrawTexts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmDrawTexts"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UctDrawTexts1 As WelleFen.uctDrawTexts
End Class
