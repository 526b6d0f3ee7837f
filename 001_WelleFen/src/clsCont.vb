' Recognizes one fixed key code: _CheckControl is True only when strKeyCode equals the key tag
' followed by "8".
Option Strict On
Option Explicit On 

Public Class clsCont

    Const cCONTROL_KEY As String = "<CONTROL_KEY>"

    Friend Shared Function _CheckControl(ByVal strKeyCode As String) As Boolean
        Dim blnRes As Boolean = False
        If Not strKeyCode = "" AndAlso StrComp(strKeyCode, cCONTROL_KEY & "8") = 0 Then
            blnRes = True
        End If
        Return blnRes
    End Function

End Class
