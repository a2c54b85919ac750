' Example for callers of the ZALNOVIA library. Run it from the folder that holds the data:
'   example file <type> <path> [sheet] [firstRow]   type 1 Excel sheet by name, 2 .xls/.xlsx, 3 CSV (';', windows-1250)
'   example pohoda <pohodaDir> <ic> <database> <user> <password>   cost centres and contracts
'   example colors                                  colours for Data/pol_obj.txt
Module Program
    ' BackgroundWorker events fire on a pool thread in a console program, so Main waits here.
    Private ReadOnly done As New ManualResetEvent(False)

    Function Main(args As String()) As Integer
        ' The library turns "2.5" into "2,5" before converting, so it expects a decimal-comma culture.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("cs-CZ")
        ' No WinForms synchronization context: the library's forms would install one on this
        ' thread and the workers' completed events would wait for a message loop that never runs.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Select Case If(args.Length > 0, args(0), "")
            Case "file" : If args.Length < 3 Then Return Usage()
                LoadAFile(CInt(args(1)), args(2), If(args.Length > 3, args(3), ""), If(args.Length > 4, CInt(args(4)), 1))
            Case "pohoda" : If args.Length < 6 Then Return Usage()
                LoadCentresAndContracts(args(1), args(2), args(3), args(4), args(5))
            Case "colors"
                ShowColours()
            Case Else
                Return Usage()
        End Select
        Return 0
    End Function

    Function Usage() As Integer
        Console.WriteLine("example file <1|2|3> <path> [sheet] [firstRow] | example pohoda <pohodaDir> <ic> <database> <user> <password> | example colors")
        Return 1
    End Function

    Sub LoadAFile(type As Integer, file As String, sheet As String, firstRow As Integer)
        Dim loader As New LoadFile(file, Nothing)
        ' data is String(column, row); lastRow and lastCol are the last indexes.
        AddHandler loader.DejData,
            Sub(data As Object, lastRow As Integer, lastCol As Integer, ok As Boolean)
                Console.WriteLine("ok={0} rows={1} columns={2}", ok, lastRow + 1, lastCol + 1)
                For r As Integer = 0 To If(ok, lastRow, -1)
                    Dim cells(lastCol) As String
                    For c As Integer = 0 To lastCol
                        cells(c) = data(c, r)
                    Next
                    Console.WriteLine(String.Join(" | ", cells))
                Next
                done.Set()
            End Sub
        loader.NactiFile(type, file, sheet, firstRow, ";", "windows-1250")
        done.WaitOne()
    End Sub

    Sub LoadCentresAndContracts(pohodaDir As String, ic As String, database As String, user As String, password As String)
        ' NactiStrZak writes requests to xml\, gets answers in xml\response\ and keeps them in data\.
        For Each folder In {"xml", Path.Combine("xml", "response"), "data"}
            Directory.CreateDirectory(folder)
        Next
        Dim reader As New NactiStrZak()
        ' Both arrays are String(2, n): centres id/code/name, contracts id/number/text.
        AddHandler reader.DejData,
            Sub(centres As Object, contracts As Object, fault As String)
                Console.WriteLine("error: " & If(String.IsNullOrEmpty(fault), "none", fault))
                PrintTriples("centre", centres)
                PrintTriples("contract", contracts)
                done.Set()
            End Sub
        reader.NactiStrZak(pohodaDir, ic, database, user, password)
        done.WaitOne()
    End Sub

    Sub PrintTriples(label As String, a As Object)
        For i As Integer = 0 To UBound(a, 2)
            Console.WriteLine("{0} {1}: {2} | {3} | {4}", label, i, a(0, i), a(1, i), a(2, i))
        Next
    End Sub

    Sub ShowColours()
        ' pol_obj.txt lines: field 0 order id, 5 and 6 the quantities compared, 6 may be "Text".
        Dim lines = File.ReadAllLines(Path.Combine("Data", "pol_obj.txt")).Select(Function(l) l.Split(";"c)).ToList()

        ' NastavColorRow: one grid row per order id; columns id, mark, handled ("Ano" = handled).
        Dim grid As New DataGridView With {.ColumnCount = 3}
        For Each id In lines.Select(Function(f) f(0)).Distinct()
            grid.Rows.Add(id, "", "")
        Next
        Call New LVColor().NastavColorRow(grid, 0, 1, 2)
        For r As Integer = 0 To grid.Rows.Count - 2
            Console.WriteLine("order {0}: {1} {2}", grid(0, r).Value, grid.Rows(r).DefaultCellStyle.BackColor.Name, grid(1, r).Value)
        Next

        ' LVColor2: one ListView item per line, with the line's fields as sub-items.
        Dim list As New ListView()
        For Each f In lines
            list.Items.Add(New ListViewItem(f))
        Next
        Call New LVColor().LVColor2(list)
        For Each item As ListViewItem In list.Items
            Console.WriteLine("item {0}: {1}", String.Join(";", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)), item.BackColor.Name)
        Next
    End Sub
End Module
