' Builds order proposals from stock movements. At load it reads settings, creates the working
' folders, sets up the grid and fills the warehouse list. Loading runs in two asynchronous steps:
' the stock query, then the movement query, each ending in an event handler. The form stays
' disabled from the button click until the last handler re-enables it. A separate loader refreshes
' addresses and warehouses behind a progress window, and supplier checkboxes filter the grid
' before export.
Imports ZALNOVIA
Imports System.IO

Public Class Hlavni

    Public Property IcZak As String = ""
    Public Property PassAdmin As String = ""
    Public Property PassUziv As String = ""
    Public Property EditSabl As Boolean = False
    Public Property DatPlatnosti As String = ""
    Public Property PlatNeomezovat As Boolean = False
    Public Property SkrytSQL As Boolean = False
    Public Property BezZalohy As Boolean = False
    Public Property PathPohoda As String = ""
    Public Property ServerName As String = ""
    Public Property Database As String = ""
    Public Property NameAdmin As String = ""
    Public Property NameUziv As String = ""
    Public Property NotMicrosoftPass As Boolean = False
    Public Property PoleIni As Object
    Public Property PoleNast As Object
    ''' <summary>
    ''' Each of these holds the grid column index for one column, set in Hlavni_Load. The handlers
    ''' address cells through them (for example Cells(Prodano)), so they must match the order in
    ''' which the columns are added.
    ''' </summary>
    Public Property KodZas As Integer
    Public Property Skladem As Integer
    Public Property Prodano As Integer
    Public Property Objednat As Integer
    Public Property Nazev As Integer
    Public Property Dod As Integer
    Public Property CisDod As Integer
    ''' <summary>
    ''' Late-bound results of the address and warehouse loaders. p2dSklad is read as a
    ''' two-dimensional array whose row 1 holds warehouse names. p2dAdresa is passed on to the
    ''' movement query.
    ''' </summary>
    Dim p2dAdresa
    Dim p2dSklad
    Dim prgs As New Progress
    Dim WithEvents frmNastaveni As New Nastaveni
    Dim WithEvents dejPoh As New DejPohyby
    Dim WithEvents dejZasob As New DejZas
    Dim WithEvents nacitacAdrSkl As New NactiAdrSkl
    Dim WithEvents ViewSklady As New ViewSklady
    Dim WithEvents ViewAdresy As New ViewAdresa

    Private Sub Hlavni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim obsNast As New ObsluhaNastaveni
        obsNast.NactiNast()
        obsNast.LoadNastOstatni()
        ' Relative paths, so the folders are created under the current working directory.
        If Not Directory.Exists("xml") Then
            Directory.CreateDirectory("xml")
        End If
        If Not Directory.Exists("xml/response") Then
            Directory.CreateDirectory("xml/response")
        End If
        If Not Directory.Exists("data") Then
            Directory.CreateDirectory("data")
        End If
        LPolozek.Text = "0"
        BObjednej.Enabled = False
        With GVData
            'Sloupeček zbozi
            .Columns.Add("kodZas", "Kód zásoby")
            .Columns(0).Width = 100
            .Columns(0).ReadOnly = True
            ' Each index set here equals the position of the column just added, because columns
            ' are appended in order starting at 0.
            KodZas = 0
            'Sloupeček skladem
            .Columns.Add("skladem", "Skladem")
            .Columns(1).Width = 100
            .Columns(1).ReadOnly = True
            Skladem = 1
            'Sloupeček prodano
            .Columns.Add("prodano", "Prodáno")
            .Columns(2).Width = 100
            .Columns(2).ReadOnly = True
            Prodano = 2
            'Sloupeček objednat
            .Columns.Add("objednat", "Objednat")
            .Columns(3).Width = 100
            .Columns(3).ReadOnly = True
            Objednat = 3
            'Sloupeček název zboží
            .Columns.Add("naz", "Název")
            .Columns(4).Width = 180
            .Columns(4).ReadOnly = True
            Nazev = 4
            'Sloupeček dodavatel
            .Columns.Add("dod", "Dodavatel")
            .Columns(5).Width = 180
            .Columns(5).ReadOnly = True
            Dod = 5
            'Sloupeček ČÍS DOD
            .Columns.Add("cisDod", "Číslo dod.")
            .Columns(6).Width = 100
            .Columns(6).ReadOnly = True
            CisDod = 6
            .RowHeadersWidth = 15
            .RowTemplate.Height = 19
            .CellBorderStyle = DataGridViewCellBorderStyle.SunkenHorizontal
            .ColumnHeadersHeight = 20
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .GridColor = Color.Black
            .ReadOnly = False
        End With
        ' Barvy Helpu
        Dim helpy = New Help
        helpy.NastavBarvy()

        ' Fills the warehouse combo from previously loaded data at startup, without querying the
        ' source again.
        p2dAdresa = nacitacAdrSkl.NactiAdr()
        p2dSklad = nacitacAdrSkl.NactiSklady()

        DejAdrSkl(p2dAdresa, p2dSklad)

    End Sub

    Private Sub Hlavni_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim obsNast As New ObsluhaNastaveni
        obsNast.SaveNastOstatni()
        ' Settings are saved before the temporary grid file is removed.
        If File.Exists("GVData.txt") Then
            File.Delete("GVData.txt")
        End If
    End Sub

    ''' <summary>
    ''' Raised when the settings form closes; settings are read again so later queries use the
    ''' edited values.
    ''' </summary>
    Private Sub Konec_nastaveni() Handles frmNastaveni.CloseForm
        Dim obsNast As New ObsluhaNastaveni
        obsNast.NactiNast()
    End Sub

    Private Sub BNastav_Click(sender As Object, e As EventArgs) Handles BNastav.Click
        ' Formulář nastavení
        Me.Enabled = False
        frmNastaveni.ShowIn(False, True)
        Me.Enabled = True
        Activate()
    End Sub

    Private Sub BKonec_Click(sender As Object, e As EventArgs) Handles BKonec.Click
        Close()
    End Sub

    Private Sub Logo_Click(sender As Object, e As EventArgs) Handles Logo.Click
        System.Diagnostics.Process.Start("https://www.vendor.example/")
    End Sub

    ''' <summary>
    ''' Second stage of loading: it runs when the stock query raised by BLoadFile_Click completes.
    ''' On error the form is re-enabled and the chain stops; otherwise the movement query is started
    ''' with the received stock list.
    ''' </summary>
    Private Sub DejZas_EndDejZas(zasoby As List(Of DataZasoby), chyba As String) Handles dejZasob.EndDejZas
        If chyba <> "" Then
            MessageBox.Show(chyba, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Enabled = True
            Exit Sub
        End If

        Dim dokl As String = ""
        ' Tyto příkazy je potřeba dát do přesného pořadí, doklad a po něm císla dokladu. 
        ' Paklic je pak všechno popletené.. načte se jiný dodavatel, jiný název zboží , atd...
        For i As Integer = 0 To ChLBDokl.CheckedItems.Count - 1
            If i > 0 Then
                dokl = dokl & ";"
            End If
            If ChLBDokl.CheckedItems.Item(i) = "Výdejka" Then
                dokl = dokl & "VYD"
            End If
            If ChLBDokl.CheckedItems.Item(i) = "Faktura vydaná" Then
                dokl = dokl & "FAV"
            End If
            If ChLBDokl.CheckedItems.Item(i) = "Pokladna" Then
                dokl = dokl & "POK"
            End If
            If ChLBDokl.CheckedItems.Item(i) = "Prodejka" Then
                dokl = dokl & "PRO"
            End If
        Next
        Dim PocetD = ChLBDokl.CheckedItems.Count
        ' The movement query is started only when at least one document type is checked.
        If PocetD > 0 Then
            dejPoh.dejPohyby(PathPohoda, IcZak, Database, NameUziv, PassUziv, CBSklad.Text, dokl, PocetD, DTOd.Value, DTDo.Value, zasoby, p2dAdresa)
        End If
    End Sub

    ''' <summary>
    ''' Final stage: fills the grid from the movements and saves it through LVWork. That saved state
    ''' is what LVLoad restores when the supplier filter is switched off. Ordering becomes available
    ''' only after this succeeds.
    ''' </summary>
    Private Sub End_DejPohyby(pohyby As List(Of DataPohybu), chyba As String) Handles dejPoh.EndDejPohyby
        If chyba <> "" Then
            MessageBox.Show(chyba, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Enabled = True
            Exit Sub
        End If

        Dim lvw As New LVWork()
        lvw.NaplnGVData(pohyby)
        lvw.LVSave(GVData)

        ' nastavení proměnných po skončení zpracování
        LPolozek.Text = GVData.Rows.Count
        BObjednej.Enabled = True
        Activate()
        ' Re-enables the form that BLoadFile_Click disabled, as the error paths above do.
        Me.Enabled = True
        GVData.Select()
    End Sub

    ''' <summary>
    ''' Resets the grid, the supplier list and both filter checkboxes before a new load, so old rows
    ''' and filters do not carry over.
    ''' </summary>
    Private Sub BLoadFile_Click(sender As Object, e As EventArgs) Handles BLoadFile.Click

        Dim chyba As String = ""
        Dim kontr As New KontrNastaveni
        ' Úvodní nastavení
        LPolozek.Text = "0"
        GVData.Rows.Clear()
        CHLBDod.Items.Clear()
        ChbOnly.Checked = False
        ChBVse.Checked = False

        ' Validation mode 1 is used here and mode 2 in BNacti_Click. On failure nothing is
        ' disabled and the message from Kontrola is shown.
        If kontr.Kontrola(chyba, 1) = True Then

            Me.Enabled = False
            ' Starts the asynchronous stock query; the result arrives in DejZas_EndDejZas.
            dejZasob.dejZasoby(PathPohoda, IcZak, Database, NameUziv, PassUziv, CBSklad.Text, Nothing, Nothing)

        Else
            MessageBox.Show(chyba, "Chyba nastavení", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub BObjednej_Click(sender As Object, e As EventArgs) Handles BObjednej.Click
        ' Test zda je vybraný alespoň jeden dodavatel
        If CHLBDod.CheckedItems.Count > 0 Then
            Dim export As New ExportObj
            export.Exportuj()
        Else
            MessageBox.Show("Je nutné mít vybraného alespoň jednoho dodavatele!", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' On Enter, the first item beginning with the typed text is selected. FindString returns -1
    ''' when nothing matches, which leaves no item selected.
    ''' </summary>
    Private Sub CBSklad_KeyUp(sender As Object, e As KeyEventArgs) Handles CBSklad.KeyUp
        If e.KeyCode = Keys.Enter Then
            Dim indx As Integer = CBSklad.FindString(CBSklad.Text)
            CBSklad.Text = ""
            CBSklad.SelectedIndex = indx
        End If
    End Sub

    Private Sub ZavriSkladDetail() Handles ViewSklady.CloseForm
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' A warehouse picked in the detail window is copied into the combo; an empty result keeps the
    ''' current text.
    ''' </summary>
    Private Sub DejSkladOk(sklad As String) Handles ViewSklady.CloseFormOk
        If sklad <> "" Then
            CBSklad.Text = sklad
        End If
    End Sub

    Private Sub BDetail_Click(sender As Object, e As EventArgs) Handles BDetail.Click
        ' Re-enabled by ZavriSkladDetail when the warehouse detail window raises CloseForm.
        Me.Enabled = False
        ViewSklady.ShowIn(p2dSklad)
    End Sub

    Private Sub BNacti_Click(sender As Object, e As EventArgs) Handles BNacti.Click

        'progress je nutné v této funkci zvlásť nastavit, tak přesunuto
        Dim kontr As New KontrNastaveni
        Dim chyba As String = ""
        ' Úvodní nastavení
        If kontr.Kontrola(chyba, 2) = True Then

            Me.Enabled = False
            prgs.ShowIn(ProgressBarStyle.Marquee, "Načtení dat", "Načtení Adres a Skladů", "")
            nacitacAdrSkl.NactiAdrSkl(PathPohoda, IcZak, Database, NameUziv, PassUziv)

        Else
            MessageBox.Show(chyba, "Chyba nastavení", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub CHLBDod_SelectedValueChanged(sender As Object, e As EventArgs)
        ' Nyní již nevyužito 
        Dim lv As New LVWork
        GVData = lv.LVVyber(GVData, Dod, CHLBDod)
    End Sub

    ''' <summary>
    ''' Refilters the grid on each supplier list change, but only while "only selected" filtering is
    ''' on.
    ''' </summary>
    Private Sub CHLBDod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CHLBDod.SelectedIndexChanged
        If ChbOnly.Checked = True Then
            Dim lv As New LVWork
            lv.LVVyber(GVData, Dod, CHLBDod)
        End If
    End Sub

    ''' <summary>
    ''' Checks or unchecks every supplier to match the checkbox, then reapplies the filter.
    ''' ChBVse_KeyUp repeats this for keyboard toggling.
    ''' </summary>
    Private Sub ChBVse_MouseClick(sender As Object, e As MouseEventArgs) Handles ChBVse.MouseClick

        Dim lv As New LVWork

        If ChBVse.Checked = True Then
            For i As Integer = 0 To CHLBDod.Items.Count - 1
                CHLBDod.SetItemChecked(i, True)
            Next
            lv.LVVyber(GVData, Dod, CHLBDod)
        Else
            For i As Integer = 0 To CHLBDod.Items.Count - 1
                CHLBDod.SetItemChecked(i, False)
            Next
            lv.LVVyber(GVData, Dod, CHLBDod)
        End If

    End Sub

    Private Sub ChBVse_KeyUp(sender As Object, e As KeyEventArgs) Handles ChBVse.KeyUp
        Dim lv As New LVWork

        If ChBVse.Checked = True Then
            For i As Integer = 0 To CHLBDod.Items.Count - 1
                CHLBDod.SetItemChecked(i, True)
            Next
            lv.LVVyber(GVData, Dod, CHLBDod)
        Else
            For i As Integer = 0 To CHLBDod.Items.Count - 1
                CHLBDod.SetItemChecked(i, False)
            Next
            lv.LVVyber(GVData, Dod, CHLBDod)
        End If
    End Sub

    ''' <summary>
    ''' When checked, only rows of checked suppliers (column Dod) are shown. When unchecked, the
    ''' full grid is restored from the state saved in End_DejPohyby. ChbOnly_MouseClick does the
    ''' same for mouse clicks.
    ''' </summary>
    Private Sub ChbOnly_KeyUp(sender As Object, e As KeyEventArgs) Handles ChbOnly.KeyUp
        Dim lv As New LVWork
        If ChbOnly.Checked = True Then
            lv.LVVyber(GVData, Dod, CHLBDod)
        Else
            lv.LVLoad(GVData)
        End If
    End Sub

    Private Sub ChbOnly_MouseClick(sender As Object, e As MouseEventArgs) Handles ChbOnly.MouseClick
        Dim lv As New LVWork
        If ChbOnly.Checked = True Then
            lv.LVVyber(GVData, Dod, CHLBDod)
        Else
            lv.LVLoad(GVData)
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the quantity dialog, pre-filled with the sold quantity of the current row. The
    ''' guard skips an empty grid.
    ''' </summary>
    Private Sub GVData_KeyDown(sender As Object, e As KeyEventArgs) Handles GVData.KeyDown
        If e.KeyCode = Keys.Enter Then
            If GVData.CurrentRow Is Nothing Then Exit Sub
            DejMnozstvi.NUDMn.Value = GVData.Rows(GVData.CurrentRow.Index).Cells(Prodano).Value
            DejMnozstvi.ShowIn()
        End If
    End Sub

    Private Sub GVData_DoubleClick(sender As Object, e As EventArgs) Handles GVData.DoubleClick
        If GVData.CurrentRow Is Nothing Then Exit Sub
        DejMnozstvi.NUDMn.Value = GVData.Rows(GVData.CurrentRow.Index).Cells(Prodano).Value
        DejMnozstvi.ShowIn()
    End Sub

    ''' <summary>
    ''' Checked copies each row's sold quantity into the order column, for example Prodano 12 gives
    ''' Objednat 12. Unchecked resets every order quantity to 0.
    ''' </summary>
    Private Sub ChBObjMn_CheckedChanged(sender As Object, e As EventArgs) Handles ChBObjMn.CheckedChanged
        For rw As Integer = 0 To GVData.Rows.Count - 1
            If ChBObjMn.Checked = True Then
                GVData.Rows(rw).Cells(Objednat).Value = GVData.Rows(rw).Cells(Prodano).Value
            Else
                GVData.Rows(rw).Cells(Objednat).Value = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' The combo is cleared before refilling, because DejAdrSkl only appends. On error the old data
    ''' and list are kept. In both cases the progress window closes and the form is re-enabled.
    ''' </summary>
    Private Sub NactiAdrSkl_DejData(p2dAdr As Object, p2dSkl As Object, p2dCle As Object, chyba As String) Handles nacitacAdrSkl.DejData
        ' Uložení proměnných
        ' Pokud není nejaká chyba pak se mohout zpracovat
        If chyba = "" Then
            CBSklad.Items.Clear()
            p2dAdresa = p2dAdr
            p2dSklad = p2dSkl

            DejAdrSkl(p2dAdresa, p2dSklad)
        End If

        'Ukončení Progressu
        prgs.Hide()
        Activate()
        If chyba = "" Then
            MessageBox.Show("Načtení dokončeno.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(chyba, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads warehouse names from row 1 of the array; GetLength(1) is its column count. Empty names
    ''' are skipped, so entries "A", "", "B" give two combo items. Nothing is cleared here, so the
    ''' caller must clear the combo to avoid duplicates.
    ''' </summary>
    Private Sub DejAdrSkl(p2dAdr, p2dSkl)

        ' Nastavení defaultního skladu
        If p2dSkl.getlength(1) > 0 Then
            For i As Integer = 0 To p2dSkl.getlength(1) - 1
                If p2dSkl(1, i) <> "" Then
                    CBSklad.Items.Add(p2dSkl(1, i))
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Only a warning is shown; the double-click itself is not cancelled.
    ''' </summary>
    Private Sub CHLBDod_DoubleClick(sender As Object, e As EventArgs) Handles CHLBDod.DoubleClick
        MessageBox.Show("Nepoužívejte pro zaškrtávání dvojitý klik, může dojít k nesprávnému načtení.", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
