''' <summary>
''' Shifts each character code up by one password character (EncryptText) or down by it
''' (DecryptText) and keeps the low 8 bits. For codes below 256, decrypting with the same password
''' therefore restores the text, and the password is compared case-insensitively through UCase.
''' Character i uses password position (i Mod length)+1, so with "AB" character 1 uses "B" and
''' character 2 uses "A". An empty password returns the text unchanged.
''' </summary>
Module Crypto
    Public Function EncryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer
        Dim j As Integer
        Dim strBuff As String

        strPwd = UCase(strPwd)

        If Len(strPwd) = 0 Then

            strBuff = strText

        Else

            For i = 1 To Len(strText)
                j = Asc(Mid$(strText, i, 1))
                j = j + Asc(Mid$(strPwd, (i Mod Len(strPwd)) + 1, 1))
                strBuff = strBuff & Chr(j And 255)
            Next i
        End If

        EncryptText = strBuff

    End Function

    Public Function DecryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer
        Dim j As Integer
        Dim strBuff As String
        strPwd = UCase(strPwd)
        If Len(strPwd) = 0 Then

            strBuff = strText
        Else

            For i = 1 To Len(strText)
                j = Asc(Mid$(strText, i, 1))
                j = j - Asc(Mid$(strPwd, (i Mod Len(strPwd)) + 1, 1))
                strBuff = strBuff & Chr(j And 255)
            Next i
        End If
        DecryptText = strBuff
    End Function
End Module
