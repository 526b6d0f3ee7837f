Imports ImageDecoration

''' <summary>
''' frmInfo's and frmVersion's refusals: the form stays open, reports a cancel and shows why.
''' </summary>
Public Class ProgramFormsTests

    ''' <summary>
    ''' Enters the date and title, clicks confirm and expects a refusal. The form stays shown,
    ''' letCancel is True and letTitle keeps its starting value. The text of the boxes the closer
    ''' collected is returned.
    ''' </summary>
    Private Function ConfirmInfo(ByVal strDate As String, ByVal strTitle As String) As String
        Using frm As New frmInfo With {.letRecordNo = "R1", .letMakeDate = "2024/01/02", .letTitle = "作品"}
            frm.Show()
            ModalCloser.Item(frm, "txtMakeDate").Text = strDate
            ModalCloser.Item(frm, "txtTitle").Text = strTitle
            Using objCloser As New ModalCloser
                ModalCloser.Item(frm, "btnConfirm").PerformClick()
                Assert.True(frm.Visible)
                Assert.True(frm.letCancel)
                Assert.Equal("作品", frm.letTitle)
                Return objCloser.AllText
            End Using
        End Using
    End Function

    <Fact>
    Public Sub Info_RefusesAnEmptyTitle()
        ' The title is a half-width space plus a full-width space, so both kinds of space must
        ' count as empty.
        Assert.Contains("作品名が未入力です。", ConfirmInfo("2024/01/02", " 　"))
    End Sub

    <Fact>
    Public Sub Info_RefusesABadDate()
        ' Month 13 and day 45 make only the date invalid while the title is valid, so only the
        ' date check can refuse.
        Assert.Contains("作成日が不正です。", ConfirmInfo("2024/13/45", "題名"))
    End Sub

    <Fact>
    Public Sub Version_RefusesAnEmptyKeyAndAWrongKey()
        NewDatabase()
        Using frm As New frmVersion With {.letApplicationFree = False, .letShowRegist = True}
            frm.Show()
            Using objCloser As New ModalCloser
                ' An empty licence key next to a filled certification key brings up only the
                ' missing-key message.
                ModalCloser.Item(frm, "txtLicenceKey").Text = ""
                ModalCloser.Item(frm, "txtCertificationKey").Text = "CERT"
                ModalCloser.Item(frm, "btnConfirm").PerformClick()
                Assert.Contains("ライセンスキーが未入力です。", objCloser.AllText)

                ModalCloser.Item(frm, "txtLicenceKey").Text = "AAAA-BBBB-CCCC"
                ModalCloser.Item(frm, "btnConfirm").PerformClick()
                ' Closed(1) is the box from the second click, which follows the first click's box
                ' at index 0.
                Assert.Contains("ライセンスキーの認証に失敗しました。", objCloser.Closed(1))
            End Using
            ' After both refusals frmVersion reports a cancel, and no licence key has been stored.
            Assert.True(frm.letCancel)
            Assert.Equal("", clsCom._GetLicenseKey(True))
        End Using
    End Sub

End Class
