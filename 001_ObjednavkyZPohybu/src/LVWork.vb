Imports System.IO

''' <summary>
''' Fills the main window's grid and its supplier list, and keeps the loaded rows in GVData.txt so
''' that the supplier filter can refill the grid from them.
''' </summary>
Public Class LVWork
    Private Const Soubor As String = "GVData.txt"

    Public Sub NaplnGVData(pohyby As List(Of DataPohybu))
        With Hlavni
            For Each poh As DataPohybu In pohyby
                Dim radek(6) As Object
                radek(.KodZas) = poh.KodZas
                radek(.Skladem) = poh.Skladem
                radek(.Prodano) = poh.Prodano
                radek(.Objednat) = poh.Objednat
                radek(.Nazev) = poh.Nazev
                radek(.Dod) = poh.Dod
                radek(.CisDod) = poh.CisDod
                .GVData.Rows.Add(radek)
                If poh.Dod <> "" AndAlso Not .CHLBDod.Items.Contains(poh.Dod) Then .CHLBDod.Items.Add(poh.Dod)
            Next
        End With
    End Sub

    ''' <summary>
    ''' One line a row, the cells separated by tabs.
    ''' </summary>
    Public Sub LVSave(grid As DataGridView)
        Dim radky As New List(Of String)
        For Each rw As DataGridViewRow In grid.Rows
            radky.Add(String.Join(vbTab, rw.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))
        Next
        File.WriteAllLines(Soubor, radky)
    End Sub

    Public Sub LVLoad(grid As DataGridView)
        grid.Rows.Clear()
        For Each radek As String In File.ReadAllLines(Soubor)
            grid.Rows.Add(radek.Split(vbTab))
        Next
    End Sub

    ''' <summary>
    ''' Refills the grid with the saved rows whose column col holds a ticked item of list.
    ''' </summary>
    Public Function LVVyber(grid As DataGridView, col As Integer, list As CheckedListBox) As DataGridView
        grid.Rows.Clear()
        For Each radek As String In File.ReadAllLines(Soubor)
            Dim bunky As String() = radek.Split(vbTab)
            If list.CheckedItems.Contains(bunky(col)) Then grid.Rows.Add(bunky)
        Next
        Return grid
    End Function
End Class
