''' <summary>
''' User management: the administrator edits the users in Userdata and saves them to users.xml.
''' </summary>
Public Class frmBenutzer
    Inherits Form
    ' Users are added with "Neu", since the grid's own new row adds blank rows under Mono.
    Private grid As New DataGridView With {.Dock = DockStyle.Fill, .DataSource = Userdata.Tables(0), .AllowUserToAddRows = False}
    Private WithEvents btnNeu As New Button With {.Text = "Neu", .Dock = DockStyle.Bottom}
    Private WithEvents btnSpeichern As New Button With {.Text = "Speichern", .Dock = DockStyle.Bottom}

    Public Sub New()
        Controls.AddRange({grid, btnNeu, btnSpeichern})
        Text = "Benutzerverwaltung"
        ClientSize = New Size(400, 300)
    End Sub

    Private Sub btnNeu_Click(sender As Object, e As EventArgs) Handles btnNeu.Click
        Userdata.Tables(0).Rows.Add()
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        grid.EndEdit()
        Dim oauth As New clsUser
        oauth.save_usertable()
    End Sub
End Class
