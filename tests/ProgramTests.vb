Imports System.IO
Imports ObjednavkyZPohybu
Imports ZALNOVIA
Imports Xunit

Public Class ProgramTests

    <Fact>
    Public Sub LoadsWarehousesFromPohodaAndListsThemAgainAtNextStart()
        ' The folder is kept outside the first Using. Passing it to the second Pracoviste skips
        ' writing new settings, so the warehouse list there can only come from what the first run
        ' saved.
        Dim slozka As String
        Using p As New Pracoviste()
            slozka = p.Slozka
            Assert.Equal(7, p.Hlavni.GVData.Columns.Count)
            Assert.Empty(p.Hlavni.CBSklad.Items)
            p.Hlavni.BNacti.PerformClick()
            Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            ' Comparing the whole list proves that exactly one message box appeared.
            Assert.Equal({"Načtení dokončeno."}, p.Hlasky)
            Assert.Equal({"HLAVNI", "PRODEJNA", "EXPEDICE"}, p.Hlavni.CBSklad.Items.Cast(Of String))
            Assert.True(p.Hlavni.Enabled)
        End Using
        ' Second start in the same folder, with the settings and data left by the first.
        Using p As New Pracoviste(slozka:=slozka)
            Assert.Equal({"HLAVNI", "PRODEJNA", "EXPEDICE"}, p.Hlavni.CBSklad.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownDatabaseComesBackAsError()
        Using p As New Pracoviste("Neexistuje_12345678")
            p.Hlavni.BNacti.PerformClick()
            Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            ' Contains checks only that this text appears inside the first message. The rest of
            ' the message may differ.
            Assert.Contains("Účetní jednotka Neexistuje_12345678 neexistuje.", p.Hlasky(0))
            Assert.Empty(p.Hlavni.CBSklad.Items)
        End Using
    End Sub

    <Fact>
    Public Sub DetailSortsWarehousesAndPicksOneIntoTheBox()
        Using p As New Pracoviste()
            p.Hlavni.BNacti.PerformClick()
            Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
            p.Hlavni.BDetail.PerformClick()
            ' Single fails if the detail window did not open or opened twice. While it is open,
            ' the main window stays disabled.
            Dim view As ViewSklady = Application.OpenForms.OfType(Of ViewSklady).Single()
            Assert.False(p.Hlavni.Enabled)
            ' Simulates a click on column 1 through the protected handler. Sorting by that column
            ' puts the names in alphabetical order.
            view.LVSklady.GetType().GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view.LVSklady, {New ColumnClickEventArgs(1)})
            Assert.Equal({"EXPEDICE", "HLAVNI", "PRODEJNA"}, view.LVSklady.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            ' After sorting, index 2 holds PRODEJNA.
            view.LVSklady.Items(2).Selected = True
            ' Vyber is called directly. It copies the chosen name into the box, re-enables the
            ' main window and hides the list.
            view.GetType().GetMethod("Vyber", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {view, EventArgs.Empty})
            Assert.Equal("PRODEJNA", p.Hlavni.CBSklad.Text)
            Assert.True(p.Hlavni.Enabled)
            Assert.False(view.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub WarehouseBoxCompletesTypedTextOnEnter()
        Using p As New Pracoviste()
            p.Hlavni.CBSklad.Items.AddRange({"HLAVNI", "PRODEJNA"})
            p.Hlavni.CBSklad.Text = "pro"
            ' The lower-case prefix "pro" is completed to PRODEJNA, so matching ignores case.
            p.Obsluha("CBSklad_KeyUp", New KeyEventArgs(Keys.Enter))
            Assert.Equal("PRODEJNA", p.Hlavni.CBSklad.Text)
        End Using
    End Sub
    <Fact>
    Public Sub NactiStrZakReturnsCentresAndContractsOfTheUnit()
        Using p As New Pracoviste()
            Dim nacitac As New NactiStrZak
            ' chyba starts as "?" rather than Nothing, so Assert.Null later proves the handler
            ' actually ran and cleared it.
            Dim strediska As String(,) = Nothing, zakazky As String(,) = Nothing, chyba As String = "?"
            AddHandler nacitac.DejData, Sub(s, z, ch)
                                            strediska = s
                                            zakazky = z
                                            chyba = ch
                                        End Sub
            nacitac.NactiStrZak(p.Hlavni.PathPohoda, "", Pracoviste.Databaze, "uzivatel", "")
            ' The wait pumps messages, so the result can arrive through the message loop.
            Assert.True(p.Cekej(Function() strediska IsNot Nothing))
            Assert.Null(chyba)
            ' The arrays are indexed as (field, record), with id, code and name in rows 0 to 2.
            ' The first two records are flattened for comparison.
            Assert.Equal({"1", "STR01", "Prodejna Praha", "2", "STR02", "E-shop"}, Enumerable.Range(0, 2).SelectMany(Function(i) {strediska(0, i), strediska(1, i), strediska(2, i)}))
            Assert.Equal({"2", "ZAK002", "Vybavení kanceláře"}, {zakazky(0, 1), zakazky(1, 1), zakazky(2, 1)})
            ' A centre request that can't be written is still reported when the contracts load.
            Using New FileStream("xml/strediska.xml", FileMode.OpenOrCreate, FileAccess.Read, FileShare.None)
                ' The open FileStream with FileShare.None locks the centre request file, so the
                ' loader cannot write it. The sentinel is reset so the wait sees the new report.
                chyba = "?"
                nacitac.NactiStrZak(p.Hlavni.PathPohoda, "", Pracoviste.Databaze, "uzivatel", "")
                Assert.True(p.Cekej(Function() chyba <> "?"))
            End Using
            Assert.StartsWith("Import neproběhl: strediska", chyba)
        End Using
    End Sub
End Class
