''' <summary>
''' A modal settings dialog that loads two positional string arrays from ZpracNast into its
''' controls, lets the user edit them and saves them back on OK. ShowIn sets backup checkbox
''' visibility and Hide_Sql, then opens the form; Load fills the controls through RozdelIni and
''' RozdelNast. BOk builds the same two arrays with SpojIni and SpojNast, so each pair must keep
''' identical index order. The password dialog shows or hides the licence controls, a licence file
''' is read through KodujMini, and any close raises CloseForm.
''' </summary>
Public Class Nastaveni
    ''' <summary>
    ''' Passed to LoadIni during Load. ShowIn assigns it before ShowDialog, and Load runs inside
    ''' ShowDialog, so the caller's value is already in place when it is read.
    ''' </summary>
    Public Property Hide_Sql As Boolean = True
    ''' <summary>
    ''' Raised from the FormClosed handler, so listeners are notified however the form closes,
    ''' whether through OK or the window's close button.
    ''' </summary>
    Public Event CloseForm()

    ''' <summary>
    ''' Both settings must be applied before ShowDialog, because the dialog blocks and loads its
    ''' data as it opens.
    ''' </summary>
    Public Overloads Sub ShowIn(ByVal viewZaloha As Boolean, ByVal hideSql As Boolean)

        ChBBezZalohy.Visible = viewZaloha
        Hide_Sql = hideSql
        ShowDialog()
    End Sub

    ''' <summary>
    ''' True disables the IČ box, hides the licence controls and also sends an Info message keyed by
    ''' the IČ text and startup path. False only shows and enables the controls. This runs with True
    ''' on a failed password, on BOkLic and on leaving GBLicence, so each of these sends the
    ''' message.
    ''' </summary>
    Private Sub HideSuperNast(ByVal hide As Boolean)
        If hide = True Then
            TBIcZak.Enabled = False
            LPlatnost.Visible = False
            DTPPlatnost.Visible = False
            ChBPlatNeomezovat.Visible = False
            BOkLic.Visible = False
            ChBEditSabl.Visible = False
            ChBSkrytSQL.Visible = False
            ChBZalKarty.Visible = False
            ' The date and the Boolean are turned into text by VB's implicit conversion, so the
            ' array holds their string forms.
            Dim hlaska() As String = {Application.ProductName, DTPPlatnost.Value, ChBPlatNeomezovat.Checked}
            Dim Info As New Info()
            Info.PosliInfo(TBIcZak.Text, hlaska, Application.StartupPath)
        Else
            TBIcZak.Enabled = True
            LPlatnost.Visible = True
            DTPPlatnost.Visible = True
            ChBPlatNeomezovat.Visible = True
            BOkLic.Visible = True
            ChBEditSabl.Visible = True
            ChBSkrytSQL.Visible = True
            ChBZalKarty.Visible = True
        End If
    End Sub

    Private Sub BPathPohoda_Click(sender As Object, e As EventArgs) Handles BPathPohoda.Click

        ' If the dialog is cancelled, SelectedPath keeps its earlier value, and the box is
        ' rewritten with that value.
        With FBDPathPohoda
            If TBPathPohoda.Text <> "" Then
                .SelectedPath = TBPathPohoda.Text
            End If
            .ShowDialog()
            TBPathPohoda.Text = .SelectedPath
        End With
    End Sub

    Private Sub BOk_Click(sender As Object, e As EventArgs) Handles BOk.Click
        ' Both arrays are saved before closing. Close triggers FormClosed, which raises CloseForm.
        Dim zpIn As New ZpracNast
        ' The element order in both arrays is the contract with RozdelIni and RozdelNast, which
        ' read them back by index on the next Load.
        Dim retIni = SpojIni()
        Dim retNast = SpojNast()
        zpIn.SaveIni(retIni)
        zpIn.SaveNast(retNast)
        Me.Close()

    End Sub

    Private Sub BPassword_Click(sender As Object, e As EventArgs) Handles BPassword.Click
        ' The settings form is disabled while the password dialog is open. It is re-enabled at the
        ' end, after the flag is reset and the dialog disposed.
        Me.Enabled = False
        Dim passDialog As New Password
        passDialog.ShowDialog()
        If passDialog.ok Then
            HideSuperNast(False)
        Else
            HideSuperNast(True)
        End If
        passDialog.ok = False
        passDialog.Dispose()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Load repeats this logic after filling values, because CheckedChanged fires only when the
    ''' value actually changes.
    ''' </summary>
    Private Sub ChBNeMicrosoftPass_CheckedChanged(sender As Object, e As EventArgs) Handles ChBNeMicrosoftPass.CheckedChanged
        If ChBNeMicrosoftPass.Checked Then
            TBNameAdmin.Enabled = True
            TBPassAdmin.Enabled = True
        Else
            TBNameAdmin.Enabled = False
            TBPassAdmin.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The database name must contain the IČ text. For example, IČ "12345" accepts "X_12345_A" and
    ''' rejects "X_999". An empty IČ matches any name, since every string contains "". On a
    ''' mismatch, focus goes back to the box.
    ''' </summary>
    Private Sub TBDatabase_Leave(sender As Object, e As EventArgs) Handles TBDatabase.Leave
        If TBDatabase.Text <> "" Then
            If TBDatabase.Text.Contains(TBIcZak.Text) = False Then
                MessageBox.Show("Pro tohoto zákazníka není instalace určena", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TBDatabase.Focus()
            End If
        End If
    End Sub

    Private Sub ChBEditSabl_CheckedChanged(sender As Object, e As EventArgs) Handles ChBEditSabl.CheckedChanged

    End Sub

    Private Sub BLicence_Click(sender As Object, e As EventArgs) Handles BLicence.Click
        With OFDLicence
            .Filter = "Licenční soubor|*.lic"
            ' FileName is cleared first, so a cancelled dialog leaves "" and no licence load is
            ' attempted.
            .FileName = ""
            .ShowDialog()
            If .FileName <> "" Then
                Dim lic As New KodujMini
                Dim vysledek As String = lic.NactiLic(.FileName, Application.ProductName, TBIcZak.Text, DTPPlatnost.Value, ChBPlatNeomezovat.Checked, ChBEditSabl.Checked, ChBSkrytSQL.Checked, ChBZalKarty.Checked)
                ' NactiLic reports success with an empty string. Any other text is an error
                ' message shown to the user.
                Select Case vysledek
                    Case ""
                        MessageBox.Show("Načtení licence proběhlo.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Case Else
                        MessageBox.Show("Načtení licence neproběhlo:" & vbNewLine & vysledek, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End If
        End With
    End Sub

    Private Sub GBLicence_Leave(sender As Object, e As EventArgs) Handles GBLicence.Leave
        HideSuperNast(True)
    End Sub

    Private Sub BOkLic_Click(sender As Object, e As EventArgs) Handles BOkLic.Click
        HideSuperNast(True)
    End Sub

    Private Sub ChBBezZalohy_CheckedChanged(sender As Object, e As EventArgs) Handles ChBBezZalohy.CheckedChanged
        ' The Focused check limits the warning to a user click. When RozdelNast sets Checked
        ' during Load, the box is not focused and no message appears.
        If ChBBezZalohy.Checked And ChBBezZalohy.Focused Then
            MessageBox.Show("POZOR !!!" & vbNewLine & "Bez bezpečnostní zálohy nebude možné vrátit úpravy aktulaizace.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ChBSkrytSQL_CheckedChanged(sender As Object, e As EventArgs) Handles ChBSkrytSQL.CheckedChanged
        ' This also runs when RozdelIni loads the stored value, so the SQL group starts with the
        ' correct visibility.
        If ChBSkrytSQL.Checked Then
            GBSQL.Visible = False
        Else
            GBSQL.Visible = True
        End If
    End Sub
#Region "Složení parametrů"
    ''' <summary>
    ''' Returns a String array as Object, since no return type is declared. Indexes are: 0 IČ, 1
    ''' admin password, 2 user password, 3 edit template, 4 validity date, 5 unlimited validity, 6
    ''' hide SQL, 7 create cards. Checkbox values become "True" or "False".
    ''' </summary>
    Private Function SpojIni()
        Dim par() As String = {TBIcZak.Text, TBPassAdmin.Text, TBPassUziv.Text, ChBEditSabl.Checked, DTPPlatnost.Value, ChBPlatNeomezovat.Checked, ChBSkrytSQL.Checked, ChBZalKarty.Checked}
        Return par
    End Function

    ''' <summary>
    ''' Indexes are: 0 path, 1 SQL server, 2 database, 3 admin name, 4 user name, 5 non-Microsoft
    ''' login, 6 no backup.
    ''' </summary>
    Private Function SpojNast()
        Dim par() As String = {TBPathPohoda.Text, TBServerName.Text, TBDatabase.Text, TBNameAdmin.Text, TBNameUziv.Text, ChBNeMicrosoftPass.Checked, ChBBezZalohy.Checked}
        Return par
    End Function

