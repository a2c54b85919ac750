''' <summary>
''' Stand-in for the service-password dialog. The maker's service password is hidden and is not
''' written here: the dialog asks for it and always leaves ok False, so the licence block stays locked.
''' </summary>
Public Class Password
    Inherits Form

    Public ok As Boolean = False
    Private ReadOnly TBPass As New TextBox With {.Dock = DockStyle.Top, .UseSystemPasswordChar = True}
    Private ReadOnly BOk As New Button With {.Dock = DockStyle.Bottom, .Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Servisní heslo"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(240, 50)
        Controls.AddRange({TBPass, BOk})
        AcceptButton = BOk
    End Sub
End Class
