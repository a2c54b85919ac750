Imports System.IO
Imports System.Xml
Imports ZALNOVIA

''' <summary>
''' Requests, for each document type, the movements of one warehouse in a period from Pohoda on a
''' BackgroundWorker, sums the quantity issued per stock code and raises EndDejPohyby with one row
''' per code sold.
''' </summary>
Public Class DejPohyby
    ''' <summary>
    ''' Each instance has one worker, so calling dejPohyby again while it still runs makes
    ''' RunWorkerAsync throw.
    ''' </summary>
    Private WithEvents BGW5 As New System.ComponentModel.BackgroundWorker
    Private kontrXml As New KontrolaXml
    Public Event EndDejPohyby(pohyby As List(Of DataPohybu), chyba As String)

    ''' <summary>
    ''' dokl holds pocetD document codes separated by ";" (VYD, FAV, POK, PRO). zasoby gives the
    ''' count in stock, the name and the supplier's id; p2dAdresa (id, company, ICO) the supplier's
    ''' company.
    ''' </summary>
    Public Sub dejPohyby(pathPohoda As String, icZak As String, database As String, nameUziv As String, passUziv As String,
                         sklad As String, dokl As String, pocetD As Integer, dateFrom As Date, dateTo As Date,
                         zasoby As List(Of DataZasoby), p2dAdresa As Object)
        ' The arguments travel as one Object array, and DoWork reads them back by position (6
        ' dokl, 7 pocetD, 10 zasoby, 11 p2dAdresa), so this order must match the indexes used
        ' there.
        Dim param() As Object = {pathPohoda, icZak, database, nameUziv, passUziv, sklad, dokl, pocetD, dateFrom, dateTo, zasoby, p2dAdresa}
        BGW5.RunWorkerAsync(param)
    End Sub

    Private Sub BGW5_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW5.DoWork
        Dim param As Object() = e.Argument
        ' pocetD, not the length of this array, bounds the loop below; for example dokl "VYD;FAV"
        ' with pocetD 2 gives two requests, pohybyVYD and pohybyFAV.
        Dim kody As String() = param(6).Split(";")
        ' prodano collects across all document types, so a code issued both in VYD and in FAV gets
        ' the sum of both.
        Dim prodano As New Dictionary(Of String, Double)
        Dim pohyby As New List(Of DataPohybu)
        Dim chyba As String = ""
        For d As Integer = 0 To param(7) - 1
            ' The request and its response share this name: xml\pohybyVYD.xml is written and
            ' xml\response\pohybyVYD.xml is read.
            Dim nazevImportu As String = "pohyby" & kody(d)
            Try
                Using wr As XmlWriter = NovyDataPack(nazevImportu, param(1))
                    ZacniSeznam(wr, "lst", "Movement", "movementVersion", "requestMovement")
                    wr.WriteStartElement("ftr", "filter", Nothing)
                    wr.WriteElementString("ftr", "dateFrom", Nothing, CDate(param(8)).ToString("yyyy-MM-dd"))
                    wr.WriteElementString("ftr", "dateTill", Nothing, CDate(param(9)).ToString("yyyy-MM-dd"))
                    wr.WriteElementString("ftr", "agenda", Nothing, kody(d))
                    wr.WriteStartElement("ftr", "storage", Nothing)
                    wr.WriteElementString("typ", "ids", Nothing, param(5))
                    ' WriteEndDocument closes every element still open (storage, filter, request,
                    ' list, dataPackItem and dataPack) in one call.
                    wr.WriteEndDocument()
                End Using
                kontrXml.DejIni(nazevImportu, param(2))
                chyba = kontrXml.VolejPohodu(nazevImportu, param(0), param(3), param(4), False)
                ' An error skips the remaining document types, but the codes summed so far still
                ' become rows below.
                If chyba <> "" Then Exit For
                ' The response is read as a flat stream: prvek keeps the name of the last opened
                ' element, so each text node is matched to it.
                Using reader As XmlReader = XmlReader.Create(Directory.GetCurrentDirectory() & "/xml/response/" & nazevImportu & ".xml")
                    Dim prvek As String = ""
                    Dim polozka As Boolean = False
                    Dim kod As String = ""
                    Dim mnozstvi As Double = 0
                    Dim vydej As Boolean = False
                    While reader.Read()
                        If reader.NodeType = XmlNodeType.Element Then
                            prvek = reader.Name
                            If prvek = "mov:stockItem" Then polozka = True
                        ElseIf reader.NodeType = XmlNodeType.Text Then
                            ' The stock code is the typ:ids inside mov:stockItem; only issues count.
                            If prvek = "typ:ids" And polozka Then kod = reader.Value
                            ' Val reads a dot as the decimal point whatever the culture, so "2.5"
                            ' gives 2.5.
                            If prvek = "mov:quantity" Then mnozstvi = Val(reader.Value)
                            If prvek = "mov:movementType" Then vydej = reader.Value = "expense"
                        ElseIf reader.NodeType = XmlNodeType.EndElement Then
                            ' After stockItem closes, later typ:ids texts no longer overwrite the
                            ' code.
                            If reader.Name = "mov:stockItem" Then polozka = False
                            ' At the end of each movement its quantity is added only if it was an
                            ' expense. The three fields are then reset so the next movement does
                            ' not inherit them.
                            If reader.Name = "lst:movement" Then
                                If vydej Then
                                    If Not prodano.ContainsKey(kod) Then prodano(kod) = 0
                                    prodano(kod) += mnozstvi
                                End If
                                kod = ""
                                mnozstvi = 0
                                vydej = False
                            End If
                        End If
                    End While
                End Using
            Catch ex As Exception
                chyba = "Import neproběhl: " & nazevImportu & " " & ex.Message
                Exit For
            End Try
        Next

        Dim zasoby As List(Of DataZasoby) = param(10)
        Dim p2dAdresa As Object = param(11)
        ' Each code with at least one issue becomes one row; stock cards never issued get no row.
        For Each kod In prodano.Keys
            Dim poh As New DataPohybu With {.KodZas = kod, .Prodano = prodano(kod)}
            ' A code with no stock card keeps 0 in stock and an empty name and supplier.
            Dim zas As DataZasoby = zasoby.Find(Function(z) z.Kod = kod)
            If zas IsNot Nothing Then
                poh.Skladem = zas.Skladem
                poh.Nazev = zas.Nazev
                poh.CisDod = zas.IdDod
            End If
            ' Column i of p2dAdresa holds (id, company, ICO); when more than one id matches, the
            ' last match sets Dod.
            For i As Integer = 0 To p2dAdresa.GetLength(1) - 1
                If poh.CisDod <> "" And p2dAdresa(0, i) = poh.CisDod Then poh.Dod = p2dAdresa(1, i)
            Next
            pohyby.Add(poh)
        Next
        ' The result pairs the rows with the error text, and RunWorkerCompleted unpacks it by
        ' position.
        e.Result = New Object() {pohyby, chyba}
    End Sub

    Private Sub BGW5_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW5.RunWorkerCompleted
        RaiseEvent EndDejPohyby(e.Result(0), e.Result(1))
    End Sub
End Class
