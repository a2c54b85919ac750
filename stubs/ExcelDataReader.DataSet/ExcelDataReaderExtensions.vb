' Stand-in for the ExcelDataReader.DataSet package, which the package feed here does not serve.
' It gives only AsDataSet() without options: one DataTable per sheet, named after the sheet, with
' columns Column0.. (the sheet's field count) and every row, empty cells as DBNull.
Public Module ExcelDataReaderExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Function AsDataSet(reader As IExcelDataReader) As DataSet
        Dim result As New DataSet()
        Do
            Dim table As DataTable = result.Tables.Add(reader.Name)
            For c As Integer = 0 To reader.FieldCount - 1
                table.Columns.Add("Column" & c, GetType(Object))
            Next
            While reader.Read()
                Dim row As DataRow = table.NewRow()
                For c As Integer = 0 To reader.FieldCount - 1
                    row(c) = If(reader.GetValue(c), DBNull.Value)
                Next
                table.Rows.Add(row)
            End While
        Loop While reader.NextResult()
        ' Callers read the same reader again, so it goes back to the first row of the first sheet.
        reader.Reset()
        Return result
    End Function

End Module
