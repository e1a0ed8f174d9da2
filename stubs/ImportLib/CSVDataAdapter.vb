' Stand-in for the program's CSV import library: reads a separated text file into a new table of a DataSet.
Namespace Global.MyNameSpace
    Public Class CSVDataAdapter
        Private m_file As String
        Private m_hasHeader As Boolean
        Private m_separator As Char

        Public Sub New(file As String, hasHeader As Boolean, separator As Char)
            m_file = file
            m_hasHeader = hasHeader
            m_separator = separator
        End Sub

        Public Sub Fill(ds As DataSet)
            Dim table As New DataTable
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(m_file)
                parser.SetDelimiters(m_separator)
                If m_hasHeader AndAlso Not parser.EndOfData Then
                    For Each name As String In parser.ReadFields()
                        table.Columns.Add(name)
                    Next
                End If
                Do While Not parser.EndOfData
                    AddRow(table, parser.ReadFields())
                Loop
            End Using
            ds.Tables.Add(table)
        End Sub

        ' Also used by the Excel stand-in: a row longer than the header gets further columns.
        Friend Shared Sub AddRow(table As DataTable, values As Object())
            Do While table.Columns.Count < values.Length
                table.Columns.Add()
            Loop
            table.Rows.Add(values)
        End Sub
    End Class
End Namespace
