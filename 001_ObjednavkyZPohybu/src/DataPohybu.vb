''' <summary>
''' What one grid row shows: stock code, in stock, sold, to order, name, supplier and supplier no.
''' (the supplier's id in the address book).
''' </summary>
Public Class DataPohybu
    Public Property KodZas As String = ""
    Public Property Skladem As Double
    Public Property Prodano As Double
    Public Property Objednat As Double
    Public Property Nazev As String = ""
    Public Property Dod As String = ""
    Public Property CisDod As String = ""
End Class
