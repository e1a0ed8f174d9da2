''' <summary>
''' Exercises clsUser through the shared state in Globals: each test creates a user table and
''' replaces Userdata with an empty DataSet, so check_user has to load the users again, then the
''' test checks what check_user sets.
''' </summary>
Public Class UserTests
    <Fact>
    Public Sub Check_user_grants_the_user_create_usertable_wrote()
        Dim oauth As New clsUser
        oauth.create_usertable("admin")
        Userdata = New DataSet
        ' The name is given in a different case from the one it was created with, so the lookup is
        ' expected to ignore case.
        Assert.True(oauth.check_user("ADMIN"))
        Assert.Equal(1, UserRechte)
    End Sub

    <Fact>
    Public Sub Saved_users_are_written_encrypted_and_can_start()
        Dim oauth As New clsUser
        oauth.create_usertable("admin")
        Userdata = New DataSet
        oauth.check_user("admin")
        Userdata.Tables(0).Rows(0).Delete()
        Dim neu As DataRow = Userdata.Tables(0).Rows.Add("neu", 0, 42)
        oauth.save_usertable()
        Assert.DoesNotContain("neu", IO.File.ReadAllText(Application.StartupPath & "\users.xml"))
        Assert.Equal("neu", neu(0))

        Userdata = New DataSet
        Assert.True(oauth.check_user("neu"))
        Assert.Equal(0, UserRechte)
        Assert.Equal("42", Mitarbeiternr)
        Assert.Equal(1, Userdata.Tables(0).Rows.Count)
    End Sub
End Class
