' Stand-in for Microsoft SQL Server for this program's tries and tests: a TDS server that runs the SQL on SQLite.
Module Program
    ReadOnly Coll As Byte() = {9, 4, &HD0, 0, &H34}
    ReadOnly Proc As New Dictionary(Of String, String) From {
        {"1", "INSERT INTO edoka_doc_retrival_job(userid,steuerjahr,status,statusdatum) VALUES(@param1,@param2,1,datetime('now','localtime')) RETURNING jobnr"},
        {"2", "INSERT INTO edoka_doc_retrival_job_partner VALUES(@param1,@param2)"},
        {"3", "INSERT INTO edoka_doc_retrival_job_parameter VALUES(@param1,@param2,@param3,@param4)"},
        {"4", "UPDATE edoka_doc_retrival_job SET status=@param2,statusdatum=datetime('now','localtime') WHERE jobnr=@param1"},
        {"10", "SELECT jobnr AS Jobnr,COALESCE(steuerjahr,0) AS Steuerjahr,COALESCE((SELECT group_concat(partnernr,',') FROM edoka_doc_retrival_job_partner p " &
            "WHERE p.jobnr=j.jobnr),'') AS Partner,COALESCE(statusdatum,'') AS Statusdatum,COALESCE(status,0) AS Status," &
            "CASE WHEN datei IS NULL THEN '' ELSE 'download' END AS Datei FROM edoka_doc_retrival_job j WHERE userid=@param1 ORDER BY jobnr DESC"},
        {"13", "INSERT INTO edoka_doc_retrival_journal VALUES(@param1,datetime('now','localtime'))"}}
    Dim DbPath As String

    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 1433)
        DbPath = If(args.Length > 1, args(1), "edoka.db")
        Using db = Open(), c = db.CreateCommand()
            c.CommandText = "CREATE TABLE IF NOT EXISTS partner(nrpar00 INTEGER PRIMARY KEY);" &
                "CREATE TABLE IF NOT EXISTS edoka_doc_retrival_job(jobnr INTEGER PRIMARY KEY AUTOINCREMENT, userid TEXT, steuerjahr INTEGER, status INTEGER, statusdatum TEXT, datei BLOB);" &
                "CREATE TABLE IF NOT EXISTS edoka_doc_retrival_job_partner(jobnr INTEGER, partnernr TEXT);" &
                "CREATE TABLE IF NOT EXISTS edoka_doc_retrival_job_parameter(jobnr INTEGER, parametertyp TEXT, dokumenttyp TEXT, zeitraum TEXT);" &
                "CREATE TABLE IF NOT EXISTS edoka_doc_retrival_journal(jobnr INTEGER, datum TEXT)"
            c.ExecuteNonQuery()
        End Using
        ' Connections are accepted on the loopback address only, so clients on other machines
        ' cannot reach it as they could a SQL Server.
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Console.WriteLine($"listening on 127.0.0.1:{port}")
        Do
            Dim t As New Threading.Thread(AddressOf Serve)
            t.Start(l.AcceptTcpClient())
        Loop
    End Sub

    Function Open() As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & DbPath)
        c.Open()
        Return c
    End Function

    Sub Serve(o As Object)
        Dim size = 4096
        Using s As TcpClient = o, n = s.GetStream(), db = Open()
            Try
                Do
                    Dim t As Byte, p = ReadMsg(n, t), m As New MemoryStream, w As New BinaryWriter(m)
                    ' Only the four message types below get a real answer; any other gets back an
                    ' empty packet instead of being acted on.
                    Select Case t
                        ' Whatever the client sends in this message, it gets back the same fixed
                        ' bytes.
                        Case &H12
                            w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 12, 0, 0, 0, 0, 0, 2})
                        ' Nothing in this message is checked before success is sent back, so no
                        ' name or password is ever refused as SQL Server would refuse it.
                        Case &H10
                            size = BitConverter.ToInt32(p, 8)
                            Tok(w, &HE3, B(CByte(1), Encoding.Unicode.GetString(p, BitConverter.ToUInt16(p, 68), BitConverter.ToUInt16(p, 70) * 2), ""))
                            Tok(w, &HE3, B(CByte(7), CByte(5), Coll, CByte(0)))
                            Tok(w, &HAD, B(CByte(1), New Byte() {&H74, 0, 0, 4}, "TDS stand-in", New Byte() {12, 0, 0, 0}))
                            Tok(w, &HE3, B(CByte(4), CStr(size), "4096"))
                            Done(w, &HFD, 0, 0)
                        Case 1, 3
                            Reply(db, p, t = 3, w)
                    End Select
                    Send(n, m.ToArray(), size)
                Loop
            Catch ex As Exception
            End Try
        End Using
    End Sub

    Function ReadMsg(n As Stream, ByRef t As Byte) As Byte()
        Dim m As New MemoryStream, h(7) As Byte
        Do
            n.ReadExactly(h, 0, 8)
            t = h(0)
            Dim b(h(2) * 256 + h(3) - 9) As Byte
            n.ReadExactly(b, 0, b.Length)
            m.Write(b, 0, b.Length)
        Loop Until (h(1) And 1) = 1
        Return m.ToArray()
    End Function

    Sub Send(n As Stream, d As Byte(), size As Integer)
        Dim o As New MemoryStream, i = 0, id = 1
        Do
            Dim k = Math.Min(size - 8, d.Length - i), l = k + 8
            Dim h As Byte() = {4, If(i + k = d.Length, 1, 0), l >> 8, l And 255, 0, 0, id And 255, 0}
            o.Write(h, 0, 8) : o.Write(d, i, k)
            i += k : id += 1
        Loop While i < d.Length
        n.Write(o.GetBuffer(), 0, o.Length)
    End Sub

    ' SQL batch (rpc False) or RPC: sp_executesql or the job procedure.
    Sub Reply(db As SqliteConnection, p As Byte(), rpc As Boolean, w As BinaryWriter)
        Dim dt As Byte = If(rpc, &HFE, &HFD)
        Try
            Dim i = BitConverter.ToInt32(p, 0), c = db.CreateCommand(), rv As String = Nothing, f = ""
            Dim names As New List(Of String), vals As New List(Of Object)
            If rpc Then
                Dim nl = BitConverter.ToUInt16(p, i), nm = "", first = 0
                i += 2
                If nl = &HFFFF Then i += 2 Else nm = Encoding.Unicode.GetString(p, i, nl * 2) : i += nl * 2
                i += 2
                While i < p.Length
                    names.Add(Encoding.Unicode.GetString(p, i + 1, p(i) * 2))
                    i += p(i) * 2 + 2
                    vals.Add(Val(p, i))
                End While
                If nl = &HFFFF Then
                    c.CommandText = vals(0) : first = 2
                ElseIf nm.EndsWith("sp_EDOKA_Dok_Retrival", StringComparison.OrdinalIgnoreCase) Then
                    f = vals(names.IndexOf("@fnkt")) : c.CommandText = Proc(f) : rv = ""
                Else
                    Throw New Exception($"Could not find stored procedure '{nm}'.")
                End If
                For k = first To names.Count - 1 : c.Parameters.AddWithValue(names(k), vals(k)) : Next
            Else
                ' SQLite runs the batch text as it stands, and runs sp_executesql text the same
                ' way, so T-SQL that SQLite does not accept fails here though SQL Server would run
                ' it.
                c.CommandText = Encoding.Unicode.GetString(p, i, p.Length - i)
            End If
            If f = "1" Then rv = c.ExecuteScalar().ToString() Else Run(c, w, If(rpc, &HFF, &HFD))
            If rpc Then w.Write(CByte(&H79)) : w.Write(0)
            Dim r = names.IndexOf("@Retvalue")
            If rv IsNot Nothing AndAlso r >= 0 Then
                w.Write(CByte(&HAC))
                w.Write(B(CUShort(r), names(r), CByte(1), 0, CUShort(1), CByte(&HE7), CUShort(8000), Coll, CUShort(rv.Length * 2), Encoding.Unicode.GetBytes(rv)))
            End If
            Done(w, dt, 0, 0)
        Catch ex As Exception
            w.BaseStream.SetLength(0)
            ' Every failure, including SQLite's, goes back as one error built from the exception
            ' message with fixed values for the rest, and anything already written for this
            ' request is dropped.
            Tok(w, &HAA, B(50000, CByte(1), CByte(16), CUShort(ex.Message.Length), Encoding.Unicode.GetBytes(ex.Message), "", "", 1))
            Done(w, dt, 2, 0)
        End Try
    End Sub

    Function Val(p As Byte(), ByRef i As Integer) As Object
        Dim t = p(i)
        If t = &H26 OrElse t = &H68 OrElse t = &H6D OrElse t = &H6F Then
            Dim l = p(i + 2), k = i + 3
            i = k + l
            If l = 0 Then Return DBNull.Value
            Select Case t
                Case &H26 : Return If(l = 1, p(k), If(l = 2, BitConverter.ToInt16(p, k), If(l = 4, BitConverter.ToInt32(p, k), BitConverter.ToInt64(p, k))))
                Case &H68 : Return p(k) <> 0
                Case &H6D : Return If(l = 4, BitConverter.ToSingle(p, k), BitConverter.ToDouble(p, k))
                Case Else
                    Dim d0 As New DateTime(1900, 1, 1)
                    Return If(l = 4, d0.AddDays(BitConverter.ToUInt16(p, k)).AddMinutes(BitConverter.ToUInt16(p, k + 2)),
                        d0.AddDays(BitConverter.ToInt32(p, k)).AddMilliseconds(BitConverter.ToUInt32(p, k + 4) / 0.3))
            End Select
        End If
        Dim ml = BitConverter.ToUInt16(p, i + 1), m As New MemoryStream
        i += If(t = &HA5 OrElse t = &HAD, 3, 8)
        If ml = &HFFFF Then
            If BitConverter.ToInt64(p, i) = -1 Then i += 8 : Return DBNull.Value
            i += 8
            Do
                Dim cl = BitConverter.ToInt32(p, i)
                i += 4
                If cl = 0 Then Exit Do
                m.Write(p, i, cl) : i += cl
            Loop
        Else
            Dim l = BitConverter.ToUInt16(p, i)
            i += 2
            If l = &HFFFF Then Return DBNull.Value
            m.Write(p, i, l) : i += l
        End If
        Select Case t
            Case &HA7, &HAF : Return Encoding.Latin1.GetString(m.ToArray())
            Case &HE7, &HEF : Return Encoding.Unicode.GetString(m.ToArray())
            Case &HA5, &HAD : Return m.ToArray()
        End Select
        ' Parameter types not handled above end the request with this error, though SQL Server
        ' accepts them.
        Throw New NotSupportedException($"Parameter type 0x{t:X2} is not supported.")
    End Function

    ' Runs the command; each result set goes out as COLMETADATA, ROWs and a DONE token of type t.
    Sub Run(c As SqliteCommand, w As BinaryWriter, t As Byte)
        Using r = c.ExecuteReader()
            Dim more = r.FieldCount > 0
            While more
                Done(w, t, &H11, Rows(r, w), &HC1)
                more = r.NextResult()
            End While
            If r.RecordsAffected >= 0 Then Done(w, t, &H11, r.RecordsAffected)
        End Using
    End Sub

    ' Column type from the values: whole numbers INTN(8), blobs VARBINARY(max), else NVARCHAR(max).
    Function Rows(r As SqliteDataReader, w As BinaryWriter) As Integer
        Dim n = r.FieldCount, rs As New List(Of Object()), k(n - 1) As Integer
        Dim names = Enumerable.Range(0, n).Select(Function(i) r.GetName(i)).ToList()
        While r.Read()
            Dim v(n - 1) As Object
            r.GetValues(v) : rs.Add(v)
        End While
        w.Write(CByte(&H81)) : w.Write(CUShort(n))
        For i = 0 To n - 1
            Dim j = i, vs = rs.Select(Function(v) v(j)).Where(Function(x) Not IsDBNull(x)).ToList()
            ' Column types come from the values, not from a declared schema: a column that is
            ' empty or all NULL, and any non-integer number, goes out as text.
            k(i) = If(vs.Count = 0, 0, If(vs.All(Function(x) TypeOf x Is Long), 1, If(vs.All(Function(x) TypeOf x Is Byte()), 2, 0)))
            w.Write(0) : w.Write(CUShort(1))
            w.Write(If(k(i) = 1, New Byte() {&H26, 8}, If(k(i) = 2, New Byte() {&HA5, &HFF, &HFF}, B(CByte(&HE7), CUShort(&HFFFF), Coll))))
            w.Write(B(names(i)))
        Next
        For Each v In rs
            w.Write(CByte(&HD1))
            For i = 0 To n - 1
                If k(i) = 1 Then
                    If IsDBNull(v(i)) Then w.Write(CByte(0)) Else w.Write(CByte(8)) : w.Write(CLng(v(i)))
                ElseIf IsDBNull(v(i)) Then
                    w.Write(-1L)
                Else
                    Dim d As Byte() = If(k(i) = 2, v(i), Encoding.Unicode.GetBytes(Convert.ToString(v(i), CultureInfo.InvariantCulture)))
                    w.Write(CLng(d.Length))
                    If d.Length > 0 Then w.Write(d.Length) : w.Write(d)
                    w.Write(0)
                End If
            Next
        Next
        Return rs.Count
    End Function

    Sub Tok(w As BinaryWriter, t As Byte, d As Byte())
        w.Write(t) : w.Write(CUShort(d.Length)) : w.Write(d)
    End Sub

    Sub Done(w As BinaryWriter, t As Byte, st As Integer, n As Long, Optional cmd As Integer = 0)
        w.Write(t) : w.Write(CUShort(st)) : w.Write(CUShort(cmd)) : w.Write(n)
    End Sub

    ' Joins values as bytes; a string becomes a B_VARCHAR (length byte, UTF-16).
    Function B(ParamArray a() As Object) As Byte()
        Dim m As New MemoryStream, w As New BinaryWriter(m)
        For Each x In a
            If TypeOf x Is String Then w.Write(CByte(x.Length)) : w.Write(Encoding.Unicode.GetBytes(CStr(x))) Else w.Write(x)
        Next
        Return m.ToArray()
    End Function
End Module
