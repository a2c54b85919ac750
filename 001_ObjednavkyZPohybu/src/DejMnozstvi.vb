''' <summary>
''' Quantity dialog for the current row of the main window: OK writes the value into its "Objednat".
''' </summary>
Public Class DejMnozstvi
    Inherits Form

    Friend WithEvents NUDMn As New NumericUpDown With {.Dock = DockStyle.Top, .Maximum = 1000000000, .DecimalPlaces = 2}
    Private WithEvents BOk As New Button With {.Dock = DockStyle.Bottom, .Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Objednat"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(200, 50)
        Controls.AddRange({NUDMn, BOk})
        AcceptButton = BOk
    End Sub

    Public Sub ShowIn()
        ShowDialog()
    End Sub

    Private Sub BOk_Click(sender As Object, e As EventArgs) Handles BOk.Click
        Hlavni.GVData.CurrentRow.Cells(Hlavni.Objednat).Value = NUDMn.Value
    End Sub
End Class
