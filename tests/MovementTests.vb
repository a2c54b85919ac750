Imports System.IO
Imports ObjednavkyZPohybu
Imports Xunit

''' <summary>
''' The tests drive the main window through Pracoviste and share relative files such as GVData.txt
''' and xml/pohybyVYD.xml, so AssemblyInfo.vb turns off parallel test runs.
''' </summary>
Public Class MovementTests

    Private Function Radky(p As Pracoviste) As String()
        ' Each grid row becomes its cell values joined by "|", so rows compare as strings like
        ' "KLADIVO|12|5|0|…".
        Return p.Hlavni.GVData.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub MovementsOfTickedTypesInPeriodBecomeRowsWithSuppliers()
        Using p As New Pracoviste()
            p.NactiPohyby()
            Assert.Empty(p.Hlasky)
            Assert.Equal({"KLADIVO|12|5|0|Kladivo 500 g|Alfa Nářadí s.r.o.|1",
                          "ZASUVKA|25|4|0|Zásuvka 230 V|Beta Elektro a.s.|2",
                          "SROUBOVAK|30|5|0|Šroubovák PH2|Alfa Nářadí s.r.o.|1",
                          "KABEL|100|5|0|Kabel CYKY 3x2,5|Beta Elektro a.s.|2"}, Radky(p))
            ' The supplier list holds each supplier once, although each supplies two of the four
            ' rows.
            Assert.Equal({"Alfa Nářadí s.r.o.", "Beta Elektro a.s."}, p.Hlavni.CHLBDod.Items.Cast(Of String))
            Assert.Equal("4", p.Hlavni.LPolozek.Text)
            Assert.True(p.Hlavni.BObjednej.Enabled)
            ' A movement request that can't be written is shown, and the window comes back.
            Using New FileStream("xml/pohybyVYD.xml", FileMode.OpenOrCreate, FileAccess.Read, FileShare.None)
                p.Hlavni.BLoadFile.PerformClick()
                Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            End Using
            Assert.StartsWith("Import neproběhl: pohybyVYD", p.Hlasky(0))
            Assert.True(p.Cekej(Function() p.Hlavni.Enabled, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorFromPohodaIsShownAndLeavesWindowEnabled()
        ' Here the failure comes back from the import of zasoby. The message must appear and the
        ' window must stay enabled.
        Using p As New Pracoviste("Neexistuje_12345678")
            p.Hlavni.CBSklad.Text = "HLAVNI"
            p.Hlavni.ChLBDokl.SetItemChecked(0, True)
            p.Hlavni.BLoadFile.PerformClick()
            Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            Assert.Contains("Import neproběhl: zasoby", p.Hlasky(0))
            Assert.True(p.Hlavni.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SupplierFilterKeepsTickedSuppliersAndBringsAllBack()
        Using p As New Pracoviste()
            p.NactiPohyby()
            ' Setting Checked raises no MouseClick, so the handlers are invoked through Obsluha.
            ' Ticking supplier index 1 with ChbOnly keeps only its rows, ZASUVKA and KABEL.
            p.Hlavni.CHLBDod.SetItemChecked(1, True)
            p.Hlavni.ChbOnly.Checked = True
            p.Obsluha("ChbOnly_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal({"ZASUVKA", "KABEL"}, Radky(p).Select(Function(r) r.Split("|")(0)))
            p.Hlavni.ChbOnly.Checked = False
            p.Obsluha("ChbOnly_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(4, p.Hlavni.GVData.Rows.Count)
            ' Ticking ChBVse ticks both suppliers and shows all four rows. Unticking it clears
            ' every tick and empties the grid.
            p.Hlavni.ChBVse.Checked = True
            p.Obsluha("ChBVse_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(2, p.Hlavni.CHLBDod.CheckedItems.Count)
            Assert.Equal(4, p.Hlavni.GVData.Rows.Count)
            p.Hlavni.ChBVse.Checked = False
            p.Obsluha("ChBVse_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Empty(p.Hlavni.CHLBDod.CheckedItems)
            Assert.Equal(0, p.Hlavni.GVData.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PrefillAndQuantityDialogSetObjednat()
        Using p As New Pracoviste()
            p.NactiPohyby()
            ' With ChBObjMn ticked, column 3 takes the value of column 2 in each row (5,4,5,5).
            ' Unticking it resets every row to 0.
            p.Hlavni.ChBObjMn.Checked = True
            Assert.Equal({"5", "4", "5", "5"}, Radky(p).Select(Function(r) r.Split("|")(3)))
            p.Hlavni.ChBObjMn.Checked = False
            Assert.Equal({"0", "0", "0", "0"}, Radky(p).Select(Function(r) r.Split("|")(3)))
            p.Hlavni.GVData.CurrentCell = p.Hlavni.GVData.Rows(2).Cells(0)
            Dim nabidnuto As Decimal
            ' The quantity dialog offers row 2's column-2 value, 5. The 7 entered there lands in
            ' column 3 of that row.
            p.PriOtevreni(Of DejMnozstvi)(Sub(f)
                                             nabidnuto = f.NUDMn.Value
                                             f.NUDMn.Value = 7
                                             CType(f.AcceptButton, Button).PerformClick()
                                         End Sub)
            p.Obsluha("GVData_DoubleClick")
            Assert.Equal(5D, nabidnuto)
            Assert.Equal("SROUBOVAK|30|5|7|Šroubovák PH2|Alfa Nářadí s.r.o.|1", Radky(p)(2))
        End Using
    End Sub

    <Fact>
    Public Sub KonecRemovesGridFileAndKeepsWarehouseForNextStart()
        Dim slozka As String
        Using p As New Pracoviste()
            slozka = p.Slozka
            p.NactiPohyby()
            Assert.True(File.Exists("GVData.txt"))
            ' BKonec hides the window and removes GVData.txt.
            p.Hlavni.BKonec.PerformClick()
            Assert.False(p.Hlavni.Visible)
            Assert.False(File.Exists("GVData.txt"))
        End Using
        ' A second start in the same folder must bring back warehouse HLAVNI and the ticked
        ' document types 0 and 3.
        Using p As New Pracoviste(slozka:=slozka)
            Assert.Equal("HLAVNI", p.Hlavni.CBSklad.Text)
            Assert.Equal({0, 3}, p.Hlavni.ChLBDokl.CheckedIndices.Cast(Of Integer))
        End Using
    End Sub
End Class
