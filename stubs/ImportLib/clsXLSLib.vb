' Stand-in for the program's Excel import library: the first sheet of an .xls or .xlsx workbook, read with ExcelDataReader.
Namespace Global.XLSLib
    Public Class clsXLSLib
        Public Function Get_Excel(file As String, hasHeader As Boolean) As DataTable
            Dim table As New DataTable
            Using stream As IO.Stream = IO.File.OpenRead(file), reader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
                Dim header As Boolean = hasHeader
                Do While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    If header Then
                        For Each value As Object In values
                            table.Columns.Add(Convert.ToString(value))
                        Next
                        header = False
                    Else
                        MyNameSpace.CSVDataAdapter.AddRow(table, values)
                    End If
                Loop
            End Using
            Return table
        End Function
    End Class
End Namespace
