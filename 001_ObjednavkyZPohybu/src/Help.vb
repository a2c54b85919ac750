''' <summary>
''' Colours that help the user read the main window: the "Objednat" column, the one the user
''' fills, stands out from the read-only columns.
''' </summary>
Public Class Help
    Public Sub NastavBarvy()
        Hlavni.GVData.Columns(Hlavni.Objednat).DefaultCellStyle.BackColor = Color.LightYellow
    End Sub
End Class
