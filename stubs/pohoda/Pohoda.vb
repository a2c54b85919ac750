' Main reads the key=value lines of the ini named by the fourth argument and loads the input
' dataPack. If the unit folder exists, Odpovez builds one responsePackItem for each dataPackItem,
' choosing the answer by the local name of the item's first child element. Rows come from the
' unit's ";" separated text files through Radky, and a missing file gives no rows. Filters match
' by plain text equality. Movement dates are compared as strings, so dateFrom and dateTill bound
' the rows only when they are written in the same sortable text form as the file. The responsePack
' is saved under the input file's name.
Imports System.IO
Imports <xmlns:rsp="http://www.stormware.cz/schema/version_2/response.xsd">
Imports <xmlns:lst="http://www.stormware.cz/schema/version_2/list.xsd">
Imports <xmlns:lCon="http://www.stormware.cz/schema/version_2/list_contract.xsd">
Imports <xmlns:con="http://www.stormware.cz/schema/version_2/contract.xsd">
Imports <xmlns:lAdb="http://www.stormware.cz/schema/version_2/list_addBook.xsd">
Imports <xmlns:adb="http://www.stormware.cz/schema/version_2/addressbook.xsd">
Imports <xmlns:sto="http://www.stormware.cz/schema/version_2/store.xsd">
Imports <xmlns:lStk="http://www.stormware.cz/schema/version_2/list_stock.xsd">
Imports <xmlns:stk="http://www.stormware.cz/schema/version_2/stock.xsd">
Imports <xmlns:mov="http://www.stormware.cz/schema/version_2/movement.xsd">
Imports <xmlns:typ="http://www.stormware.cz/schema/version_2/type.xsd">

