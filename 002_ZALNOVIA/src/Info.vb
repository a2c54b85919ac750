''' <summary>
''' Writes the customer ID and the message lines to info.txt in the given folder.
''' </summary>
Public Class Info
    Public Sub PosliInfo(ic As String, hlaska() As String, path As String)
        IO.File.WriteAllLines(IO.Path.Combine(path, "info.txt"), {ic}.Concat(hlaska))
    End Sub
End Class
