Imports System.IO
Imports System.Threading
Imports ObjednavkyZPohybu
Imports ZALNOVIA

''' <summary>
''' A fresh working folder with the settings pointing at the Pohoda stand-in built beside the tests,
''' and the main window started in it through its default instance, as the program starts it.
''' Message boxes are answered with OK, and their texts kept in Hlasky.
''' </summary>
Public Class Pracoviste
    Implements IDisposable

    Public Const Databaze As String = "StwPh_12345678_2026"
    Public ReadOnly Hlasky As New List(Of String)
    Private ReadOnly puvodni As String = Directory.GetCurrentDirectory()
    Private WithEvents Hodiny As New Windows.Forms.Timer With {.Interval = 100}
    Private ReadOnly akce As New Dictionary(Of Type, Action(Of Form))

    Public ReadOnly Slozka As String

    ''' <summary>
    ''' Without a folder a new one is made, with settings behind the licence check (unlimited).
    ''' </summary>
    Public Sub New(Optional databaze As String = Databaze, Optional slozka As String = Nothing)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Me.Slozka = If(slozka, Path.Combine(Path.GetTempPath(), "ozp" & Guid.NewGuid().ToString("N")))
        Directory.CreateDirectory(Me.Slozka)
        Directory.SetCurrentDirectory(Me.Slozka)
        If slozka Is Nothing Then
            Dim zpr As New ZpracNast
            zpr.SaveIni({"", "", "heslo", "False", "", "True", "True", "False"})
            zpr.SaveNast({AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c), "", databaze, "", "uzivatel", "False", "False"})
        End If
        Hodiny.Start()
        Hlavni.Show()
    End Sub

    Public ReadOnly Property Hlavni As Hlavni
        Get
            Return ObjednavkyZPohybu.My.MyProject.Forms.Hlavni
        End Get
    End Property

    ''' <summary>
    ''' When a window of type T opens, act on it once.
    ''' </summary>
    Public Sub PriOtevreni(Of T As Form)(a As Action(Of T))
        akce(GetType(T)) = Sub(f) a(f)
    End Sub

    Private Sub Hodiny_Tick(sender As Object, e As EventArgs) Handles Hodiny.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Hlasky.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                f.Close()
            ElseIf f.Visible AndAlso akce.ContainsKey(f.GetType()) Then
                Dim a = akce(f.GetType())
                akce.Remove(f.GetType())
                a(f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds; False after the time-out.
    ''' </summary>
    Public Function Cekej(podminka As Func(Of Boolean), Optional sekund As Integer = 30) As Boolean
        Dim konec As Date = Now.AddSeconds(sekund)
        While Not podminka()
            If Now > konec Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Runs one of the main window's own event handlers.
    ''' </summary>
    Public Sub Obsluha(nazev As String, Optional e As EventArgs = Nothing)
        GetType(Hlavni).GetMethod(nazev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Hlavni, {Hlavni, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Loads addresses and warehouses, then the movements of Výdejka and Prodejka in HLAVNI from
    ''' 1 to 15 December 2026, as the user does it.
    ''' </summary>
    Public Sub NactiPohyby()
        Hlavni.BNacti.PerformClick()
        Cekej(Function() Hlasky.Count > 0)
        Hlasky.Clear()
        Hlavni.CBSklad.Text = "HLAVNI"
        Hlavni.ChLBDokl.SetItemChecked(0, True)
        Hlavni.ChLBDokl.SetItemChecked(3, True)
        Hlavni.DTOd.Value = New Date(2026, 12, 1)
        Hlavni.DTDo.Value = New Date(2026, 12, 15)
        Hlavni.BLoadFile.PerformClick()
        Cekej(Function() Hlavni.Enabled)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Hodiny.Stop()
        If Hlavni.Visible Then Hlavni.Close()
        ObjednavkyZPohybu.My.MyProject.Forms.Hlavni = Nothing
        Application.DoEvents()
        Directory.SetCurrentDirectory(puvodni)
    End Sub
End Class
