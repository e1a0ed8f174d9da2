Imports System.Data.sqlclient

Public Class clsdb
    ''' <summary>
    ''' Initialized from the application settings; assign Connectionstring before a call to use
    ''' another database.
    ''' </summary>
    Private m_connectionstring As String = My.Settings.ConnectionString

  
    Public Property Connectionstring() As String
        Get
            Return m_connectionstring
        End Get
        Set(ByVal value As String)
            m_connectionstring = value
        End Set
    End Property
    ''' <summary>
    ''' Shared result set. Check_Partner_Exists refills its "Partner" table and the fnkt
    ''' 10-and-above path of Exec_sp_edoka_dok_retrival refills "Jobstatus", each after Clear, so
    ''' every such call discards the rows of the previous one.
    ''' </summary>
    Public dsdaten As New DataSet
    Public dadaten As SqlDataAdapter
    Private sql As String

    ''' <summary>
    ''' Runs a parameterized lookup on partner.nrpar00 and returns True when at least one row
    ''' matches. The result is typed Object because the function has no As clause.
    ''' </summary>
    Public Function Check_Partner_Exists(Partnernr As Integer)
        dsdaten.Clear()
        sql = "Select nrpar00 from partner where nrpar00=@partnernr"

        dadaten = New SqlDataAdapter(sql, Connectionstring)
        dadaten.SelectCommand.Parameters.AddWithValue("@partnernr", Partnernr)
        dadaten.Fill(dsdaten, "Partner")
        If dsdaten.Tables("Partner").Rows.Count < 1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function Insert_Job(ByVal userid As String, jahr As Integer) As String
        Return Exec_sp_edoka_dok_retrival(1, userid, jahr)
    End Function

        ''' <summary>
        ''' Codes 2, 3 and 4 (Insert_Partner, Insert_Parameter, Update_Jobstatus) use the same
        ''' procedure. These wrappers discard its return value, so callers receive Nothing.
        ''' </summary>
        Public Function Insert_Partner(ByVal jobnr As String, partnernr As String)
            Exec_sp_edoka_dok_retrival(2, jobnr, partnernr)
        End Function
        Public Function Insert_Parameter(ByVal jobnr As String, parametertyp As String, dokumenttyp As String, zeitraum As String)
            Exec_sp_edoka_dok_retrival(3, jobnr, parametertyp, dokumenttyp, zeitraum)

        End Function
        ''' <summary>
        ''' Code 10 takes the result-set path, so the job status rows land in dsdaten's "Jobstatus"
        ''' table rather than in a return value.
        ''' </summary>
        Public Function Get_Jobstatus(ByVal userid As String)

            Exec_sp_edoka_dok_retrival(10, userid)
        End Function
        Public Function Update_Jobstatus(ByVal Jobnr As String, Status As String)

            Exec_sp_edoka_dok_retrival(4, Jobnr, Status)

        End Function
        ''' <summary>
        ''' Code 13 is also 10 or above, so its rows likewise replace dsdaten's "Jobstatus" table.
        ''' </summary>
        Public Function DokZugriff_Journal(ByVal Jobnr As String)

            Exec_sp_edoka_dok_retrival(13, Jobnr)

        End Function

    Public Function Exec_sp_edoka_dok_retrival(fnkt As Integer, Optional param1 As String = "", Optional param2 As String = "", Optional param3 As String = "", Optional param4 As String = "", Optional param5 As String = "", Optional param6 As String = "", Optional param7 As String = "", Optional param8 As String = "", Optional param9 As String = "") As String
        Dim Insertcmd As New SqlCommand
        Dim cn As New SqlConnection(Connectionstring)
        Insertcmd.CommandText = "dbo.sp_EDOKA_Dok_Retrival"


        Insertcmd.CommandType = CommandType.StoredProcedure
        ' The adapter wraps Insertcmd, so Fill runs the same procedure with the parameters added
        ' below, over the connection opened before it.
        Dim da = New SqlDataAdapter(Insertcmd)

        Insertcmd.Connection = cn
        Try
            ' Every parameter, including the integer fnkt, is declared VarChar(255), so fnkt 3 is
            ' sent as the text "3".
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@fnkt", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, fnkt))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param1", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param1))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param2", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param2))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param3", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param3))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param4", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param4))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param5", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param5))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param6", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param6))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param7", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param7))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param8", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param8))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@param9", System.Data.SqlDbType.VarChar, 255, System.Data.ParameterDirection.Input, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, param9))
            Insertcmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Retvalue", System.Data.SqlDbType.VarChar, 255, ParameterDirection.Output, True, CType(10, Byte), CType(0, Byte), "", System.Data.DataRowVersion.Proposed, ""))

            cn.Open()
            If fnkt < 10 Then
                Insertcmd.ExecuteNonQuery()

                ' The output value is readable only after execution. A NULL from the procedure
                ' arrives as DBNull, whose ToString is an empty string.
                Return Insertcmd.Parameters("@Retvalue").Value.ToString()
            Else
                dsdaten.Clear()
                da.Fill(dsdaten, "Jobstatus")
                Return ""
            End If


        Catch e As Exception
            MsgBox("Insert_job::" & Insertcmd.CommandText & "::" & e.Message)
            Return ""
        Finally
            ' Runs on every path, including after the Returns inside Try, so the connection is
            ' closed each time.
            cn.Close()
            Insertcmd.Dispose()

            da.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Runs the given SQL, takes column DBAttribut of the first row as a byte array, writes it to
    ''' filename and returns filename. No rows, a NULL column or an I/O error each end in a message
    ''' box and an empty string.
    ''' </summary>
    Public Function Get_file(sql As String, filename As String, DBAttribut As String) As String
        Dim cn As New SqlConnection

        Dim da As New SqlDataAdapter(sql, cn)
        Dim cb As New SqlCommandBuilder(da)
        Dim ds As DataSet = New DataSet
        Dim FileSize As Long
        Dim Filedata() As Byte

        Try

            cn.ConnectionString = Connectionstring
            cn.Open()


            da.Fill(ds, "zipfile")

            Dim drow As DataRow = ds.Tables(0).Rows(0)


            Filedata = CType(drow(DBAttribut), Byte())


            ' UBound is the last index, one less than the length. A 1000-byte value gives 999, and
            ' FileSize+1 writes all 1000 bytes; an empty array gives -1 and writes nothing.
            FileSize = UBound(Filedata)


            ' FileMode.Create overwrites any existing file at that path.
            Using fs As New IO.FileStream(filename, IO.FileMode.Create, IO.FileAccess.Write)

                fs.Write(Filedata, 0, CInt(FileSize + 1))


            End Using
            Return filename
        Catch e As Exception
            MsgBox("Get_file::" & e.Message)
            Return ""
        Finally
            cb = Nothing
            ds = Nothing
            da = Nothing


            ' Close runs in Finally even when Open failed; closing a connection that never opened
            ' is allowed.
            cn.Close()
            cn = Nothing

        End Try

    End Function

End Class
