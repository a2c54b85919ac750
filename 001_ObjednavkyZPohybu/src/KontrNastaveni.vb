''' <summary>
''' Checks, before a job talks to Pohoda, that the licence is valid and that the settings the job
''' needs are filled in. Type 1 (load movements) also needs a warehouse and a ticked document type.
''' </summary>
Public Class KontrNastaveni
    Public Function Kontrola(ByRef chyba As String, typ As Integer) As Boolean
        Dim platnost As Date
        With Hlavni
            If Not .PlatNeomezovat AndAlso Not (Date.TryParse(.DatPlatnosti, platnost) AndAlso platnost.Date >= Today) Then
                chyba = "Platnost licence vypršela."
            ElseIf .PathPohoda = "" Then
                chyba = "Není zadán adresář SW Pohoda."
            ElseIf .Database = "" Then
                chyba = "Není zadáno jméno databáze."
            ElseIf .NameUziv = "" Then
                chyba = "Není zadán uživatel SW Pohoda."
            ElseIf typ = 1 AndAlso .CBSklad.Text = "" Then
                chyba = "Není zvolen sklad."
            ElseIf typ = 1 AndAlso .ChLBDokl.CheckedItems.Count = 0 Then
                chyba = "Není zvolen žádný typ dokladu."
            End If
        End With
        Return chyba = ""
    End Function
End Class
