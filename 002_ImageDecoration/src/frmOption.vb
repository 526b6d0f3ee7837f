''' <summary>
''' Options dialog that shows the values held in clsMySettings as radio-button choices and writes
''' the chosen values back. On load, sInitialize_Form and then sInitialize check the radio button
''' that matches each setting. Confirm asks for approval through clsCom._MsgConf, copies the checked
''' choices into clsMySettings, clears letCancel and closes. Any other way of closing leaves
''' letCancel True.
''' </summary>
Public Class frmOption

#Region "変数定義"
    ''' <summary>
    ''' Stays True unless confirmation completes, so the caller can read it after the form closes
    ''' and treat every other exit as a cancel.
    ''' </summary>
    Public Property letCancel As Boolean = True
#End Region

    Private Sub frmOption_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' The keys go through PerformClick, so Escape and F1 run the same handlers as the close
        ' and confirm buttons.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.btnClose.PerformClick()
            Case Keys.F1
                Me.btnConfirm.PerformClick()
        End Select

    End Sub

    Private Sub frmOption_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'フォームの項目を初期化
        sInitialize_Form()

        sInitialize()

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnConfirm_Click(sender As System.Object, e As System.EventArgs) Handles btnConfirm.Click

        ' If the user declines, no setting is written and the form stays open.
        If clsCom._MsgConf("現在設定中の内容で更新してもよろしいですか？", "") = False Then
            Exit Sub
        End If

        '起動時に取り込むかどうか
        If Me.rdoLoadImage1.Checked = True Then
            clsMySettings.letLoadImage = True
        End If
        If Me.rdoLoadImage2.Checked = True Then
            clsMySettings.letLoadImage = False
        End If

        'フォームの起動位置
        If Me.rdoLocation1.Checked = True Then
            clsMySettings.letLocation = 1
        End If
        If Me.rdoLocation2.Checked = True Then
            clsMySettings.letLocation = 2
        End If
        If Me.rdoLocation3.Checked = True Then
            clsMySettings.letLocation = 3
        End If

        'スタンプの飾り付け位置
        If Me.rdoStampLocation1.Checked = True Then
            clsMySettings.letStampLocation = True
        End If
        If Me.rdoStampLocation2.Checked = True Then
            clsMySettings.letStampLocation = False
        End If

        ' Cleared before Close so the caller sees False once the dialog returns.
        Me.letCancel = False    '中止フラグOFF
        Me.Close()

    End Sub

#Region "初期処理"
    Private Sub sInitialize_Form()

    End Sub

    Private Sub sInitialize()

        '起動時に取り込むかどうか
        Select Case clsMySettings.letLoadImage
            Case False
                Me.rdoLoadImage2.Checked = True
            Case True
                Me.rdoLoadImage1.Checked = True
        End Select

        'フォームの起動位置
        Select Case clsMySettings.letLocation
            ' Any value other than 2 or 3 (for example 0) selects option 1, so one button in this
            ' group is always checked.
            Case 2
                Me.rdoLocation2.Checked = True
            Case 3
                Me.rdoLocation3.Checked = True
            Case Else
                Me.rdoLocation1.Checked = True
        End Select

        'スタンプの飾り付け位置
        Select Case clsMySettings.letStampLocation
            Case True
                Me.rdoStampLocation1.Checked = True
            Case False
                Me.rdoStampLocation2.Checked = True
        End Select

    End Sub
#End Region

End Class