#End Region

    Private Sub Nastaveni_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent CloseForm()
    End Sub

#Region "Rozdělení parametrů"
    ''' <summary>
    ''' The parameter is late-bound, so Length and the indexing are resolved at run time. Each
    ''' length check lets a shorter array fill only its leading entries. For example, a 5-element
    ''' array sets indexes 0–4 and leaves the checkboxes for 5–7 unchanged. "True" and "False"
    ''' strings convert to Boolean on assignment.
    ''' </summary>
    Private Sub RozdelIni(retezIni As Object)

        If retezIni.length > 0 Then
            TBIcZak.Text = retezIni(0)

        End If
        If retezIni.length > 1 Then
            TBPassAdmin.Text = retezIni(1)

        End If
        If retezIni.length > 2 Then
            TBPassUziv.Text = retezIni(2)

        End If
        If retezIni.length > 3 Then
            ChBEditSabl.Checked = retezIni(3)

        End If
        If retezIni.length > 4 Then
            ' An empty date string is skipped, so the picker keeps its current value instead of
            ' failing conversion.
            If retezIni(4) <> "" Then
                DTPPlatnost.Value = retezIni(4)
            End If

        End If
        If retezIni.length > 5 Then
            ChBPlatNeomezovat.Checked = retezIni(5)

        End If
        If retezIni.length > 6 Then
            ChBSkrytSQL.Checked = retezIni(6)

        End If
        If retezIni.length > 7 Then
            ChBZalKarty.Checked = retezIni(7)

        End If
    End Sub

    ''' <summary>
    ''' Works the same way as RozdelIni for the second array. Setting TBDatabase.Text here does not
    ''' fire its Leave check.
    ''' </summary>
    Private Sub RozdelNast(retez As Object)

        If retez.length > 0 Then
            TBPathPohoda.Text = retez(0)
        End If
        If retez.length > 1 Then
            TBServerName.Text = retez(1)

        End If
        If retez.length > 2 Then
            TBDatabase.Text = retez(2)
        End If
        If retez.length > 3 Then
            TBNameAdmin.Text = retez(3)
        End If
        If retez.length > 4 Then
            TBNameUziv.Text = retez(4)
        End If
        If retez.length > 5 Then
            ChBNeMicrosoftPass.Checked = retez(5)
        End If
        If retez.length > 6 Then
            ChBBezZalohy.Checked = retez(6)
        End If
    End Sub
