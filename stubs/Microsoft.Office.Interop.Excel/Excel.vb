' Stand-in for Microsoft.Office.Interop.Excel: Excel cannot be had here. It has only what LoadFile
' calls and reads the workbook with ExcelDataReader. The used range always starts at cell A1 and
' Cells(row, col) is 1-based, as in Excel.
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks

    ''' <summary>A sheet of the workbook opened last, by name (case-insensitive).</summary>
    Public ReadOnly Property Worksheets(name As Object) As Worksheet
        Get
            Return Workbooks.Last.Sheets(CStr(name))
        End Get
    End Property

    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Friend Last As Workbook

    Public Function Open(path As String) As Workbook
        Last = New Workbook(path)
        Return Last
    End Function
End Class

Public Class Workbook
    Friend ReadOnly Sheets As New Dictionary(Of String, Worksheet)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(path As String)
        Using stream = IO.File.Open(path, IO.FileMode.Open, IO.FileAccess.Read),
              reader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
            Do
                Dim rows As New List(Of Object())
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    For c As Integer = 0 To row.Length - 1
                        row(c) = reader.GetValue(c)
                    Next
                    rows.Add(row)
                End While
                Sheets(reader.Name) = New Worksheet With {.UsedRange = New Range(rows, reader.FieldCount)}
            Loop While reader.NextResult()
        End Using
    End Sub

    Public Sub Close()
    End Sub
End Class

Public Class Worksheet
    Public Property UsedRange As Range
End Class

Public Class Range
    Private ReadOnly data As List(Of Object())

    Friend Sub New(data As List(Of Object()), width As Integer)
        Me.data = data
        Rows = New RangeCount(data.Count)
        Columns = New RangeCount(width)
    End Sub

    Public ReadOnly Property Rows As RangeCount
    Public ReadOnly Property Columns As RangeCount
    Public Property Value As Object

    Public ReadOnly Property Cells(row As Integer, col As Integer) As Range
        Get
            Return New Range(New List(Of Object()), 1) With {.Value = data(row - 1)(col - 1)}
        End Get
    End Property
End Class

''' <summary>The Count of Range.Rows or Range.Columns.</summary>
Public Class RangeCount
    Public ReadOnly Property Count As Integer

    Friend Sub New(count As Integer)
        Me.Count = count
    End Sub
End Class
