Imports MyNameSpace

Public Class clsImport
    ''' <summary>
    ''' Backing store for dsdaten. Imports add tables to it and nothing here clears it, so tables
    ''' from earlier imports remain and count toward Import_file's result.
    ''' </summary>
    Private m_dsdaten As New DataSet
    Public Property dsdaten() As DataSet
        Get
            Return m_dsdaten
        End Get
        Set(ByVal value As DataSet)
            m_dsdaten = value
        End Set
    End Property


    ''' <summary>
    ''' Lets the user pick a file and loads it into dsdaten through FillDataTableFromText. Returns
    ''' True when dsdaten then holds at least one table; cancelling the dialog returns False and
    ''' leaves dsdaten unchanged.
    ''' </summary>
    Public Function Import_file() As Boolean

        Dim openFileDialog1 As New OpenFileDialog
        Dim Datei As String

        With openFileDialog1
            .Filter = "Excel-Dateien (*.xlsx)|*.xlsx|" & _
                      "Excel-Dateien (*.xls)|*.xls|" & _
                      "CSV-Dateien (*.csv)|*.csv|" & _
                       "Text-Dateien (*.txt)|*.txt|" & _
                      "Alle Dateien (*.*)|*.*"
            ' in den project-settings vergeben
        .FilterIndex = CInt(My.Settings.Default_Import_Extension)
            ' FilterIndex, set just above from the settings, is 1-based over the five filter
            ' entries, so a stored 3 preselects the CSV filter.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Datei bekommen
                Datei = .FileName

                ' Datei einlesen
                FillDataTableFromText(Datei)

                Return dsdaten.Tables.Count > 0

            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' Picks a reader by file extension, compared case-insensitively. CSV and TXT go to
    ''' CSVDataAdapter with the header flag set and ';' as separator, and Excel files go to
    ''' oledbimport; afterwards the first table of dsdaten is renamed "empfdatatable".
    ''' </summary>
    Private Function FillDataTableFromText(ByVal file As String) As DataTable
        Dim table As DataTable
        Select Case UCase(Microsoft.VisualBasic.Right(file, 3))
            Case "CSV"
                Dim adapter As New CSVDataAdapter(file, True, ";"c)
                adapter.Fill(dsdaten)

                ' Tables(0) is the first table in the set, so it is the one just filled only when
                ' dsdaten was empty before.
                dsdaten.Tables(0).TableName = "empfdatatable"

            Case "TXT"
                Dim adapter As New CSVDataAdapter(file, True, ";"c)
                adapter.Fill(dsdaten)
                dsdaten.Tables(0).TableName = "empfdatatable"
            Case "XLS"

                ' The rename runs only when oledbimport reports success, because on failure it
                ' added no table and Tables(0) might not exist.
                If oledbimport(file, "XLS") Then
                    dsdaten.Tables(0).TableName = "empfdatatable"
                End If

            Case "XLSX"

                If oledbimport(file, "XLSX") Then
                    dsdaten.Tables(0).TableName = "empfdatatable"
                End If
        End Select

        ' This five-character suffix check catches ".xlsx" names in any letter case.
        If UCase(Microsoft.VisualBasic.Right(file, 5)) = ".XLSX" Then
            If oledbimport(file, "XLSX") Then
                dsdaten.Tables(0).TableName = "empfdatatable"
            End If
        End If

        Return table

    End Function

    ''' <summary>
    ''' For "XLS" and "XLSX", both branches load the workbook with clsXLSLib.Get_Excel and append
    ''' the resulting table to dsdaten. Any exception is shown in a message box and returned as
    ''' False, so the caller skips the rename.
    ''' </summary>
    Private Function oledbimport(ByVal file As String, filetype As String) As Boolean
        Dim table As New DataTable
        Dim cn As System.Data.OleDb.OleDbConnection
        Dim strsql As String
        Dim adapter As New OleDb.OleDbDataAdapter
        Dim connectionString As String
        Dim errmsg As String

        Select Case filetype
            Case "XLS"


                Try
                    Dim excelimport As New XLSLib.clsXLSLib
                    table = excelimport.Get_Excel(file, True)

                    dsdaten.Tables.Add(table)
                    Return True
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return False
                End Try
            Case "XLSX"

                Try
                    Dim excelimport As New XLSLib.clsXLSLib
                    table = excelimport.Get_Excel(file, True)

                    dsdaten.Tables.Add(table)
                    Return True
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return False
                End Try
        End Select

        Try

            Try
                cn = New System.Data.OleDb.OleDbConnection
                cn.ConnectionString = connectionString
                cn.Open()
            Catch ex As Exception
                errmsg = ex.Message
            End Try

            adapter = New OleDb.OleDbDataAdapter(strsql, cn)
            adapter.Fill(table)

            If table.Columns(0).Caption <> "Partnernr" Then
                table.Rows.Clear()
            End If


            dsdaten.Tables.Add(table)
            Return True
        Catch ex As Exception

        Finally
            adapter.Dispose()
            cn.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Shows frmExcelSheets modally for the given workbook. Returns the sheet chosen there when the
    ''' dialog closes with OK, otherwise an empty string.
    ''' </summary>
    Private Function Get_Sheetname(ByVal excelfile As String) As String
        Dim tsheets As New frmExcelSheets
        tsheets.ExcelFile = excelfile
        tsheets.ShowDialog()
        If tsheets.DialogResult = Windows.Forms.DialogResult.OK Then
            Return tsheets.ExcelSheet
        Else
            Return ""
        End If

    End Function
End Class
