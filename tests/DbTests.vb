' Runs through clsdb and clsdata against the SQL Server stand-in that run.sh starts.
Public Class DbTests
    Friend Shared Function Execute(sql As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(New clsdb().Connectionstring), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub Request_writes_job_partners_parameters_and_journal()
        Dim db As New clsdb
        Dim jobnr As String = db.Insert_Job("anfrage", 2023)
        db.Insert_Partner(jobnr, "4711")
        db.Insert_Partner(jobnr, "4712")
        db.Insert_Parameter(jobnr, "P1", "D1", "2023")
        db.DokZugriff_Journal(jobnr)
        db.Get_Jobstatus("anfrage")
        ' A second refresh replaces the rows instead of adding to them.
        db.Get_Jobstatus("anfrage")
        Assert.Equal(1, db.dsdaten.Tables(0).Rows.Count)
        Dim row As DataRow = db.dsdaten.Tables(0).Rows(0)
        ' Partner holds both numbers joined by a comma, Status is 1 as the job insert stores it,
        ' and Datei is empty because no file has been stored yet.
        Assert.Equal({jobnr, "2023", "4711,4712", "1", ""}, {row("Jobnr").ToString, row("Steuerjahr").ToString, row("Partner"), row("Status").ToString, row("Datei")})
        Assert.Equal(1L, Execute("select count(*) from edoka_doc_retrival_job_parameter where jobnr=@p0 and dokumenttyp=@p1", jobnr, "D1"))
        Assert.Equal(1L, Execute("select count(*) from edoka_doc_retrival_journal where jobnr=@p0", jobnr))
    End Sub

    <Fact>
    Public Sub Finished_job_is_downloaded_with_its_bytes_and_gets_status_3()
        Dim db As New clsdb
        Dim jobnr As String = db.Insert_Job("fertig", 2022)
        ' These 100001 random bytes are far more than one packet holds, so both the upload and the
        ' download span several packets.
        Dim zip(100000) As Byte
        ' A fixed seed gives the same bytes on every run.
        Call New Random(1).NextBytes(zip)
        Execute("update edoka_doc_retrival_job set datei=@p0 where jobnr=@p1", zip, jobnr)
        db.Get_Jobstatus("fertig")
        Assert.Equal("download", db.dsdaten.Tables(0).Rows(0)("Datei"))

        Dim file As String = IO.Path.GetTempFileName
        ' Expects Get_file to write the column's bytes to the given path and to return that path.
        Assert.Equal(file, db.Get_file("Select * from edoka_doc_retrival_job where jobnr=" & jobnr, file, "Datei"))
        Assert.Equal(zip, IO.File.ReadAllBytes(file))
        db.Update_Jobstatus(jobnr, 3)
        ' A fresh clsdb, so the status read next comes from the database rather than from the
        ' earlier data set.
        db = New clsdb
        db.Get_Jobstatus("fertig")
        Assert.Equal("3", db.dsdaten.Tables(0).Rows(0)("Status").ToString)
    End Sub

    <Fact>
    Public Sub Imported_file_is_checked_against_the_partners()
        Execute("insert or ignore into partner(nrpar00) values(@p0)", 4711)
        Assert.True(New clsdb().Check_Partner_Exists(4711))
        Assert.False(New clsdb().Check_Partner_Exists(4713))
        ' The partner is found even after the job status was loaded into the same data set.
        Dim db As New clsdb
        db.Get_Jobstatus("niemand")
        Assert.True(db.Check_Partner_Exists(4711))

        Dim file As String = IO.Path.GetTempFileName & ".csv"
        ' Traced through Check_Parameter: 4711 exists and its row has all three fields, so neither
        ' entry has an error. abc is not an integer and its row lacks Parametertyp, so both
        ' entries are errors. 4713 is unknown, and its row's empty fields add no parameter. Jahr
        ' is 2023.
        IO.File.WriteAllText(file, "Partnernr;Steuerjahr;Dokumenttyp;Parametertyp;Zeitraum" & vbLf &
            "4711;2023;D1;P1;2023" & vbLf & "abc;;D2;;2023" & vbLf & "4713;;;;" & vbLf)
        Dim import As New clsImport
        GetType(clsImport).GetMethod("FillDataTableFromText", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(import, {file})
        Dim c As New clsdata With {.Dsdaten = import.dsdaten}
        c.Check_Parameter()

        Assert.Equal(2023, c.Jahr)
        Assert.Equal({"4711", "abc", "4713"}, c.PartnerCollection.Cast(Of Partnerclass).Select(Function(p) p.Partner))
        Assert.Equal({False, True, True}, c.PartnerCollection.Cast(Of Partnerclass).Select(Function(p) p.HasError))
        Assert.Equal({"D1", "D2"}, c.ParamCollection.Cast(Of ParamClass).Select(Function(p) p.DocType))
        Assert.Equal({False, True}, c.ParamCollection.Cast(Of ParamClass).Select(Function(p) p.HasError))
    End Sub

    <Fact>
    Public Sub Check_Parameter_finds_columns_by_name_and_takes_the_first_year()
        ' The column names differ in case from the names Check_Parameter asks for, and there is no
        ' Partnernr column.
        Dim table As New DataTable
        table.Columns.Add("steuerjahr")
        table.Columns.Add("DOKUMENTTYP")
        table.Rows.Add("", "D1")
        table.Rows.Add("2021", "D2")
        table.Rows.Add("2020", "D3")
        Dim ds As New DataSet
        ds.Tables.Add(table)
        Dim c As New clsdata With {.Dsdaten = ds}
        c.Check_Parameter()
        Assert.Equal(2021, c.Jahr)
        Assert.Equal(0, c.PartnerCollection.Count)
        ' Parametertyp and Zeitraum are missing, so every parameter has an empty field.
        Assert.All(c.ParamCollection.Cast(Of ParamClass), Sub(p) Assert.True(p.HasError))

        ' Jahr is reset at each call, but the collections keep their entries, so after this run
        ' ParamCollection holds four items.
        table.Rows.Clear()
        table.Rows.Add("", "D1")
        c.Check_Parameter()
        Assert.Equal(0, c.Jahr)
    End Sub
End Class
