Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' 汎用暗号クラス
''' </summary>
''' <remarks>ユーザ、部署、権限等情報を安全に保存したい場合に利用してください。</remarks>
Public Class clsEnDeCode
    ''' <summary>
    ''' m_strKeyCode0 in lower case is prepended to every plaintext before encryption, and
    ''' fstrGet_EncodedText rejects decrypted text that does not begin with that lower-cased form.
    ''' </summary>
    Const m_strKeyCode0 As String = "YOUR_KEYCODE0#"
    Const m_strKeyCode1 As String = "YOUR_KEYCODE1"
    ''' <summary>
    ''' m_strKeyCode2 is appended after the plaintext as a trailer, which fstrGet_EncodedText checks
    ''' at the end and strips.
    ''' </summary>
    Const m_strKeyCode2 As String = "11"
    ''' <summary>
    ''' m_strMaskKey is prefixed to the caller's key only on the mask path, so results from the mask
    ''' and plain paths cannot be decoded by each other.
    ''' </summary>
    Const m_strMaskKey As String = "YOUR_MASKKEY#"

    Const c_APPMASKKEY As String = "YOUR_APPMASKKEY"

    ''' <summary>
    ''' Returns Base64 text, or an empty string if encryption throws; only _Decode or _DecodeStrings
    ''' with the same strKey reverse it.
    ''' </summary>
    Public Shared Function _Encode(ByVal strText As String, ByVal strKey As String) As String
        Return fstrEncode_Key(strText, strKey)
    End Function

    Public Shared Function _Decode(ByVal strText As String, ByVal strKey As String) As String
        ' A decryption failure and a missing prefix or trailer both come back as an empty string.
        Return fstrGet_EncodedText(fstrDecode_Key(strText, strKey))
    End Function

    Public Shared Function _DecodeStrings(ByVal strText As String, ByVal strKey As String) As String()
        ' Returns Nothing when the payload is empty or invalid, otherwise the payload split on
        ' commas, so a comma inside a field becomes an extra element.
        Return fstrGet_DecodedStrings(fstrDecode_Key(strText, strKey))
    End Function

    Public Shared Function _EncodeMask(ByVal strText As String, ByVal strKey As String) As String
        ' The effective key becomes m_strMaskKey + strKey, so only _DecodeMask with the same
        ' strKey reverses the result.
        Return fstrEncode_Key(strText, strKey, True)
    End Function

    Public Shared Function _DecodeMask(ByVal strText As String, ByVal strKey As String) As String
        Return fstrGet_EncodedText(fstrDecode_Key(strText, strKey, True))
    End Function

    ''' <summary>
    ''' テキストとキーを動的に合成し、DES暗号化します。
    ''' </summary>
    ''' <param name="str1">暗号化するテキスト</param>
    ''' <param name="key">合成するキー</param>
    ''' <param name="blnMask"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function fstrEncode_Key(ByVal str1 As String, ByVal key As String, Optional ByVal blnMask As Boolean = False) As String
        ' Builds prefix + text + trailer as UTF-8, encrypts it with DES using a key and IV both
        ' folded from the same key bytes, and returns Base64; any exception yields an empty
        ' string.
        Dim strText As String

        Dim bytBin As Byte()
        Dim btyEncrypt() As Byte
        Dim MemStream As MemoryStream
        Dim cryStream As CryptoStream

        Try
            '--------------------キーコードと暗号化するテキストと合成
            bytBin = System.Text.Encoding.UTF8.GetBytes(m_strKeyCode0.ToLower + str1 + m_strKeyCode2)

            '--------------------暗号化するキーと暗号化する生成
            Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider
            Dim KeyBin As Byte()
            If blnMask = True Then
                KeyBin = System.Text.Encoding.UTF8.GetBytes(m_strMaskKey + key)
            Else
                KeyBin = System.Text.Encoding.UTF8.GetBytes(key)
            End If
            ' DES Key and IV are both 8 bytes, so folding the same KeyBin gives them identical
            ' values; fstrDecode_Key must derive them exactly the same way or decryption fails.
            des.Key = fbytResize_BytesArray(KeyBin, des.Key.Length)
            des.IV = fbytResize_BytesArray(KeyBin, des.IV.Length)

            '--------------------DES暗号化
            Dim ict As ICryptoTransform
            MemStream = New MemoryStream()
            ict = des.CreateEncryptor
            cryStream = New CryptoStream(MemStream, ict, CryptoStreamMode.Write)
            cryStream.Write(bytBin, 0, bytBin.Length)
            ' FlushFinalBlock writes the padded last block; reading MemStream before it would lose
            ' the end of the ciphertext.
            cryStream.FlushFinalBlock()
            btyEncrypt = MemStream.ToArray()
            cryStream.Close()
            MemStream.Close()

            strText = Convert.ToBase64String(btyEncrypt)

        Catch ex As Exception
            strText = ""
        End Try
        Return strText
    End Function

    ''' <summary>
    ''' Mirrors fstrEncode_Key: same key derivation, then Base64 decode, DES decrypt and a UTF-8
    ''' read; bad Base64, a wrong key that breaks padding, or any other exception returns an empty
    ''' string.
    ''' </summary>
    Private Shared Function fstrDecode_Key(ByVal str As String, ByVal key As String, Optional ByVal blnMask As Boolean = False) As String
        Dim ret As String
        Dim bytBin As Byte()

        Try
            '--------------------暗号化するキーと暗号化する生成
            Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider
            Dim KeyBin As Byte()
            If blnMask = True Then
                KeyBin = System.Text.Encoding.UTF8.GetBytes(m_strMaskKey + key)
            Else
                KeyBin = System.Text.Encoding.UTF8.GetBytes(key)
            End If
            des.Key = fbytResize_BytesArray(KeyBin, des.Key.Length)
            des.IV = fbytResize_BytesArray(KeyBin, des.IV.Length)

            Dim encBin As Byte() = Convert.FromBase64String(str)


            '--------------------DES復号
            Dim ict As ICryptoTransform
            Dim MemStream As MemoryStream
            Dim cryStream As CryptoStream
            MemStream = New MemoryStream(encBin)
            ict = des.CreateDecryptor
            cryStream = New CryptoStream(MemStream, ict, CryptoStreamMode.Read)

            Dim reader As StreamReader
            reader = New StreamReader(cryStream, System.Text.Encoding.UTF8)
            ' ReadToEnd pulls all plaintext through the CryptoStream, which removes the padding at
            ' the end.
            ret = reader.ReadToEnd() 'ストリームを読み込む
            reader.Close()
            cryStream.Close()
            MemStream.Close()

        Catch ex As Exception
            ret = ""
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Fits bytes into newSize: a shorter input is copied and zero-padded, a longer one is
    ''' XOR-folded round-robin. Example: 10 bytes into 8 gives ret(0)=b0 Xor b8, ret(1)=b1 Xor b9,
    ''' and ret(2) to ret(7) equal b2 to b7.
    ''' </summary>
    Private Shared Function fbytResize_BytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        Dim i As Integer
        Dim newPos As Integer
        Dim ret(newSize - 1) As Byte

        If bytes.Length <= newSize Then
            For i = 0 To bytes.Length - 1
                ret(i) = bytes(i)
            Next i
        Else
            newPos = 0
            For i = 0 To bytes.Length - 1
                ' ret starts zeroed, so the first pass stores each byte as is and later passes XOR
                ' into it.
                ret(newPos) = ret(newPos) Xor bytes(i)
                newPos = newPos + 1
                If newPos >= ret.Length Then
                    newPos = 0
                End If
            Next i
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Undoes the wrapper added by fstrEncode_Key: the start must equal the lower-cased
    ''' m_strKeyCode0 and the end must equal m_strKeyCode2, otherwise the result is empty.
    ''' </summary>
    Private Shared Function fstrGet_EncodedText(ByVal strText As String) As String
        Dim strRet As String

        If strText = "" Then Return ""

        'キーコードとの確認
        If strText.Substring(0, Len(m_strKeyCode0)) <> m_strKeyCode0.ToLower Then
            Return ""
        End If

        If strText.Substring(Len(strText) - Len(m_strKeyCode2), Len(m_strKeyCode2)) <> m_strKeyCode2 Then
            Return ""
        End If

        ' The 2 subtracted here is the trailer length, matching the two characters of
        ' m_strKeyCode2; changing the trailer means changing this number too.
        strRet = strText.Substring(Len(m_strKeyCode0), Len(strText) - Len(m_strKeyCode0) - 2)

        Return strRet
    End Function

    Private Shared Function fstrGet_DecodedStrings(ByVal strText As String) As String()
        Dim strR As String
        Dim strRet As String

        strRet = fstrGet_EncodedText(strText)
        strR = ","
        ' An empty payload and an invalid one both give Nothing, not an empty array.
        If strRet = "" Then Return Nothing
        ' A limit of -1 keeps every field, including empty ones between adjacent commas.
        Return Split(strRet, strR, -1, CompareMethod.Text)
    End Function

End Class
