Imports ZALNOVIA

''' <summary>
''' Lists the stores (id, name, text); a column click sorts them. OK or a double-click hands the
''' picked store's name on through CloseFormOk; closing raises CloseForm.
''' </summary>
Public Class ViewSklady
    Inherits Form

    Public Event CloseFormOk(sklad As String)
    Public Event CloseForm()
    Friend WithEvents LVSklady As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
    Private WithEvents BOk As New Button With {.Dock = DockStyle.Bottom, .Text = "OK"}
    Private ReadOnly sorter As New ListViewColumnSorter

    Public Sub New()
        Text = "Sklady"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(400, 300)
        LVSklady.Columns.Add("Id", 50)
        LVSklady.Columns.Add("Název", 150)
        LVSklady.Columns.Add("Text", 180)
        LVSklady.ListViewItemSorter = sorter
        Controls.AddRange({LVSklady, BOk})
    End Sub

    Public Sub ShowIn(p2dSklad As Object)
        LVSklady.Items.Clear()
        For i As Integer = 0 To p2dSklad.GetLength(1) - 1
            If p2dSklad(0, i) <> "" Then LVSklady.Items.Add(New ListViewItem({p2dSklad(0, i), p2dSklad(1, i), p2dSklad(2, i)}))
        Next
        Show()
    End Sub

    Private Sub LVSklady_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVSklady.ColumnClick
        If e.Column = sorter.SortColumn And sorter.Order = SortOrder.Ascending Then
            sorter.Order = SortOrder.Descending
        Else
            sorter.Order = SortOrder.Ascending
        End If
        sorter.SortColumn = e.Column
        LVSklady.Sort()
    End Sub

    Private Sub Vyber(sender As Object, e As EventArgs) Handles BOk.Click, LVSklady.DoubleClick
        If LVSklady.SelectedItems.Count > 0 Then RaiseEvent CloseFormOk(LVSklady.SelectedItems(0).SubItems(1).Text)
        Close()
    End Sub

    ''' <summary>
    ''' Hlavni keeps one instance, so a close by the user only hides it.
    ''' </summary>
    Private Sub ViewSklady_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        RaiseEvent CloseForm()
    End Sub
End Class
