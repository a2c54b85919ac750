' Tests of ZALNOVIA's LoadFile (CSV, .xlsx through ExcelDataReader and through the Excel
' stand-in) and LVColor. Expected rows are written "|"-separated with ";" between cells.
Public Class LibraryTests
    Private Const Main As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
    Private Const Rel As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"

    ''' <summary>
    ''' Each case names a file written below and the loader type; the cases that pass a sheet name
    ''' pick that sheet, and the others use the default. With firstRow 1 the header row is kept, and
    ''' with 2 it is dropped, so "1;Šroub;5|2;Matice;3" is what remains in both formats. The Notes
    ''' case shows that the sheet choice matters: its rows "a;b|c;d" lose "a;b" to firstRow 2.
    ''' </summary>
    <Xunit.Theory>
    <Xunit.InlineData(3, "orders.csv", "", 1, "Kód;Název;Počet|1;Šroub;5|2;Matice;3")>
    <Xunit.InlineData(3, "orders.csv", "", 2, "1;Šroub;5|2;Matice;3")>
    <Xunit.InlineData(2, "orders.xlsx", "", 2, "1;Šroub;5|2;Matice;3")>
    <Xunit.InlineData(2, "orders.XLS", "", 2, "1;Šroub;5|2;Matice;3")>
    <Xunit.InlineData(1, "orders.xlsx", "Orders", 2, "1;Šroub;5|2;Matice;3")>
    <Xunit.InlineData(1, "orders.xlsx", "Notes", 2, "c;d")>
    Public Sub NactiFile_KeepsRowsFromFirstRow(type As Integer, name As String, sheet As String, firstRow As Integer, expected As String)
        ' Each case gets its own random temp folder, which is removed in Finally even when an
        ' assertion fails.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        Try
            ' The CSV line without a separator is skipped and is not counted as a row.
            IO.File.WriteAllText(IO.Path.Combine(dir, "orders.csv"), "Kód;Název;Počet" & vbCrLf & "1;Šroub;5" & vbCrLf &
                                 "bez oddělovače" & vbCrLf & "2;Matice;3" & vbCrLf, Text.Encoding.GetEncoding(1250))
            ' All three files are written for every case, even though only the one named in the
            ' data is loaded.
            WriteXlsx(IO.Path.Combine(dir, "orders.xlsx"), "Kód;Název;Počet|1;Šroub;5|2;Matice;3", "a;b|c;d")
            WriteXls(IO.Path.Combine(dir, "orders.XLS"), "Kód;Název;Počet|1;Šroub;5|2;Matice;3")

            Dim file = IO.Path.Combine(dir, name)
            ' The result does not come back from NactiFile. It arrives through the DejData event,
            ' which can be raised after the call returns, so the handler stores the values and
            ' sets done.
            Dim loader As New ZALNOVIA.LoadFile(file, Nothing)
            Dim done As New Threading.ManualResetEvent(False)
            Dim data As Object = Nothing, lastRow, lastCol As Integer, ok As Boolean
            AddHandler loader.DejData, Sub(d As Object, r As Integer, c As Integer, o As Boolean)
                                           data = d : lastRow = r : lastCol = c : ok = o
                                           done.Set()
                                       End Sub
            ' Started from a pool thread so that no synchronization context left on the test
            ' thread (WinForms installs one) receives the completed event.
            Task.Run(Sub() loader.NactiFile(type, file, sheet, firstRow, ";", "windows-1250")).Wait()
            ' Thirty seconds bound the wait, so a load that never raises DejData fails the test
            ' instead of hanging it.
            Xunit.Assert.True(done.WaitOne(30000))
            Xunit.Assert.True(ok)
            Dim rows As New List(Of String)
            ' lastRow and lastCol are used as inclusive zero-based bounds, and data is indexed
            ' column first. For the CSV with firstRow 2, lastRow is 1 and lastCol is 2, which
            ' gives two rows of three cells.
            For r = 0 To lastRow
                ' The loop variable is copied to a local before the lambda below captures it,
                ' because Visual Basic warns when a lambda uses an iteration variable.
                Dim row = r
                ' CStr turns a number cell read as a Double, such as 5, into "5", so numeric and
                ' text cells compare against the same expected string.
                rows.Add(String.Join(";", Enumerable.Range(0, lastCol + 1).Select(Function(c) CStr(data(c, row)))))
            Next
            Xunit.Assert.Equal(expected, String.Join("|", rows))
        Finally
            ' The folder is deleted recursively, together with all three written files.
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ' An .xlsx with the sheets Orders and Notes, holding the given rows. Numbers become number
    ' cells, other text inline strings.
    Private Shared Sub WriteXlsx(path As String, orders As String, notes As String)
        Using zip As New IO.Compression.ZipArchive(IO.File.Create(path), IO.Compression.ZipArchiveMode.Create)
            ' The sheets' r:id values s1 and s2 must match the relationship Ids on the next line,
            ' whose targets resolve under xl/ to the xl/s1.xml and xl/s2.xml parts written in the
            ' loop.
            Part(zip, "xl/workbook.xml", $"<workbook xmlns=""{Main}"" xmlns:r=""{Rel}""><sheets><sheet name=""Orders"" sheetId=""1"" r:id=""s1""/><sheet name=""Notes"" sheetId=""2"" r:id=""s2""/></sheets></workbook>")
            Part(zip, "xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                 $"<Relationship Id=""s1"" Type=""{Rel}/worksheet"" Target=""s1.xml""/><Relationship Id=""s2"" Type=""{Rel}/worksheet"" Target=""s2.xml""/></Relationships>")
            Dim sheets = {orders, notes}
            For i = 0 To 1
                ' IsNumeric picks the cell kind. "5" becomes <c><v>5</v></c> and "Šroub" an inline
                ' string. Cells carry no reference attribute, so their position comes only from
                ' their order in the row.
                Dim rows = sheets(i).Split("|"c).Select(Function(row) "<row>" & String.Concat(row.Split(";"c).Select(
                    Function(v) If(IsNumeric(v), $"<c><v>{v}</v></c>", $"<c t=""inlineStr""><is><t>{v}</t></is></c>"))) & "</row>")
                Part(zip, $"xl/s{i + 1}.xml", $"<worksheet xmlns=""{Main}""><sheetData>{String.Concat(rows)}</sheetData></worksheet>")
            Next
        End Using
    End Sub

    ' An old-format (BIFF2) sheet holding the given rows: BOF, code page 1250, NUMBER and LABEL
    ' cells, EOF.
    Private Shared Sub WriteXls(path As String, rows As String)
        Dim cp = Text.Encoding.GetEncoding(1250)
        Using w As New IO.BinaryWriter(IO.File.Create(path))
            ' Each record is written as a 16-bit id, a 16-bit payload length and the payload,
            ' little-endian as BinaryWriter writes them.
            Dim rec = Sub(id As Short, data As Byte())
                          w.Write(id) : w.Write(CShort(data.Length)) : w.Write(data)
                      End Sub
            rec(9, New Byte() {2, 0, &H10, 0})
            rec(&H42, BitConverter.GetBytes(1250S))
            Dim lines = rows.Split("|"c)
            For r = 0 To lines.Length - 1
                Dim cells = lines(r).Split(";"c)
                For c = 0 To cells.Length - 1
                    ' Every cell payload starts with its zero-based row and column as 16-bit
                    ' values followed by three zero bytes. A number then adds an 8-byte Double.
                    Dim cell = BitConverter.GetBytes(CShort(r)).Concat(BitConverter.GetBytes(CShort(c))).Concat(New Byte() {0, 0, 0})
                    If IsNumeric(cells(c)) Then
                        rec(3, cell.Concat(BitConverter.GetBytes(CDbl(cells(c)))).ToArray())
                    Else
                        ' A label is prefixed with its length in code-page-1250 bytes as a single
                        ' byte, so text longer than 255 bytes would make CByte throw.
                        rec(4, cell.Concat({CByte(cp.GetByteCount(cells(c)))}).Concat(cp.GetBytes(cells(c))).ToArray())
                    End If
                Next
            Next
            rec(10, New Byte() {})
        End Using
    End Sub

    Private Shared Sub Part(zip As IO.Compression.ZipArchive, name As String, xml As String)
        Using w As New IO.StreamWriter(zip.CreateEntry(name).Open())
            w.Write(xml)
        End Using
    End Sub

    ''' <summary>
    ''' The CSV is opened with FileShare.None, so the loader cannot read it. The test expects
    ''' DejData with ok False and exactly one message that begins "Nastala chyba: ".
    ''' </summary>
    <Xunit.Fact>
    Public Sub NactiFile_ReportsLockedCsvAsNotLoaded()
        Using p As New Pracoviste()
            IO.File.WriteAllText("orders.csv", "1;Šroub;5")
            Dim loader As New ZALNOVIA.LoadFile("orders.csv", Nothing)
            Dim ok As Boolean? = Nothing
            AddHandler loader.DejData, Sub(d As Object, r As Integer, c As Integer, o As Boolean) ok = o
            Using New IO.FileStream("orders.csv", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
                Task.Run(Sub() loader.NactiFile(3, "orders.csv", "", 1, ";", "windows-1250")).Wait()
                ' The wait sits inside the Using so that the result arrives while the lock is
                ' still held.
                Xunit.Assert.True(p.Cekej(Function() ok.HasValue))
            End Using
            Xunit.Assert.False(ok)
            Xunit.Assert.StartsWith("Nastala chyba: ", p.Hlasky.Single())
        End Using
    End Sub

    ''' <summary>
    ''' The expected marks follow the pol_obj lines per id: id 1 (5,5) is Ano, id 2 (5,3) is Ne, id
    ''' 3 (1,2 and 4,2) is Část, id 5 (2.5,10 and 0,Text) is Ano. Id 4 is already marked Ano in the
    ''' handled column and is expected as Vyřízeno with a white row.
    ''' </summary>
    <Xunit.Fact>
    Public Sub NastavColorRow_MarksAnoNeCastAndVyrizeno()
        Dim oldDir = IO.Directory.GetCurrentDirectory()
        Dim oldCulture = Threading.Thread.CurrentThread.CurrentCulture
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Data"))
        Try
            ' Data/pol_obj.txt is given as a relative path, so the working folder is switched to
            ' the temp folder first.
            IO.Directory.SetCurrentDirectory(dir)
            ' The library turns "." into "," before converting, as for a decimal-comma culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("cs-CZ")
            ' Data/pol_obj.txt in the working folder, fields 0 id, 5 and 6.
            IO.File.WriteAllLines("Data/pol_obj.txt", {"1;;;;;5;5", "2;;;;;5;3", "3;;;;;1;2", "3;;;;;4;2",
                                                       "4;;;;;1;2", "5;;;;;2.5;10", "5;;;;;0;Text"})
            ' Columns: id, mark, handled. Row 4 is handled.
            Dim grid As New DataGridView With {.ColumnCount = 3}
            For id = 1 To 5
                grid.Rows.Add(id.ToString(), "", If(id = 4, "Ano", ""))
            Next
            Call New ZALNOVIA.LVColor().NastavColorRow(grid, 0, 1, 2)
            ' Each result is the mark text plus the name of the row's background colour, for
            ' example "Ne Salmon".
            Dim marks = Enumerable.Range(0, 5).Select(Function(r) $"{grid(1, r).Value} {grid.Rows(r).DefaultCellStyle.BackColor.Name}")
            Xunit.Assert.Equal({"Ano YellowGreen", "Ne Salmon", "Část Khaki", "Vyřízeno White", "Ano YellowGreen"}, marks.ToArray())
        Finally
            ' Culture and working directory are per-thread and per-process state, so they are
            ' restored here before other tests run. The directory is switched back before the temp
            ' folder is deleted.
            Threading.Thread.CurrentThread.CurrentCulture = oldCulture
            IO.Directory.SetCurrentDirectory(oldDir)
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub LVColor2_ColoursTextKhakiLowerGreenOtherwiseSalmon()
        Dim list As New ListView()
        ' Each pair fills subitems 5 and 6 of a seven-column item. The expected colours are (1,2)
        ' YellowGreen, (2,2) Salmon and ("",Text) Khaki.
        For Each f In {({"1", "2"}), ({"2", "2"}), ({"", "Text"})}
            list.Items.Add(New ListViewItem({"id", "", "", "", "", f(0), f(1)}))
        Next
        Call New ZALNOVIA.LVColor().LVColor2(list)
        Xunit.Assert.Equal({Color.YellowGreen, Color.Salmon, Color.Khaki}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.BackColor).ToArray())
    End Sub
End Class
