' Holds three helpers for tabular data shown in WinForms: a ListView sorter, a background file
' loader and row colouring. LoadFile.NactiFile packs its parameters into an Object array and runs
' BGW1. BGW1_DoWork reads an Excel workbook through Office interop (type 1), an .xls/.xlsx file
' through ExcelDataReader (type 2) or a delimited text file (type 3) into a String(column, row)
' array. The completion handler hands that array, the last row and column indexes and a success
' flag to DejData subscribers. LVColor sets background colours by comparing two numeric fields,
' read from Data/pol_obj.txt or from the ListView itself.
Imports System.IO
Imports ExcelDataReader
''' <summary>
''' Compares ListView items on SortColumn in the direction Order; column 0 is compared as integers,
''' other columns as text ignoring case. Example: "10" and "9" sort as 9, 10 in column 0 but as
''' "10", "9" in any other column. Text in column 0 must convert with CInt, otherwise Compare
''' throws.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer

    Public Sub New()
        ColumnToSort = 0
        OrderOfSort = SortOrder.None
        ObjectCompare = New CaseInsensitiveComparer()
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim listviewX As ListViewItem = CType(x, ListViewItem)
        Dim listviewY As ListViewItem = CType(y, ListViewItem)

        Dim compareResult As Integer
        ' Compare the two items
        If ColumnToSort = 0 Then
            compareResult = ObjectCompare.Compare(CInt(listviewX.SubItems(ColumnToSort).Text), CInt(listviewY.SubItems(ColumnToSort).Text))
        Else
            compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
        End If


        ' Calculate correct return value based on object comparison
        If OrderOfSort = SortOrder.Ascending Then
            Return compareResult
        ElseIf OrderOfSort = SortOrder.Descending Then
            Return (-compareResult)
        Else
            ' With Order None every pair compares equal.
            Return 0
        End If
    End Function

    Public Property SortColumn() As Integer
        Set(value As Integer)
            ColumnToSort = value
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property

    Public Property Order() As SortOrder
        Set(value As SortOrder)
            OrderOfSort = value
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property

End Class

''' <summary>
''' Results reach the caller only through the DejData event, raised from RunWorkerCompleted on the
''' thread that started the worker.
''' </summary>
Public Class LoadFile
    Dim souborName As String = ""

    Public Event DejData(p2d As Object, pocRow As Integer, pocCol As Integer, ok As Boolean)
    Private WithEvents BGW1 As New System.ComponentModel.BackgroundWorker
    Public Property LVData As Object
    Sub New(soubor As String, ByRef GridView As DataGridView)
        souborName = soubor
    End Sub

    ''' <summary>
    ''' Ends every process named EXCEL, not only the instance started in BGW1_DoWork; errors such as
    ''' access denied are swallowed.
    ''' </summary>
    Private Sub KillExcelProcess()
        Try
            Dim excelProcesses As Process() = System.Diagnostics.Process.GetProcessesByName("EXCEL")
            For Each p As Process In excelProcesses
                p.Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' e.Argument as filled by NactiFile holds 0 path, 1 sheet or separator, 2 first row to keep, 8
    ''' file type and 9 encoding name. OutP holds 0 the data array indexed (column, row), 1 the
    ''' index of the last filled row, 2 the success flag and 3 the index of the last column.
    ''' </summary>
    Private Sub BGW1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW1.DoWork
        Dim volbaList As Integer = e.Argument(8)
        Dim I As Integer = 0
        Dim filePath As String = e.Argument(0)
        Dim OutP(3) As Object
        ' Stays False when the file is missing or the type is not 1 to 3; the other slots then
        ' stay Nothing.
        OutP(2) = False
        If IO.File.Exists(filePath) Then
            If filePath <> "" Then
                If volbaList = 1 Then
                    Try
                        Dim oExcel As New Microsoft.Office.Interop.Excel.Application
                        Dim oBooks As Microsoft.Office.Interop.Excel.Workbooks = oExcel.Workbooks
                        Dim oBook As Microsoft.Office.Interop.Excel.Workbook = oBooks.Open(filePath)
                        Dim oSheets As Microsoft.Office.Interop.Excel.Worksheet = oExcel.Worksheets(e.Argument(1))
                        Dim oRange As Microsoft.Office.Interop.Excel.Range = oSheets.UsedRange
                        ' Array bounds in VB are upper indexes, so one spare column and one spare
                        ' row exist beyond the data.
                        Dim xoPole(oRange.Columns.Count, oRange.Rows.Count) As String
                        OutP(3) = oRange.Columns.Count - 1
                        Dim cc As Integer = 0
                        Try
                            For I = 1 To oRange.Rows.Count
                                If (I >= e.Argument(2)) Then
                                For c As Integer = 0 To oRange.Columns.Count - 1
                                    xoPole(c, cc) = oRange.Cells(I, c + 1).Value
                                Next
                                    cc += 1
                                End If
                            Next
                        Catch ex As Exception
                            MessageBox.Show("Nahlášena chyba: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        ' Reached even after a read error caught just above, so OutP(2) becomes
                        ' True with only the rows copied so far.
                        oBook.Close()
                        oExcel.Quit()
                        OutP(0) = xoPole
                        ' cc counts copied rows, so this is the last row index, and it is -1 when
                        ' none were copied.
                        OutP(1) = cc - 1
                        OutP(2) = True
                        KillExcelProcess()
                    Catch EX As Exception
                        MessageBox.Show("Nahlášena chyba: " + EX.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        KillExcelProcess()
                    End Try
                End If

                If volbaList = 2 Then 'pouziti pro XLS nebo XLSX soubory
                    Try
                        Dim excelReader As ExcelDataReader.IExcelDataReader
                        Using stream = File.Open(filePath, FileMode.Open, FileAccess.Read)
                            ' Only the .xls extension, in any letter case, uses the binary reader;
                            ' every other extension is opened as Open XML.
                            If Path.GetExtension(filePath).ToLower() = ".xls" Then
                                excelReader = ExcelDataReader.ExcelReaderFactory.CreateBinaryReader(stream)
                            Else
                                excelReader = ExcelDataReader.ExcelReaderFactory.CreateOpenXmlReader(stream)
                            End If
                            Dim result = excelReader.AsDataSet()
                            Dim cc As Integer = 0
                            Dim ci As Integer = 0
                            ' The first pass only counts rows to size xoPole; Reset rewinds the
                            ' reader for the second pass. The column bound comes from the first
                            ' table of AsDataSet.
                            Do While excelReader.Read()
                                cc += 1
                            Loop
                            Dim maxCol As Integer = result.Tables(0).Columns.Count - 1
                            excelReader.Reset()
                            OutP(3) = maxCol
                            Dim xoPole(maxCol, cc) As String
                            Try
                                Do While excelReader.Read()
                                        If (I >= e.Argument(2)) Then
                                        Dim hasData = False
                                        For c As Integer = 0 To maxCol
                                            ' A null field type marks an empty cell.
                                            If excelReader.GetFieldType(c) Is Nothing Then
                                                xoPole(c, ci) = ""
                                            Else
                                                hasData = True
                                                xoPole(c, ci) = excelReader(c).ToString
                                            End If
                                        Next
                                        ' A row with no filled cell does not advance ci and its
                                        ' slot is blanked, so the next row overwrites it and blank
                                        ' rows drop out of the output.
                                        If hasData = True Then
                                            ci += 1
                                        Else
                                            For c As Integer = 0 To maxCol
                                                xoPole(c, ci) = ""
                                            Next
                                        End If
                                    End If
                                    I += 1
                                Loop
                            Catch ex As Exception
                                MessageBox.Show("Nastala chyba: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                            OutP(0) = xoPole
                            ' Last filled row index, -1 when every row was skipped or blank.
                            OutP(1) = ci - 1
                            OutP(2) = True
                            excelReader.Close()
                        End Using
                    Catch ex As Exception
                        MessageBox.Show("Nahlášena chyba:" + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If

                If volbaList = 3 Then 'SOUBOR csv
                    Dim myOxO(,) As String
                    Dim Radka As Object
                    Dim Pole, cc, ci, softLine As Integer
                    Try
                        Using xReader As New StreamReader(filePath)
                            Do While Not xReader.EndOfStream
                                ' The first pass uses the reader's default encoding and counts
                                ' only lines that split into more than one field.
                                Radka = xReader.ReadLine().Split(e.Argument(1))
                                If Radka.length > 1 Then cc += 1
                            Loop
                        End Using
                        softLine = 0
                        ci = 0
                        Using xxReader As New StreamReader(filePath, System.Text.Encoding.GetEncoding(e.Argument(9).ToString))
                            ' The column bound comes from the first line alone: "a;b;c" split on
                            ' ";" gives ci 2.
                            ci = xxReader.ReadLine().Split(e.Argument(1)).Count - 1
                        End Using
                        ReDim myOxO(ci, cc)
                        OutP(3) = ci
                        Try
                            Using yReader As New StreamReader(filePath, System.Text.Encoding.GetEncoding(e.Argument(9).ToString))
                                Try
                                    Do While Not yReader.EndOfStream
                                        Radka = yReader.ReadLine().Split(e.Argument(1))
                                        ' Single-field lines are neither copied nor counted by I,
                                        ' so the start row counts only lines that contain the
                                        ' separator.
                                        If Radka.length > 1 Then
                                            If I >= e.Argument(2) Then
                                                ' Only the first ci + 1 fields are copied, so a
                                                ' longer line loses the rest. A shorter line throws
                                                ' an index error, caught below, which ends the read
                                                ' with the lines copied so far.
                                                For Pole = 0 To ci
                                                    myOxO(Pole, softLine) = Radka(Pole).ToString
                                                Next
                                                softLine += 1
                                            End If
                                            I += 1
                                        End If
                                    Loop

                                Catch EX As Exception
                                    MessageBox.Show("Nastala chyba: " + EX.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            End Using
                        Catch EX As Exception
                            MessageBox.Show("Nastala chyba: " + EX.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        OutP(0) = myOxO
                        ' Last filled row index, -1 when nothing was copied.
                        OutP(1) = softLine - 1
                        OutP(2) = True
                    Catch EX As Exception
                        MessageBox.Show("Nastala chyba: " + EX.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        Else
            MessageBox.Show("Zadaný soubor nebo cesta neexistuje.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        e.Result = OutP
    End Sub

    Private Sub BGW1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW1.RunWorkerCompleted
        ' Slots are read by late binding into the event's Integer and Boolean parameters, in the
        ' order data, last row, last column, flag.
        RaiseEvent DejData(e.Result(0), e.Result(1), e.Result(3), e.Result(2))
    End Sub
    ''' <summary>
    ''' typSou picks the reader (1 interop, 2 ExcelDataReader, 3 text); list is used only by type 1,
    ''' and oddel and kodovani only by type 3. A second call before DejData fires throws, because
    ''' BGW1 is still busy.
    ''' </summary>
    Public Sub NactiFile(typSou As Integer, PathAndFile As String, list As String, odRow As Integer, oddel As String, kodovani As String)
        Dim INP(9) As Object
        INP(0) = PathAndFile 'filename file
        If typSou = 1 Then
            INP(1) = list
            INP(2) = odRow
        End If
        If typSou = 2 Then
            INP(1) = ""
            INP(2) = odRow - 1
        End If
        If typSou = 3 Then
            INP(1) = oddel
            INP(2) = odRow - 1
        End If
        INP(8) = typSou
        INP(9) = kodovani
        BGW1.RunWorkerAsync(INP)
    End Sub
End Class

Public Class LVColor

    ''' <summary>
    ''' For each grid row the file Data/pol_obj.txt is read again from the start. Lines whose field
    ''' 0 equals the idObj cell are compared on fields 5 and 6.
    ''' </summary>
    Public Sub NastavColorRow(ByRef gvData As DataGridView, idObj As Integer, kFakturaci As Integer, vyrizeno As Integer)
        ' Rows.Count - 2 leaves the last grid row out.
        For row = 0 To gvData.Rows.Count - 2
            Using reader As New System.IO.StreamReader("Data/pol_obj.txt")
                Dim cc As Integer = 0
                Dim ikrit As Boolean = False
                Dim nokrit As Boolean = False
                Do While Not reader.EndOfStream
                    Dim line As String() = reader.ReadLine().Split(";")
                    Dim probeID As Object = gvData(idObj, row).Value
                    If probeID = line(0) Then
                        cc += 1

                        ' Lines with Text in field 6 still count in cc but set neither flag.
                        If line(6) <> "Text" Then
                            Dim cZ, cN As Double
                            ' Decimal points become commas before the implicit Double conversion,
                            ' so the values parse under a culture that uses a comma as decimal
                            ' separator. Both fields must be numeric unless field 6 is Text.
                            line(5) = Replace(line(5), ".", ",")
                            line(6) = Replace(line(6), ".", ",")
                            cZ = line(5)
                            cN = line(6)
                            If cZ <= cN Then
                                ikrit = True
                            End If
                            If cZ > cN Then
                                nokrit = True
                            End If
                        End If
                    End If
                Loop
                ' A single matching line gives Ano or Ne. Several lines give Ano when every
                ' numeric line has field 5 ≤ field 6, Ne when none has, and Část when mixed.
                ' Example: lines with fields 5 and 6 of (5, 10) and (12, 10) set both flags with
                ' cc 2, so the row turns Khaki with Část. No match, or only Text lines, leaves the
                ' row as it was.
                If ikrit = True And cc = 1 Then
                    gvData.Rows(row).DefaultCellStyle.BackColor = Color.YellowGreen
                    gvData(kFakturaci, row).Value = "Ano"
                End If
                If nokrit = True And cc = 1 Then
                    gvData.Rows(row).DefaultCellStyle.BackColor = Color.Salmon
                    gvData(kFakturaci, row).Value = "Ne"
                End If
                If ikrit = True And nokrit = False And cc > 1 Then
                    gvData.Rows(row).DefaultCellStyle.BackColor = Color.YellowGreen
                    gvData(kFakturaci, row).Value = "Ano"
                End If
                If ikrit = True And nokrit = True And cc > 1 Then
                    gvData.Rows(row).DefaultCellStyle.BackColor = Color.Khaki
                    gvData(kFakturaci, row).Value = "Část"
                End If
                If ikrit = False And nokrit = True And cc > 1 Then
                    gvData.Rows(row).DefaultCellStyle.BackColor = Color.Salmon
                    gvData(kFakturaci, row).Value = "Ne"
                End If
                ' Applied last, so Ano in the vyrizeno column overrides any colour and value set
                ' above.
                If gvData(vyrizeno, row).Value = "Ano" Then
                    gvData.Rows(row).DefaultCellStyle.BackColor = Color.White
                    gvData(kFakturaci, row).Value = "Vyřízeno"
                End If
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Field 6 equal to Text marks a text item. Other items compare fields 5 and 6 as numbers, with
    ''' an empty field counting as 0. Equal values give Salmon here, while in NastavColorRow they
    ''' set the Ano flag: fields 10 and 10 turn the item Salmon.
    ''' </summary>
    Public Sub LVColor2(ByRef lv As ListView)
        For i = 0 To lv.Items.Count - 1
            If lv.Items.Item(i).SubItems(6).Text = "Text" Then
                lv.Items(i).BackColor = Color.Khaki
            Else
                Dim cN, cK As Double
                cN = 0
                If lv.Items.Item(i).SubItems(5).Text <> "" Then
                    cN = lv.Items.Item(i).SubItems(5).Text.Replace(".", ",")
                End If
                cK = 0
                If lv.Items.Item(i).SubItems(6).Text <> "" Then
                    cK = lv.Items.Item(i).SubItems(6).Text.Replace(".", ",")
                End If
                If cN < cK Then lv.Items(i).BackColor = Color.YellowGreen
                If cN >= cK Then lv.Items(i).BackColor = Color.Salmon
            End If
        Next
    End Sub

End Class
