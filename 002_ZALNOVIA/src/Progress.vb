''' <summary>
''' Small window for a running job: a progress bar in the given style, a title and two texts.
''' ShowIn shows it without blocking; the caller hides it when the job ends.
''' </summary>
Public Class Progress
    Inherits Form

    Private ReadOnly PBar As New ProgressBar With {.Dock = DockStyle.Bottom, .Height = 20}
    Private ReadOnly LText As New Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly LText2 As New Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 70)
        Controls.AddRange({PBar, LText2, LText})
    End Sub

    Public Sub ShowIn(style As ProgressBarStyle, title As String, text As String, text2 As String)
        PBar.Style = style
        Me.Text = title
        LText.Text = text
        LText2.Text = text2
        Show()
        Refresh()
    End Sub
End Class