''' <summary>
''' Plain stand-in for the accounting program's XML interface, not the program itself. Called as
''' pohoda.exe /XML "user" "password" "file.ini", it reads the ini (input_xml, response_dir,
''' database) and the dataPack, and writes one responsePack to response_dir\(input name).xml.
''' Each accounting unit is a folder data\(database) beside this program with small ";" separated
''' files: adresy, sklady, zasoby, pohyby, strediska, zakazky (read) and objednavky (orders added).
''' </summary>
Module Pohoda

    Sub Main(args As String())
        Dim ini As New Dictionary(Of String, String)
        For Each radek In File.ReadAllLines(Cesta(args(3))).Where(Function(r) r.Contains("="))
            ini(radek.Substring(0, radek.IndexOf("="))) = radek.Substring(radek.IndexOf("=") + 1)
        Next
        Dim vstup As String = Cesta(ini("input_xml"))
        Dim pack As XElement = XDocument.Load(vstup).Root
        Dim jednotka As String = Path.Combine(Path.GetDirectoryName(Cesta(Reflection.Assembly.GetEntryAssembly().Location)), "data", ini("database"))
        Dim odpoved As XElement
        If Directory.Exists(jednotka) Then
            odpoved = <rsp:responsePack version="2.0" id=<%= pack.@id %> state="ok" ico=<%= pack.@ico %> application="pohoda stand-in">
                          <%= From item In pack.Elements() Select Odpovez(item, jednotka) %>
                      </rsp:responsePack>
        Else
            odpoved = <rsp:responsePack version="2.0" id=<%= pack.@id %> state="error" note=<%= "Účetní jednotka " & ini("database") & " neexistuje." %>/>
        End If
        odpoved.Save(Path.Combine(Cesta(ini("response_dir")), Path.GetFileName(vstup)))
    End Sub

    Private Function Cesta(p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' The text of the first element below e with that local name (a filter or a field), or Nothing.
    ''' </summary>
    Private Function Hodnota(e As XElement, nazev As String) As String
        Return e.Descendants().Where(Function(x) x.Name.LocalName = nazev).Select(Function(x) x.Value).FirstOrDefault()
    End Function

    Private Function Radky(jednotka As String, seznam As String) As List(Of String())
        Dim soubor As String = Path.Combine(jednotka, seznam & ".txt")
        If Not File.Exists(soubor) Then Return New List(Of String())
        Return File.ReadAllLines(soubor).Where(Function(r) r <> "").Select(Function(r) r.Split(";"c)).ToList()
    End Function

    ''' <summary>
    ''' One responsePackItem for one dataPackItem: the list asked for, filtered as the request's
    ''' ftr:filter says, or the order added; state error with a note for what it can't do.
    ''' </summary>
    Private Function Odpovez(item As XElement, jednotka As String) As XElement
        Dim pozadavek As XElement = item.Elements().First()
        Dim sklad As String = Hodnota(pozadavek, "storage")
        Dim obsah As XElement
        Select Case pozadavek.Name.LocalName
            Case "listCentreRequest"
                obsah = <lst:listCentre version="2.0">
                            <%= From r In Radky(jednotka, "strediska") Select <lst:itemCentre id=<%= r(0) %> code=<%= r(1) %> name=<%= r(2) %>/> %>
                        </lst:listCentre>
            Case "listContractRequest"
                obsah = <lCon:listContract version="2.0">
                            <%= From r In Radky(jednotka, "zakazky") Select
                                <lCon:contract version="2.0"><con:contractDesc>
                                    <con:id><%= r(0) %></con:id>
                                    <con:number><typ:numberRequested><%= r(1) %></typ:numberRequested></con:number>
                                    <con:text><%= r(2) %></con:text>
                                </con:contractDesc></lCon:contract> %>
                        </lCon:listContract>
            Case "listAddressBookRequest"
                obsah = <lAdb:listAddressBook version="2.0">
                            <%= From r In Radky(jednotka, "adresy") Select
                                <lAdb:addressbook version="2.0"><adb:addressbookHeader>
                                    <adb:id><%= r(0) %></adb:id>
                                    <adb:identity><typ:address><typ:company><%= r(1) %></typ:company><typ:ico><%= r(2) %></typ:ico></typ:address></adb:identity>
                                </adb:addressbookHeader></lAdb:addressbook> %>
                        </lAdb:listAddressBook>
            Case "listStoreRequest"
                obsah = <lst:listStore version="2.0">
                            <%= From r In Radky(jednotka, "sklady") Select
                                <lst:store version="2.0"><sto:id><%= r(0) %></sto:id><sto:name><%= r(1) %></sto:name><sto:text><%= r(2) %></sto:text></lst:store> %>
                        </lst:listStore>
            Case "listStockRequest"
                obsah = <lStk:listStock version="2.0">
                            <%= From r In Radky(jednotka, "zasoby") Where sklad Is Nothing OrElse r(1) = sklad Select
                                <lStk:stock version="2.0"><stk:stockHeader>
                                    <stk:id><%= r(0) %></stk:id>
                                    <stk:storage><typ:ids><%= r(1) %></typ:ids></stk:storage>
                                    <stk:code><%= r(2) %></stk:code>
                                    <stk:name><%= r(3) %></stk:name>
                                    <stk:count><%= r(4) %></stk:count>
                                    <stk:supplier><typ:id><%= r(5) %></typ:id></stk:supplier>
                                </stk:stockHeader></lStk:stock> %>
                        </lStk:listStock>
            Case "listMovementRequest"
                Dim od As String = If(Hodnota(pozadavek, "dateFrom"), ""), doDne As String = If(Hodnota(pozadavek, "dateTill"), "9999"), agenda As String = Hodnota(pozadavek, "agenda")
                obsah = <lst:listMovement version="2.0">
                            <%= From r In Radky(jednotka, "pohyby")
                                Where r(0) >= od AndAlso r(0) <= doDne AndAlso (agenda Is Nothing OrElse r(1) = agenda) AndAlso (sklad Is Nothing OrElse r(2) = sklad) Select
                                <lst:movement version="2.0"><mov:movementHeader>
                                    <mov:agenda><%= r(1) %></mov:agenda>
                                    <mov:movementType><%= r(5) %></mov:movementType>
                                    <mov:date><%= r(0) %></mov:date>
                                    <mov:storage><typ:ids><%= r(2) %></typ:ids></mov:storage>
                                    <mov:stockItem><typ:stockItem><typ:ids><%= r(3) %></typ:ids></typ:stockItem></mov:stockItem>
                                    <mov:quantity><%= r(4) %></mov:quantity>
                                </mov:movementHeader></lst:movement> %>
                        </lst:listMovement>
            Case "order"
                Dim chyba As String = PridejObjednavku(pozadavek, jednotka)
                If chyba <> "" Then Return <rsp:responsePackItem version="2.0" id=<%= item.@id %> state="error" note=<%= chyba %>/>
                obsah = Nothing
            Case Else
                Return <rsp:responsePackItem version="2.0" id=<%= item.@id %> state="error" note=<%= "Neznámý požadavek " & pozadavek.Name.LocalName %>/>
        End Select
        Return <rsp:responsePackItem version="2.0" id=<%= item.@id %> state="ok"><%= obsah %></rsp:responsePackItem>
    End Function

    ''' <summary>
    ''' Adds an issued order to objednavky.txt, one line an item: number;partner;store;code;quantity;note.
    ''' A partner missing from the address book or a stock code missing from the store refuses it whole.
    ''' </summary>
    Private Function PridejObjednavku(order As XElement, jednotka As String) As String
        Dim partner As String = Hodnota(order.Descendants().First(Function(x) x.Name.LocalName = "partnerIdentity"), "id")
        If Not Radky(jednotka, "adresy").Any(Function(r) r(0) = partner) Then Return "Partner " & partner & " není v adresáři."
        Dim objednavky As List(Of String()) = Radky(jednotka, "objednavky")
        Dim cislo As Integer = objednavky.Select(Function(r) r(0)).Distinct().Count() + 1
        Dim nove As New List(Of String)
        For Each polozka In order.Descendants().Where(Function(x) x.Name.LocalName = "orderItem")
            Dim sklad As String = Hodnota(polozka.Descendants().First(Function(x) x.Name.LocalName = "store"), "ids")
            Dim kod As String = Hodnota(polozka.Descendants().Last(Function(x) x.Name.LocalName = "stockItem"), "ids")
            If Not Radky(jednotka, "zasoby").Any(Function(r) r(1) = sklad AndAlso r(2) = kod) Then Return "Zásoba " & kod & " není na skladu " & sklad & "."
            nove.Add(String.Join(";", cislo, partner, sklad, kod, Hodnota(polozka, "quantity"), Hodnota(order, "intNote")))
        Next
        File.AppendAllLines(Path.Combine(jednotka, "objednavky.txt"), nove)
        Return ""
    End Function
End Module
