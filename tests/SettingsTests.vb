Imports System.IO
Imports ObjednavkyZPohybu
Imports ZALNOVIA
Imports Xunit

Public Class SettingsTests

    <Fact>
    Public Sub SettingsSavedInDialogComeBackInNewDialogAndMainWindow()
        Using p As New Pracoviste()
            ' The action is registered before the click because the timer acts only on a visible
            ' Nastaveni window, and only once. It fills the fields and presses OK.
            p.PriOtevreni(Of Nastaveni)(Sub(f)
                                           f.TBPathPohoda.Text = "/opt/pohoda"
                                           f.TBDatabase.Text = "StwPh_87654321_2026"
                                           f.TBNameUziv.Text = "Novak"
                                           f.TBPassUziv.Text = "tajne"
                                           f.TBServerName.Text = "sql1"
                                           f.ChBNeMicrosoftPass.Checked = True
                                           f.BOk.PerformClick()
                                       End Sub)
            p.Hlavni.BNastav.PerformClick()
            ' No wait is needed: PerformClick returns after the dialog has been handled, and the
            ' main window already holds the saved values.
            Assert.Equal("/opt/pohoda", p.Hlavni.PathPohoda)
            Assert.Equal("StwPh_87654321_2026", p.Hlavni.Database)
            Assert.Equal("Novak", p.Hlavni.NameUziv)
            Assert.Equal("tajne", p.Hlavni.PassUziv)
            Assert.True(p.Hlavni.NotMicrosoftPass)
            ' A fresh dialog must read the same saved values back, including the server name,
            ' which the main window does not expose here.
            Using f As New Nastaveni
                f.Show()
                Assert.Equal("/opt/pohoda", f.TBPathPohoda.Text)
                Assert.Equal("sql1", f.TBServerName.Text)
                Assert.True(f.TBNameAdmin.Enabled)
                f.TBIcZak.Text = "12345678"
                ' The typed customer number differs from the digits in the saved database name.
                ' Leaving the box produces the refusal message.
                f.GetType().GetMethod("TBDatabase_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
                Assert.True(p.Cekej(Function() p.Hlasky.Count > 0))
                Assert.Equal("Pro tohoto zákazníka není instalace určena", p.Hlasky(0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub KontrolaRefusesMissingSettingsAndLapsedLicence()
        Using p As New Pracoviste()
            Dim kontr As New KontrNastaveni
            Dim chyba As String = ""
            ' With argument 1 a warehouse is required and none is chosen. With 2 the settings
            ' written by Pracoviste pass, so that level does not check the warehouse.
            Assert.False(kontr.Kontrola(chyba, 1))
            Assert.Equal("Není zvolen sklad.", chyba)
            ' chyba is reset before each call so every message assertion sees only the latest
            ' text.
            chyba = ""
            Assert.True(kontr.Kontrola(chyba, 2))
            p.Hlavni.PathPohoda = ""
            Assert.False(kontr.Kontrola(chyba, 2))
            Assert.Equal("Není zadán adresář SW Pohoda.", chyba)

            p.Hlavni.PathPohoda = "/opt/pohoda"
            ' With the unlimited flag off, the expiry date counts. Yesterday is refused, while
            ' today still passes.
            p.Hlavni.PlatNeomezovat = False
            p.Hlavni.DatPlatnosti = Today.AddDays(-1).ToString()
            chyba = ""
            Assert.False(kontr.Kontrola(chyba, 2))
            Assert.Equal("Platnost licence vypršela.", chyba)
            p.Hlavni.DatPlatnosti = Today.ToString()
            chyba = ""
            Assert.True(kontr.Kontrola(chyba, 2))
        End Using
    End Sub

    <Fact>
    Public Sub LicenceFileAndServicePasswordAreRefusedAndLicenceBlockStaysLocked()
        ' The starting values are set so the test can show that a refused licence file leaves them
        ' unchanged.
        Dim ic As String = "1", platnost As Date = Today, neomezeno As Boolean = False, sabl As Boolean = False, sql As Boolean = False, karty As Boolean = False
        Dim vysledek As String = New KodujMini().NactiLic("licence.lic", "ObjednavkyZPohybu", ic, platnost, neomezeno, sabl, sql, karty)
        Assert.NotEqual("", vysledek)
        Assert.Equal(("1", Today, False), (ic, platnost, neomezeno))
        Using p As New Pracoviste()
            Using f As New Nastaveni
                f.Show()
                ' The dialog is answered with the same password Pracoviste writes into the ini
                ' settings. Even so, the licence controls stay locked.
                p.PriOtevreni(Of Password)(Sub(d)
                                              d.Controls.OfType(Of TextBox).Single().Text = "heslo"
                                              CType(d.AcceptButton, Button).PerformClick()
                                          End Sub)
                ' The action is registered before this click because the password dialog opens
                ' during it.
                f.BPassword.PerformClick()
                Assert.False(f.TBIcZak.Enabled)
                Assert.False(f.BOkLic.Visible)
            End Using
        End Using
    End Sub
End Class