#End Region

    Private Sub Nastaveni_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim toolTip1 As New ToolTip()
        'Path Pohoda
        toolTip1.SetToolTip(Me.TBPathPohoda, "Zadaná cesta do instalace SW Pohoda.")
        toolTip1.SetToolTip(Me.BPathPohoda, "Umožní vybrat cestu do instalace SW Pohoda.")
        'Jméno Databáze
        toolTip1.SetToolTip(Me.TBDatabase, "Zde zadejte jméno databáze konkrétní účetní jednotky (musí se shodovat se zadaným IČ)." & vbNewLine & "Naleznete v SW Pohoda - účetní jednotky")
        'Uživatel jméno a heslo Pohoda
        toolTip1.SetToolTip(Me.TBNameUziv, "Zadejte jméno pro přihlášení do SW Pohoda (zadané jméno musí mít dostatečná oprávnění).")
        toolTip1.SetToolTip(Me.TBPassUziv, "Zadejte heslo k zadenému jménu pro přihlášení do SW Pohoda.")
        'NAstavení SQL serveru
        toolTip1.SetToolTip(Me.TBServerName, "Zde zadejte jméno SQL serveru (Jen pro instalce pracující s SQL databází)." & vbNewLine & "Naleznete v SW Pohoda - účetní jednotky - databáze -Nastavení SQL serveru.")
        toolTip1.SetToolTip(Me.TBNameAdmin, "Zadejte jméno pro přihlášení k SQL Databázi (zadané jméno musí mít dostatečná oprávnění)." & vbNewLine & "Jen pokud nelze použít přístup Microsoft (většinou pokud je SQL databáze mimo lokání počítač)." & vbNewLine & "Přístup vám sdělí správce vašeho SQL.")
        toolTip1.SetToolTip(Me.TBPassAdmin, "Zadejte heslo pro přihlášení k SQL Databázi." & vbNewLine & "Přístup vám sdělí správce vašeho SQL.")

        'Tlačítka a kroužek
        toolTip1.SetToolTip(Me.BPassword, "Umožní změnit IČ - kontaktujte firmu draraLio.")
        toolTip1.SetToolTip(Me.ChBNeMicrosoftPass, "Pokud není zvoleno použije se pro přístup k SQL účet Microsoft daného PC (SQL je nainstalována lokálně).")
        toolTip1.SetToolTip(Me.ChBBezZalohy, "Umožní provést aktualizaci bez bezpečnostní zálohy.")
        toolTip1.SetToolTip(Me.ChBSkrytSQL, "Skryje nastavení komunikace s SQL serverem." & vbNewLine & "SQL komunikace je třeba při kontrole před zálohováním na spuštění síťové verze programu Pohoda, funguje jen pro SQL verze." & vbNewLine & "Pro lokální verze programu Pohoda není nutné SQL nastavovat - jiná kontrola.")

        'Super nastavení Ic, povolení úprav
        toolTip1.SetToolTip(Me.ChBEditSabl, "Umožní editovat šablonu na hlavní obrazovce.")
        toolTip1.SetToolTip(Me.TBIcZak, "Číslo IČ umožní zadat jméno databáze pouze pro toto IČ.")
        toolTip1.SetToolTip(Me.BLicence, "Zde je možné vybrat a načíst licenční soubor." & vbNewLine & "Pouze pro toto IČ a tento program.")
        toolTip1.SetToolTip(Me.ChBPlatNeomezovat, "Pokud je zadána tato volba, platnost licence není omezena - nikdy nekončí.")
        toolTip1.SetToolTip(Me.BOkLic, "Uzavře panel pro zadání nastavení parametrů licence.")
        toolTip1.SetToolTip(Me.DTPPlatnost, "Datum platnosti do kdy platí licence, pokud není zapnuto ""Platnost neomezovat"".")
        toolTip1.SetToolTip(Me.ChBZalKarty, "Zpřístupní volbu ""Založit karty"", pokud se tato volba v programu nachází.")

        toolTip1.SetToolTip(Me.BOk, "Ukončí a uloží nastavení.")

        ' Data is loaded after the tooltips are set up, during Load, so ShowIn's Hide_Sql is
        ' already in effect.
        Dim zpIn As New ZpracNast
        RozdelIni(zpIn.LoadIni(Hide_Sql))
        RozdelNast(zpIn.LoadNast())
        If ChBNeMicrosoftPass.Checked = True Then
            TBNameAdmin.Enabled = True
            TBPassAdmin.Enabled = True
        Else
            TBNameAdmin.Enabled = False
            TBPassAdmin.Enabled = False
        End If
    End Sub
End Class
