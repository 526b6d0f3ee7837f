''' <summary>
''' 起動画面（製品名とバージョンを表示する）
''' </summary>
Public Class frmSplash
    Inherits Form

    ''' <summary>
    ''' Builds the splash in code: a borderless, centred, white 360 by 120 window with one label
    ''' filling it that shows the product name and version on two lines.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.BackColor = Color.White
        Me.ClientSize = New Size(360, 120)

        Dim lblTitle As New Label
        lblTitle.Dock = DockStyle.Fill
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        lblTitle.Font = New Font(Me.Font.FontFamily, 14)
        lblTitle.Text = My.Application.Info.ProductName + vbCrLf + "Version " + My.Application.Info.Version.ToString
        Me.Controls.Add(lblTitle)
    End Sub

End Class
