Imports System.IO
Imports Xunit

Public Class OrderTests

    <Fact>
    Public Sub OneIssuedOrderForTickedSupplierWithItsRowsToOrderAndNote()
        Dim objednavky As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", Pracoviste.Databaze, "objednavky.txt")
        ' Deleting the order file first means the File.Exists and ReadAllLines checks below only
        ' see what this run writes.
        File.Delete(objednavky)
        Using p As New Pracoviste()
            p.NactiPohyby()
            p.Hlavni.BObjednej.PerformClick()
            Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            Assert.Equal("Je nutné mít vybraného alespoň jednoho dodavatele!", p.Hlasky(0))
            Assert.False(File.Exists(objednavky))

            ' Hlasky is cleared so that the next wait reacts to the import message and not to the
            ' earlier refusal.
            p.Hlasky.Clear()
            ' Puts a quantity into the order column of one grid row, as the user would type it.
            Dim objednat = Sub(radek As Integer, mn As Integer) p.Hlavni.GVData.Rows(radek).Cells(p.Hlavni.Objednat).Value = mn
            objednat(0, 4)
            objednat(1, 3)
            objednat(2, 0)
            p.Hlavni.CHLBDod.SetItemChecked(0, True)
            p.Hlavni.TBIntNote.Text = "Doplnění skladu"
            p.Hlavni.BObjednej.PerformClick()
            Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            Assert.Equal("Import objednávek proběhl.", p.Hlasky(0))
            ' The file is expected to hold a single semicolon-separated line carrying HLAVNI,
            ' KLADIVO, quantity 4 and the internal note typed above.
            Assert.Equal({"1;1;HLAVNI;KLADIVO;4;Doplnění skladu"}, File.ReadAllLines(objednavky))
        End Using
    End Sub
End Class
