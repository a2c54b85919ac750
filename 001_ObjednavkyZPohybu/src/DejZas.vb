Imports System.IO
Imports System.Xml
Imports ZALNOVIA

''' <summary>
''' Requests the stock of one warehouse from Pohoda on a BackgroundWorker and raises EndDejZas with
''' the stock cards read from the response.
''' </summary>
Public Class DejZas
    ''' <summary>
    ''' A second call to dejZasoby while this worker is busy makes RunWorkerAsync throw.
    ''' </summary>
    Private WithEvents BGW4 As New System.ComponentModel.BackgroundWorker
    Private kontrXml As New KontrolaXml
    Public Event EndDejZas(zasoby As List(Of DataZasoby), chyba As String)

    ''' <summary>
    ''' x and y are kept for callers; the stock request has no filter that they name, so they are
    ''' not read.
    ''' </summary>
    Public Sub dejZasoby(pathPohoda As String, icZak As String, database As String, nameUziv As String,
                         passUziv As String, sklad As String, x As Object, y As Object)
        ' x and y are not put in the array, so DoWork sees only indexes 0 to 5.
        Dim param() As String = {pathPohoda, icZak, database, nameUziv, passUziv, sklad}
        BGW4.RunWorkerAsync(param)
    End Sub

    Private Sub BGW4_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW4.DoWork
        Dim nazevImportu As String = "zasoby"
        Dim zasoby As New List(Of DataZasoby)
        Dim chyba As String = ""
        Try
            ' The request goes to xml\zasoby.xml, and e.Argument(1) fills the dataPack's ico
            ' attribute.
            Using wr As XmlWriter = NovyDataPack(nazevImportu, e.Argument(1))
                ZacniSeznam(wr, "lStk", "Stock", "stockVersion", "requestStock")
                wr.WriteStartElement("ftr", "filter", Nothing)
                wr.WriteStartElement("ftr", "storage", Nothing)
                wr.WriteElementString("typ", "ids", Nothing, e.Argument(5))
                ' Closes storage, filter, request, list, dataPackItem and dataPack in one call.
                wr.WriteEndDocument()
            End Using
            kontrXml.DejIni(nazevImportu, e.Argument(2))
            chyba = kontrXml.VolejPohodu(nazevImportu, e.Argument(0), e.Argument(3), e.Argument(4), False)
            ' If Pohoda reports an error, no response is read and the list stays empty.
            If chyba = "" Then
                Using reader As XmlReader = XmlReader.Create(Directory.GetCurrentDirectory() & "/xml/response/" & nazevImportu & ".xml")
                    ' One DataZasoby is filled field by field as text nodes arrive and is added
                    ' when its stk:stock element ends.
                    Dim zas As New DataZasoby
                    Dim prvek As String = ""
                    Dim dodavatel As Boolean = False
                    While reader.Read()
                        If reader.NodeType = XmlNodeType.Element Then
                            prvek = reader.Name
                            If prvek = "stk:supplier" Then dodavatel = True
                        ElseIf reader.NodeType = XmlNodeType.Text Then
                            ' The supplier's id is the typ:id inside stk:supplier.
                            If prvek = "stk:code" Then zas.Kod = reader.Value
                            If prvek = "stk:name" Then zas.Nazev = reader.Value
                            ' Val reads a dot as the decimal point, so "12.5" gives 12.5, and
                            ' unreadable text gives 0.
                            If prvek = "stk:count" Then zas.Skladem = Val(reader.Value)
                            If prvek = "typ:id" And dodavatel Then zas.IdDod = reader.Value
                        ElseIf reader.NodeType = XmlNodeType.EndElement Then
                            ' Once the supplier block ends, later typ:id texts in the same card no
                            ' longer overwrite IdDod.
                            If reader.Name = "stk:supplier" Then dodavatel = False
                            If reader.Name = "lStk:stock" Then
                                zasoby.Add(zas)
                                ' A new object after each add keeps the cards separate, and a
                                ' field missing from a card keeps its default.
                                zas = New DataZasoby
                            End If
                        End If
                    End While
                End Using
            End If
        Catch ex As Exception
            chyba = "Import neproběhl: " & nazevImportu & " " & ex.Message
        End Try
        ' Cards read before an exception are returned together with the error text.
        e.Result = New Object() {zasoby, chyba}
    End Sub

    Private Sub BGW4_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW4.RunWorkerCompleted
        RaiseEvent EndDejZas(e.Result(0), e.Result(1))
    End Sub
End Class
