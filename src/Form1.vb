' Imports a data file, checks its partners and parameters, and submits them as a document
' retrieval job. It then lists the user's jobs and downloads finished results. Button1_Click runs
' the import and passes the DataSet to Validate_Parameter. That method hands it to clsdata, fills
' both list boxes and enables the request button only when no entry has an error.
' btnDokumenteAnfordern_Click writes the job, its partners and its parameters through clsdb and
' reloads the job list. A download starts from a double-click or from the context menu, which is
' enabled by the Downloadable flag that a row click sets.
Imports System.Security.Principal


Public Class Form1
    Dim dsdaten As New DataSet
    ''' <summary>
    ''' Computed once when the form is created; used for the rights check, for creating jobs and for
    ''' listing jobs.
    ''' </summary>
    Dim UserID As String = Get_Username()
    ''' <summary>
    ''' Validate_Parameter only ever sets this to True, so Button1_Click resets it before each
    ''' import; otherwise one earlier error would keep the request button disabled.
    ''' </summary>
    Dim HasError As Boolean = False
    ''' <summary>
    ''' Holds the result of the last validation; btnDokumenteAnfordern_Click submits these
    ''' collections, not the list box texts.
    ''' </summary>
    Dim c As New clsdata
    Dim ouser As New WindowsPrincipal(WindowsIdentity.GetCurrent)
    Private Sub ImportCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportCSVToolStripMenuItem.Click

    End Sub


    ''' <summary>
    ''' Adds to the list boxes without clearing them, so callers clear them first, as Button1_Click
    ''' does. The collections are walked from index 1 to Count.
    ''' </summary>
    Public Function Validate_Parameter()
        Dim param As ParamClass
        Dim partner As Partnerclass

        c.Dsdaten = dsdaten
        c.PartnerCollection.Clear()
        c.ParamCollection.Clear()
        ' Must run after Dsdaten is assigned and both collections are emptied; it fills them and
        ' sets Jahr, which the year label and later the job insert use.
        c.Check_Parameter()
        lbljahr.Text = c.Jahr.ToString

        Dim label As String
        For i = 1 To c.PartnerCollection.Count
            partner = c.PartnerCollection(i)
            If partner.HasError Then
                label = "(*)"
                HasError = True
            Else
                label = ""
            End If
            ' The "(*)" prefix is what the DrawItem handlers look for. A partner with an error
            ' named ABC shows as "(*)ABC".
            lbpartner.Items.Add(label & partner.Partner)
        Next
        For i = 1 To c.ParamCollection.Count
            param = c.ParamCollection(i)
            If param.HasError Then
                label = "(*)"
                HasError = True
            Else
                label = ""
            End If
            lbparam.Items.Add(label & param.DocType & " " & param.Paramtyp & " " & param.Zeitraum)
        Next

        ' A single faulty partner or parameter is enough to block the request.
        If HasError = True Then
            btnDokumenteAnfordern.Enabled = False
        Else
            btnDokumenteAnfordern.Enabled = True
        End If
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim oauth As New clsUser
        ' check_user sets UserRechte: -1 means no access and 1 shows user management.
        oauth.check_user(UserID)
        If UserRechte = -1 Then
            ' Close alone would let the Load handler finish; End stops the application at once.
            Me.Close()
            End
        End If
        If UserRechte = 1 Then
            BenutzerverwaltungToolStripMenuItem.Visible = True
        Else
            BenutzerverwaltungToolStripMenuItem.Visible = False
        End If

        ' The column order fixes the subitem indexes used elsewhere: 2 is Partner and 5 is Datei.
        With lstJob
            .View = View.Details
            .FullRowSelect = True
            .Columns.Add("JobNr")
            .Columns.Add("Steuerjahr")
            .Columns.Add("Partner")
            .Columns.Add("Statusdatum", 150)
            .Columns.Add("Status", 150)
            .Columns.Add("Datei", 150)

        End With

        Refreshlist()
    End Sub
   
    Private Sub lbpartner_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lbpartner.DrawItem
        Try
            ' Entries containing "*" get a pink background. The empty Catch ignores any exception,
            ' for example when the event arrives with index -1.
            If lbpartner.Items(e.Index).ToString.IndexOf("*") > -1 Then

                e.Graphics.FillRectangle(Brushes.LightPink, e.Bounds)
            End If
            e.Graphics.DrawString(lbpartner.Items(e.Index).ToString(), e.Font, Brushes.Black, New PointF(e.Bounds.X, e.Bounds.Y))


            e.DrawFocusRectangle()
        Catch
        End Try
    End Sub
    Private Sub lbparam_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lbparam.DrawItem
        Try
            ' Same highlighting rule as lbpartner_DrawItem, for the parameter list.
            If lbparam.Items(e.Index).ToString.IndexOf("*") > -1 Then

                e.Graphics.FillRectangle(Brushes.LightPink, e.Bounds)
            End If
            e.Graphics.DrawString(lbparam.Items(e.Index).ToString(), e.Font, Brushes.Black, New PointF(e.Bounds.X, e.Bounds.Y))


            e.DrawFocusRectangle()
        Catch
        End Try
    End Sub

    Private Sub btnDokumenteAnfordern_Click(sender As Object, e As EventArgs) Handles btnDokumenteAnfordern.Click
        Dim db As New clsdb
        ' The year comes back from the label that Validate_Parameter set. The job number this
        ' returns keys every partner and parameter row inserted below, so the job must be created
        ' first.
        Dim Jobnr As String = db.Insert_Job(UserID, CInt(lbljahr.Text))
        For i = 1 To c.PartnerCollection.Count
            Dim partner As Partnerclass = c.PartnerCollection.Item(i)
            db.Insert_Partner(Jobnr, partner.Partner)
        Next
        For i = 1 To c.ParamCollection.Count
            Dim param As ParamClass = c.ParamCollection.Item(i)
            db.Insert_Parameter(Jobnr, param.Paramtyp, param.DocType, param.Zeitraum)
        Next
        ' Selects the second tab, then writes the journal entry and reloads the jobs so the new
        ' job shows.
        TabControl1.SelectedIndex = 1
        db.DokZugriff_Journal(Jobnr)
        Refreshlist()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Refreshlist()
    End Sub
    Public Sub Refreshlist()
        lstJob.Items.Clear()
        ' Clearing the rows also drops the selection, so the context menu flag is reset with them.
        Downloadable = False
        Dim db As New clsdb
        ' Fills db.dsdaten, and only its first table is read.
        db.Get_Jobstatus(UserID)

        For Each row As DataRow In db.dsdaten.Tables(0).Rows
            Dim item As ListViewItem = New ListViewItem
            item.Text = row("Jobnr")
            item.SubItems.Add(row("Steuerjahr").ToString)
            item.SubItems.Add(row("Partner").ToString)
            item.SubItems.Add(row("Statusdatum"))
            item.SubItems.Add(row("Status").ToString)
            item.SubItems.Add(row("Datei").ToString)
            If row("datei") = "download" Then
                ' A file ready for download is shown underlined in the Datei cell.
                ' UseItemStyleForSubItems = False is what lets this per-cell font take effect.
                item.SubItems.Item(5).Font = New Font(item.SubItems(4).Font, FontStyle.Underline)
            End If
            item.UseItemStyleForSubItems = False
            lstJob.Items.Add(item)
        Next
    End Sub

    Private Sub lstJob_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lstJob.DrawSubItem
        Dim itemText As String = e.Item.Text

        ' Rows whose text starts with "Hallo" are drawn underlined in blue at the item position;
        ' all other rows use default drawing.
        If itemText.StartsWith("Hallo") Then

            e.Graphics.DrawString(itemText, New Font(e.Item.Font.FontFamily, e.Item.Font.Size, FontStyle.Underline), Brushes.Blue, e.Item.Position)

        Else
            e.DrawDefault = True
        End If
    End Sub

    Private Sub lstJob_DrawColumnHeader(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lstJob.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    Private Sub lstJob_DoubleClick(sender As Object, e As EventArgs) Handles lstJob.DoubleClick
        ' Uses the first selected row, which the double-click has just selected.
        Dim item As ListViewItem = lstJob.SelectedItems.Item(0)
        If item.SubItems.Item(5).Text = "download" Then
            SaveFileDialog1.Filter = "ZIP-Dateien|*.zip|Alle Dateien|*.*"
            SaveFileDialog1.FilterIndex = 1
            ' The partner column gives the proposed file name, for example partner ABC gives
            ' ABC.zip.
            SaveFileDialog1.FileName = item.SubItems.Item(2).Text & ".zip"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim db As New clsdb

                ' Reads column Datei of the job row into the chosen path. The result is a string,
                ' and an empty string counts as failure.
                Dim Erg = db.Get_file("Select * from edoka_doc_retrival_job where jobnr=" & item.Text, SaveFileDialog1.FileName, "Datei")
                ' An empty result from Get_file counts as failure. Only on success is the file
                ' opened and the status set to 3. Under Mono, Process.Start cannot open a document
                ' itself, so the desktop's opener xdg-open opens it.
                If Not Erg = "" Then
                    Process.Start("xdg-open", """" & SaveFileDialog1.FileName & """")
                    db.Update_Jobstatus(item.Text, 3)
                End If
                ' Refreshlist runs after the dialog is accepted, whether or not the download
                ' worked, so a status change shows up.
                db = Nothing
                Refreshlist()
            End If
        End If
    End Sub
    Private Function Get_Username() As String
        Dim username As String
        username = Environment.UserName
        ' Keeps the text after the first backslash. For DOM\abc, IndexOf gives 3 and Substring(4)
        ' gives abc. With no backslash, -1 + 1 = 0 keeps the whole name.
        Get_Username = username.Substring(username.IndexOf("\") + 1)
    End Function

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub
    Dim Downloadable As Boolean
    ''' <summary>
    ''' The context menu reads this flag, so the right-click download option follows the last
    ''' clicked row. Refreshlist resets it, as it clears the rows and their selection.
    ''' </summary>
    Private Sub lstJob_Click(sender As Object, e As EventArgs) Handles lstJob.Click
        ' Reset first, so clicking a row that is not ready turns the download option off again.
        Downloadable = False
        Dim item As ListViewItem = lstJob.SelectedItems.Item(0)
        If item.SubItems.Item(5).Text = "download" Then
            Downloadable = True
        End If
    End Sub

    Private Sub DateiHerunterladenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DateiHerunterladenToolStripMenuItem.Click

        ' Same flow as lstJob_DoubleClick, started from the context menu. The menu item is enabled
        ' only after a row click set Downloadable.
        Dim item As ListViewItem = lstJob.SelectedItems.Item(0)
        If item.SubItems.Item(5).Text = "download" Then
            SaveFileDialog1.Filter = "ZIP-Dateien|*.zip|Alle Dateien|*.*"
            SaveFileDialog1.FilterIndex = 1
            SaveFileDialog1.FileName = item.SubItems.Item(2).Text & ".zip"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim db As New clsdb

                Dim Erg = db.Get_file("Select * from edoka_doc_retrival_job where jobnr=" & item.Text, SaveFileDialog1.FileName, "Datei")
                If Not Erg = "" Then
                    Process.Start("xdg-open", """" & SaveFileDialog1.FileName & """")
                    db.Update_Jobstatus(item.Text, 3)
                End If
                db = Nothing
                Refreshlist()
            End If
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If Downloadable Then
            DateiHerunterladenToolStripMenuItem.Enabled = True
        Else
            DateiHerunterladenToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Clearing first means a failed import leaves empty lists, no year and no request button.
        lbpartner.Items.Clear()
        lbparam.Items.Clear()
        lbljahr.Text = ""
        btnDokumenteAnfordern.Enabled = False
        HasError = False

        Dim importer As New clsImport
        ' The form keeps the importer's DataSet reference, taken before Import_file runs.
        ' Validate_Parameter later passes that same reference to clsdata.
        dsdaten = importer.dsdaten
        If Not importer.Import_file() Then
            MsgBox("Datenimport fehlgeschlagen")
        Else
            Call Validate_Parameter()
        End If

    End Sub

    Private Sub BenutzerverwaltungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BenutzerverwaltungToolStripMenuItem.Click
        Dim frm As New frmBenutzer
        ' Opened modeless, so the main form stays usable while user management is open.
        frm.Show()
    End Sub
End Class
