''' <summary>
''' A form that declares no members beyond those inherited from Form.
''' </summary>
Public Class ViewAdresa
    Inherits Form
End Class
