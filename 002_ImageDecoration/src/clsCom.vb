Imports System.IO

''' <summary>
''' アプリケーション共通の関数（メッセージ・値・番号は WelleFen.clsCom のものを使う）
''' </summary>
Public Class clsCom
    Inherits WelleFen.clsCom

    ''' <summary>
    ''' Default database file name, used only while the setting holding the file name is empty (see
    ''' _GetDBFile).
    ''' </summary>
    Private Const c_strDBFILE As String = "ImageDecoration.db"
    ''' <summary>
    ''' The INI file always sits beside the executable, in Application.StartupPath.
    ''' </summary>
    Private Const c_strINIFILE As String = "ImageDecoration.ini"

    ''' <summary>
    ''' One generator is shared by every _Random call, so successive calls continue one sequence
    ''' instead of each creating its own Random.
    ''' </summary>
    Private Shared m_objRandom As New Random

    '日付の表示形式（値は My.Settings.DateFormat の番号）
    Public Enum g_enmDATE_FORMAT
        ''' <summary>
        ''' Each value is also the index into c_strDATE_FORMAT, so the members and the array entries
        ''' must stay in the same order; for example DATE_TIME = 6 selects "00YMDHN".
        ''' </summary>
        DATE_NORMAL = 0
        DATE_NORMAL2 = 1
        DATE_NORMAL_ALL = 2
        DATE_NORMAL_ALL2 = 3
        DATE_SEIREKI_DATE = 4
        DATE_SEIREKI_DATE2 = 5
        DATE_TIME = 6
        DATE_SEIREKI_ALL = 7
        DATE_SEIREKI_ALL2 = 8
        DATE_WAREKI_DATE = 9
        DATE_WAREKI_DATE2 = 10
        DATE_WAREKI_ALL = 11
        DATE_WAREKI_ALL2 = 12
        DATE_NUM = 13
        DATE_NUM2 = 14
    End Enum

    '_GetFormattedDate の書式（和暦フラグ・区切り・要素）を g_enmDATE_FORMAT の順に並べる
    Private Shared c_strDATE_FORMAT() As String = {"00YMD", "01YMD", "00YMDHNS", "01YMDHNS", "00YMDW", "00YMDWHN", "00YMDHN", _
        "00YMDWHNS", "01YMDWHNS", "10YMD", "10YMDW", "10YMDHN", "10YMDWHNS", "02YMD", "02YMDHNS"}

    ''' <summary>
    ''' enmFormat is used directly as an array index, so a value outside 0 to 14 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function _DateFormat(ByVal dteDate As Date, ByVal enmFormat As g_enmDATE_FORMAT) As String
        Return _GetFormattedDate(dteDate, c_strDATE_FORMAT(enmFormat))
    End Function

    ''' <summary>日付に変換する（無効の場合1900年1月1日）</summary>
    Public Shared Function _GetDate(ByVal objValue As Object) As Date
        ' The object is first turned into text by _Value, and _GetDateObject then parses that
        ' text.
        Return _GetDateObject(_Value(objValue))
    End Function

    ''' <summary>
    ''' Delegates to _IsDate2 and passes on the flag that decides whether an error message is shown.
    ''' </summary>
    Public Shared Overloads Function _IsDate(ByVal strDate As String, ByVal blnOpenErrorMessage As Boolean) As Boolean
        Return _IsDate2(strDate, blnOpenErrorMessage)
    End Function

    ''' <summary>intMin 以上 intMax 以下の乱数</summary>
    Public Shared Function _Random(ByVal intMin As Integer, ByVal intMax As Integer) As Integer
        ' Random.Next excludes its upper bound, hence intMax + 1: _Random(1, 6) returns 1 to 6.
        ' intMax = Integer.MaxValue overflows in the addition, and intMin greater than intMax
        ' throws.
        Return m_objRandom.Next(intMin, intMax + 1)
    End Function

    ''' <summary>データベースのマスクキー（次回起動以降も使うため設定に保存する）</summary>
    Public Shared Sub _SetMaskKey(ByVal strKey As String)
        ' The key is kept in the settings so later runs can reverse values that were masked with
        ' it, such as the certified key.
        clsMySettings.letDBEncKey = strKey
    End Sub

    Public Shared Function _GetMaskKey() As String
        Return clsMySettings.letDBEncKey
    End Function

    ''' <summary>データベースファイル（作成時・接続時とも同じファイル）</summary>
    Public Shared Function _GetDBFile(ByVal blnOpen As Boolean, ByVal strPath As String) As String
        ' An empty setting is filled with the default name and written back, so later calls keep
        ' returning the same file.
        If clsMySettings.letDataBaseFile = "" Then
            clsMySettings.letDataBaseFile = c_strDBFILE
        End If
        ' strPath is the folder; if strPath is empty, Path.Combine returns the file name alone.
        Return Path.Combine(strPath, clsMySettings.letDataBaseFile)
    End Function

    Public Shared Function _ExistINI(ByRef strINIFile As String) As Boolean
        ' The path is handed back through ByRef even when the file does not exist, which lets
        ' _WriteINI create the file at that path.
        strINIFile = Path.Combine(Application.StartupPath, c_strINIFILE)
        Return File.Exists(strINIFile)
    End Function

    ''' <summary>INIファイルの [strSection] の strKey に値を書き込む</summary>
    Public Shared Sub _WriteINI(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String)
        Dim strINIFile As String = ""
        Dim lstLines As New List(Of String)
        If _ExistINI(strINIFile) = True Then lstLines.AddRange(File.ReadAllLines(strINIFile))

        ' A section header matches only as a whole line with nothing around it; a section that is
        ' not found is appended at the end of the file.
        Dim intSection As Integer = lstLines.IndexOf("[" + strSection + "]")
        If intSection < 0 Then
            lstLines.Add("[" + strSection + "]")
            intSection = lstLines.Count - 1
        End If
        ' Scans the lines after the header up to the next "[" line or the end of the file. If the
        ' key is found, its line is removed and the new line goes in its place; otherwise the new
        ' line goes at the end of the section. Example: lines [A], k=1, [B]; writing A, k, 2
        ' removes k=1 at index 1 and inserts k=2 at index 1.
        Dim intLine As Integer = intSection + 1
        Do While intLine < lstLines.Count AndAlso Not lstLines(intLine).StartsWith("[")
            ' This is a case-sensitive prefix test on "key=", so a line with spaces before the key
            ' or around "=" does not match.
            If lstLines(intLine).StartsWith(strKey + "=") Then
                lstLines.RemoveAt(intLine)
                Exit Do
            End If
            intLine += 1
        Loop
        lstLines.Insert(intLine, strKey + "=" + strValue)
        ' Writes the whole list back, replacing the file's contents.
        File.WriteAllLines(strINIFile, lstLines)
    End Sub

    ''' <summary>保存しているライセンスキー・認証キーが有効か</summary>
    Public Shared Function _CheckLicense(ByVal blnAutoDBControl As Boolean) As Boolean
        ' Checks the license key from t_application against the decoded certified key from the
        ' settings; the error message is discarded.
        Return _CheckLicense(_GetLicenseKey(blnAutoDBControl), _GetCertifiedKey(True), "")
    End Function

    Public Shared Function _CheckLicense(ByVal strLicenseKey As String, ByVal strCertifiedKey As String, ByRef strErrorMessage As String) As Boolean
        Dim objLicense As New clsLicense
        objLicense.letLicenseKey = strLicenseKey
        objLicense.letCertification = strCertifiedKey
        objLicense.letApplicationKey = My.Application.Info.ProductName
        objLicense.letVersion = My.Application.Info.Version.ToString
        ' The product name and the version go into the check along with both keys; clsLicense's
        ' error text is passed back through strErrorMessage.
        Dim blnRes As Boolean = objLicense._CertifiedLicenseKey()
        strErrorMessage = objLicense.letErrorMessage
        Return blnRes
    End Function

    ''' <summary>t_application.item7 のライセンスキー</summary>
    Public Shared Function _GetLicenseKey(ByVal blnAutoDBControl As Boolean) As String
        Dim objAcc As New clsAcc
        objAcc.letSQLTable = "t_application"
        ' Returns an empty string when the select fails or the table is empty; only the first row
        ' is read.
        If objAcc._SelectSQL(blnAutoDBControl) = True AndAlso objAcc.letDBCount > 0 Then
            Return _Value(objAcc.letDataTable.Rows(0)("item7"))
        End If
        Return ""
    End Function

    ''' <summary>認証キー（設定にはマスクして保存する）</summary>
    Public Shared Function _GetCertifiedKey(ByVal blnDecode As Boolean) As String
        ' With False the masked form is returned exactly as stored.
        If blnDecode = False Then Return clsMySettings.letOneIndiKey
        Return clsEnDeCode._DecodeMask(clsMySettings.letOneIndiKey, _GetMaskKey())
    End Function

    Public Shared Sub _SetCertifiedKey(ByVal strCertifiedKey As String)
        ' Masks the key with _GetMaskKey; _GetCertifiedKey(True) reverses it with the same mask
        ' key.
        clsMySettings.letOneIndiKey = clsEnDeCode._EncodeMask(strCertifiedKey, _GetMaskKey())
    End Sub

End Class
