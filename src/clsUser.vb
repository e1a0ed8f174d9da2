''' <summary>
''' Keeps the application's user list in users.xml beside the executable, with the names in the
''' first column encrypted by Crypto under a fixed key. When that file is missing, check_user
''' creates it for the current user after an administrator password prompt. Otherwise it loads the
''' file into the shared Userdata set, decrypts the names in place and sets UserRechte,
''' Mitarbeiternr and tgnummer from the matching row. save_usertable writes Userdata back to the
''' same file.
''' </summary>
Public Class clsUser


    Public Sub create_usertable(username As String)
        Dim usertable As New DataSet
        usertable.Tables.Add("Users")
        usertable.Tables(0).Columns.Add("TGNummer")
        usertable.Tables(0).Columns.Add("Rolle")
        usertable.Tables(0).Columns.Add("EDOKA_MA_Nr")
        Dim datarow As DataRow
        datarow = usertable.Tables(0).NewRow
        datarow(0) = Crypto.EncryptText(username, "<USERS_FILE_KEY>")
        ' Role 1 makes check_user grant UserRechte 1; the employee number starts at 0.
        datarow(1) = 1
        datarow(2) = 0
        usertable.Tables(0).Rows.Add(datarow)
        usertable.WriteXml(Application.StartupPath & "\users.xml")
    End Sub
    ' Writes Userdata to users.xml, TGNummer encrypted as in create_usertable; Userdata stays decrypted.
    Public Sub save_usertable()
        Dim usertable As DataSet = Userdata.Copy
        usertable.AcceptChanges()
        For Each userrow As DataRow In usertable.Tables(0).Rows
            userrow(0) = Crypto.EncryptText(userrow(0).ToString, "<USERS_FILE_KEY>")
        Next
        usertable.WriteXml(Application.StartupPath & "\users.xml")
    End Sub
    Public Function check_user(user As String) As Boolean

        If Not IO.File.Exists(Application.StartupPath & "\users.xml") Then
            MsgBox("User-Datenbank ist nicht vorhanden und wird neu erstellt", MsgBoxStyle.Critical)
            Dim pwd As String = InputBox("Geben Sie das Passwort ein:")
            If pwd <> "<ADMIN_PASSWORD>" Then
                Return False
            Else
                create_usertable(user)
                ' False is returned even after the file is created, so the first start ends
                ' without access. The next check finds the file and admits this user with role 1.
                Return False
            End If
        Else

            Userdata.ReadXml(Application.StartupPath & "\users.xml")
            For Each userrow As DataRow In Userdata.Tables(0).Rows
                userrow(0) = Crypto.DecryptText(userrow(0).ToString, "<USERS_FILE_KEY>")
            Next
            ' -1 means no row matched; a matching row with any role other than 1 yields 0.
            UserRechte = -1
            For Each userrow As DataRow In Userdata.Tables(0).Rows
                ' Names compare case-insensitively, and Exit For makes the first matching row win.
                If UCase(user) = UCase(userrow(0)) Then

                    If userrow(1) = 1 Then
                        UserRechte = 1
                    Else
                        UserRechte = 0

                    End If
                    Mitarbeiternr = userrow(2)
                    tgnummer = user

                    Exit For
                End If
            Next
            If UserRechte = -1 Then
                MsgBox("Sie sind nicht berechtig, die Applikation zu verwenden.", MsgBoxStyle.Exclamation)
                Return False
            End If
            Return True
        End If
    End Function

End Class
