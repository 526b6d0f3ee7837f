Imports System.IO
Imports ImageDecoration

''' <summary>
''' clsStartup: the restricted edition's start on a new folder, after the trial, with a foreign
''' database, and the exit step. The test closes every box the start opens.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartUp_NewFolder_CreatesDatabaseAndIniInsideTheTrial()
        ' False deletes the database and INI without making new ones, so _StartUp meets an empty
        ' folder.
        NewDatabase(False)
        Using objCloser As New ModalCloser
            Assert.True(clsStartup._StartUp(False))
            ' The trial notice is the only box the first start shows.
            Assert.Single(objCloser.Closed)
            Assert.Contains("30日間", objCloser.AllText)
        End Using
        Assert.True(File.Exists(DBFile()))
        Dim strINI As String = ""
        Assert.True(clsCom._ExistINI(strINI))
        ' The INI is written with fixed section headers and empty values, in exactly this line
        ' order.
        Assert.Equal({"[APP]", "VERSION=1.00", "URL=", "CRTEY=", "[SETTINGS]", "CERTI="}, File.ReadAllLines(strINI))
        Assert.Equal(1, SelectRows("t_application").Rows.Count)
    End Sub

    <Fact>
    Public Sub StartUp_TrialOver_CancelledCertificationGivesReferenceMode()
        NewDatabase()
        Dim dtb As DataTable = SelectRows("t_application")
        ' Moving item2 back 31 days puts the start past the 30-day trial that the first test's
        ' notice states.
        dtb.Rows(0)("item2") = Now.AddDays(-31).ToString("yyyy/MM/dd HH:mm:ss")
        Assert.True(Write("t_application", dtb, Function(o) o._UpdateSQL()))

        Using objCloser As New ModalCloser
            Assert.True(clsStartup._StartUp(False))
            ' Three boxes come up in order: the request to certify, frmVersion itself, and the
            ' notice that the program starts in reference mode. Closing frmVersion counts as a
            ' cancelled certification, yet _StartUp still returns True.
            Assert.Equal(3, objCloser.Closed.Count)
            Assert.Contains("ライセンス認証を行ってください", objCloser.Closed(0))
            Assert.StartsWith("frmVersion", objCloser.Closed(1))
            Assert.Contains("参照モードで起動します。", objCloser.Closed(2))
        End Using
    End Sub

    <Fact>
    Public Sub StartUp_ChangedValidKey_RefusesTheDatabase()
        NewDatabase()
        ' The prefix makes the key differ from the one the database was made with, so the start
        ' refuses the database and returns False.
        clsMySettings.letDBValidKey = "1" + clsMySettings.letDBValidKey
        Using objCloser As New ModalCloser
            Assert.False(clsStartup._StartUp(False))
            Assert.Contains("有効なデータベースではありません", objCloser.AllText)
        End Using
    End Sub

    <Fact>
    Public Sub CloseApp_RemovesTheDatabaseFile()
        NewDatabase()
        ' _CloseApp deletes the database file as part of the exit step.
        Assert.True(clsStartup._CloseApp())
        Assert.False(File.Exists(DBFile()))
    End Sub

End Class
