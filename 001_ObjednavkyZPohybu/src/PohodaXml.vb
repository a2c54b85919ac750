Imports System.IO
Imports System.Xml

''' <summary>
''' Starts a request for Pohoda in xml\nazev.xml: the dataPack root with the prefixes of the
''' requests declared. The caller writes its dataPackItems and disposes the writer.
''' </summary>
Module PohodaXml
    Private ReadOnly Schemata As New Dictionary(Of String, String) From {
        {"typ", "type"}, {"ftr", "filter"}, {"lst", "list"}, {"lAdb", "list_addBook"}, {"lStk", "list_stock"}, {"ord", "order"}}

    Function NovyDataPack(nazev As String, ic As String) As XmlWriter
        Dim settings As New XmlWriterSettings()
        settings.Indent = True
        Dim wr As XmlWriter = XmlWriter.Create(Directory.GetCurrentDirectory() & "/xml/" & nazev & ".xml", settings)
        wr.WriteStartDocument()
        wr.WriteStartElement("dat", "dataPack", "http://www.stormware.cz/schema/version_2/data.xsd")
        For Each sch In Schemata
            wr.WriteAttributeString("xmlns", sch.Key, Nothing, "http://www.stormware.cz/schema/version_2/" & sch.Value & ".xsd")
        Next
        wr.WriteAttributeString("note", "ObjednavkyZPohybu " & nazev)
        wr.WriteAttributeString("version", "2.0")
        wr.WriteAttributeString("application", "ObjednavkyZPohybu")
        wr.WriteAttributeString("ico", ic)
        wr.WriteAttributeString("id", nazev)
        Return wr
    End Function

    ''' <summary>
    ''' Opens a dataPackItem holding a list request (lst:listStoreRequest and the like) and its
    ''' inner request element; the caller may add a filter before the writer closes them.
    ''' </summary>
    Sub ZacniSeznam(wr As XmlWriter, prefix As String, seznam As String, verze As String, pozadavek As String)
        wr.WriteStartElement("dat", "dataPackItem", Nothing)
        wr.WriteAttributeString("id", seznam)
        wr.WriteAttributeString("version", "2.0")
        wr.WriteStartElement(prefix, "list" & seznam & "Request", Nothing)
        wr.WriteAttributeString("version", "2.0")
        wr.WriteAttributeString(verze, "2.0")
        wr.WriteStartElement(prefix, pozadavek, Nothing)
    End Sub
End Module
