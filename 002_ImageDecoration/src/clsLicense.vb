''' <summary>
''' Carries the inputs and results of one license check: the caller sets the license key,
''' application key, certification key and version, then calls _CertifiedLicenseKey. It decrypts the
''' license key through clsEnDeCode into comma-separated fields and fills letRestriction and letDate
''' on success, or letErrorMessage on failure. _MakeLicenseKey produces encrypted text in the same
''' form.
''' </summary>
Public Class clsLicense
    ''' <summary>
    ''' ライセンスキー
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letLicenseKey As String = ""

    ''' <summary>
    ''' アプリケーションキー
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letApplicationKey As String = ""

    ''' <summary>
    ''' CRT Eyキー
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letCertification As String = ""

    ''' <summary>
    ''' バージョン
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letVersion As String = ""

    ''' <summary>
    ''' リストリクションコード
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letRestriction As String = ""

    ''' <summary>
    ''' 保守期限等の日付
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letDate As String = ""

    ''' <summary>
    ''' エラーメッセージ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property letErrorMessage As String = ""

    ''' <summary>
    ''' ライセンスキーを作成する
    ''' </summary>
    ''' <remarks>clsEnDeCodeのアクセッサー</remarks>
    Public Function _MakeLicenseKey(ByVal strKeyCode As String, ByVal strText As String, ByVal strCertification As String) As String
        ' The text is encrypted with strCertification as the key, so verification needs that same
        ' value in letCertification.
        Return clsEnDeCode._Encode(strText, strCertification)
    End Function

    ''' <summary>
    ''' ライセンスキーを認証する
    ''' </summary>
    ''' <returns>認証可否</returns>
    ''' <remarks></remarks>
    Public Function _CertifiedLicenseKey() As Boolean
        ' All four inputs are required; on any failure letRestriction and letDate keep their
        ' earlier values.
        If letLicenseKey = "" Or letApplicationKey = "" Or letCertification = "" Or letVersion = "" Then
            letErrorMessage = "ライセンスキー判定のキーが未入力です。"
            Return False
        End If

        'ライセンスキーを復号
        Dim strText() As String = clsEnDeCode._DecodeStrings(letLicenseKey, letCertification)
        If IsNothing(strText) = True Then
            letErrorMessage = "ライセンスキーが正しくありません。認証できませんでした。-0"
            Return False
        End If
        If strText.Length = 0 Then
            letErrorMessage = "ライセンスキーが正しくありません。認証できませんでした。-1"
            Return False
        End If

        'アプリケーション名の比較
        If strText(0) <> letApplicationKey Then
            letErrorMessage = "ライセンスキーが正しくありません。認証できませんでした。-2"
            Return False
        End If
        'バージョンの比較
        If strText(2).Substring(0, 1) <> letVersion.Substring(0, 1) Then
            ' Only first characters are compared: a key field "1.20" passes against letVersion
            ' "1.00" but fails against "2.00".
            letErrorMessage = "旧ライセンスキーです。認証できませんでした。"
            Return False
        End If

        ' Fields are read by position: 0 is the application key, 2 the version, and 4 and 5 are
        ' copied out here.
        letRestriction = strText(4)
        letDate = strText(5)

        Return True
    End Function


End Class
