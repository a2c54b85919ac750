''' <summary>
''' One stock card of the chosen warehouse: code, name, count in stock and the supplier's id in the
''' address book.
''' </summary>
Public Class DataZasoby
    Public Property Kod As String = ""
    Public Property Nazev As String = ""
    Public Property Skladem As Double
    Public Property IdDod As String = ""
End Class
