' Exports cost centres and contracts as XML request files in a background worker, then reads the
' matching result files and hands both lists, with any error text, to subscribers. NactiStrZak
' packs its arguments and starts BGW2. BGW2_DoWork writes and sends the "strediska" request, then
' the "zakazky" request, through kontrXml. It collects their errors in the shared chyba field.
' BGW2_RunWorkerCompleted then calls NactiStrediska and NactiZak and raises DejData. DejData fires
' only if a run was started.
Imports System.IO
Imports System.Data.OleDb
Imports ExcelDataReader
Imports System.Xml

Public Class NactiStrZak
    Private WithEvents BGW2 As New System.ComponentModel.BackgroundWorker
    Private Progress As New Progress
    ''' <summary>
    ''' Error text shared by the worker and the completion handler. The first export step always
    ''' assigns it, so text from an earlier run does not carry over.
    ''' </summary>
    Private chyba As String = ""
    Private kontrXml As New KontrolaXml
    ''' <summary>
    ''' Both data arguments are String(2, n) arrays boxed as Object, one column per record. ok
    ''' carries the combined error text, empty when both steps succeeded.
    ''' </summary>
    Public Event DejData(strediska As Object, zakazky As Object, ok As String)

    Public Sub NactiStrZak(pathPohoda As String, icZak As String, database As String,
                           nameUziv As String, passUziv As String)
        ' With an empty path no worker starts, so DejData is never raised for this call. Calling
        ' again while BGW2 is still busy makes RunWorkerAsync throw InvalidOperationException.
        If pathPohoda = "" Then
        Else
            'Param pro dowork do ...
            Dim param(4) As String
            ' These indexes must match the e.Argument indexes read in BGW2_DoWork.
            param(0) = pathPohoda
            param(1) = icZak
            param(2) = database
            param(3) = nameUziv
            param(4) = passUziv
            BGW2.RunWorkerAsync(param)
        End If
    End Sub

    Private Sub BGW2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW2.DoWork
        'Toto se děje v nevl. vlákně
        Dim pathPohoda As String = e.Argument(0)
        Dim ic As String = e.Argument(1)
        Dim database As String = e.Argument(2)
        Dim nameUziv As String = e.Argument(3)
        Dim passUziv As String = e.Argument(4)
        Dim nazevImportu As String = "strediska"

        'Export Středisek==================================================================================================================================
        Dim settingsStr As New XmlWriterSettings()
        settingsStr.Indent = True
        Try
            ' The request file goes into an "xml" subfolder of the current directory. If that
            ' folder is missing, Create throws and the Catch below records the error.
            Using wrStr As XmlWriter = XmlWriter.Create(Directory.GetCurrentDirectory() & "/xml/" & nazevImportu & ".xml", settingsStr)
                wrStr.WriteStartDocument()
                wrStr.WriteStartElement("dat", "dataPack", "http://www.stormware.cz/schema/version_2/data.xsd")
                ' Declares the lst prefix on the root element. The child elements are written with
                ' Nothing as namespace, so they rely on this prefix being in scope.
                wrStr.WriteAttributeString("xmlns", "lst", Nothing, "http://www.stormware.cz/schema/version_2/list.xsd")
                wrStr.WriteAttributeString("note", "Export Středisek")
                wrStr.WriteAttributeString("version", "2.0")
                wrStr.WriteAttributeString("application", "ImportPolozkovychDokladu")
                wrStr.WriteAttributeString("ico", ic)
                wrStr.WriteAttributeString("id", "str001")

                wrStr.WriteStartElement("dat", "dataPackItem", Nothing)
                wrStr.WriteAttributeString("id", "str01")
                wrStr.WriteAttributeString("version", "2.0")
                wrStr.WriteStartElement("lst", "listCentreRequest", Nothing)
                wrStr.WriteAttributeString("version", "1.1")
                wrStr.WriteEndElement() 'konec requestCentre()
                wrStr.WriteEndElement() 'konec item()
                ' WriteEndDocument closes the still-open dataPack root element.
                wrStr.WriteEndDocument()
                wrStr.Flush()
            End Using
            ' DejIni must run before VolejPohodu for the same import name. The string VolejPohodu
            ' returns is taken as the error text, and empty means success.
            kontrXml.DejIni(nazevImportu, database)
            chyba = kontrXml.VolejPohodu(nazevImportu, pathPohoda, nameUziv, passUziv, True)
        Catch ex As Exception
            ' Each export has its own Try, so a failure here still lets the contract request run.
            ' The contract step adds its error to this one and does not replace it.
            chyba = "Import neproběhl: " & nazevImportu & " " & ex.Message
        End Try

        Dim nazevImportu2 As String = "zakazky"
        Dim settingsZak As New XmlWriterSettings()
        settingsZak.Indent = True
        Try
            Using wrZak As XmlWriter = XmlWriter.Create(Directory.GetCurrentDirectory() & "/xml/" & nazevImportu2 & ".xml", settingsZak)
                wrZak.WriteStartDocument()
                wrZak.WriteStartElement("dat", "dataPack", "http://www.stormware.cz/schema/version_2/data.xsd")
                ' Declares the typ, ftr and lCon prefixes on the root. The lCon elements below
                ' resolve their namespace from it.
                wrZak.WriteAttributeString("xmlns", "typ", Nothing, "http://www.stormware.cz/schema/version_2/type.xsd")
                wrZak.WriteAttributeString("xmlns", "ftr", Nothing, "http://www.stormware.cz/schema/version_2/filter.xsd")
                wrZak.WriteAttributeString("xmlns", "lCon", Nothing, "http://www.stormware.cz/schema/version_2/list_contract.xsd")
                wrZak.WriteAttributeString("note", "Export Zakázek")
                wrZak.WriteAttributeString("version", "2.0")
                wrZak.WriteAttributeString("application", "ImportPolozkovychDokladu")
                wrZak.WriteAttributeString("ico", ic)
                wrZak.WriteAttributeString("id", "Zak001")

                wrZak.WriteStartElement("dat", "dataPackItem", Nothing)
                wrZak.WriteAttributeString("id", "zak01")
                wrZak.WriteAttributeString("version", "2.0")
                wrZak.WriteStartElement("lCon", "listContractRequest", Nothing)
                wrZak.WriteAttributeString("version", "2.0")
                wrZak.WriteAttributeString("contractVersion", "2.0")
                wrZak.WriteStartElement("lCon", "requestContract", Nothing)
                wrZak.WriteEndElement() 'konec requestContract()
                wrZak.WriteEndElement() 'konec listContractRequest()
                wrZak.WriteEndElement() 'konec dataPackItem()
                wrZak.WriteEndDocument()
                wrZak.Flush()
            End Using
            kontrXml.DejIni(nazevImportu2, database)
            ' The contract result goes into a local so it can be merged with the cost-centre
            ' result instead of overwriting it.
            Dim chybaZak As String = kontrXml.VolejPohodu(nazevImportu2, pathPohoda, nameUziv, passUziv, True)
            ' Merge example: strediska error "A" and contract error "" leave "A". "A" and "B" give
            ' "A", a line break, then "B".
            If chyba = "" Then
                chyba = chybaZak
            ElseIf chybaZak <> "" Then
                chyba = chyba & vbCrLf & chybaZak
            End If
        Catch ex As Exception
            ' A line break is added only when an earlier error exists, so a lone contract failure
            ' has no leading blank line.
            chyba = If(chyba = "", "", chyba & vbCrLf) & "Import neproběhl: " & nazevImportu2 & " " & ex.Message
        End Try


    End Sub
    Function NactiStrediska() As Object
        ' Starts as 3 rows by 1 column. ReDim Preserve can grow only the last dimension, so
        ' records are columns. With no file or no itemCentre elements, one column of Nothing
        ' values is returned.
        Dim polStr(2, 0) As String
        Dim indxStr As Integer = 0
        Dim inames As String = "strediska"

        ' Reads from the "data" folder, not the "xml" folder the requests were written to.
        If IO.File.Exists(Directory.GetCurrentDirectory() & "/data/" & inames & ".xml") Then
            Using reader As XmlReader = XmlReader.Create(Directory.GetCurrentDirectory() & "/data/" & inames & ".xml")
                While reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        If reader.Name = "lst:itemCentre" Then
                            ' For two itemCentre elements indxStr becomes 0 then 1, so the array
                            ' ends as (2, 1). Row 0 holds id, row 1 code and row 2 name.
                            ReDim Preserve polStr(2, indxStr)
                            polStr(0, indxStr) = reader.GetAttribute("id")
                            polStr(1, indxStr) = reader.GetAttribute("code")
                            polStr(2, indxStr) = reader.GetAttribute("name")
                            indxStr = indxStr + 1
                        End If
                    End If
                End While
            End Using
        End If

        Return polStr
    End Function
    Function NactiZak() As Object
        ' Same layout as NactiStrediska. Row 0 is the id, row 1 the requested number and row 2 the
        ' text. Each record is written when its contractDesc ends.
        Dim polZak(2, 0) As String
        Dim indxZak As Integer = 0
        Dim inames As String = "zakazky"

        If IO.File.Exists(Directory.GetCurrentDirectory() & "/data/" & inames & ".xml") Then
            Using reader As XmlReader = XmlReader.Create(Directory.GetCurrentDirectory() & "/data/" & inames & ".xml")
                ' Flags mark which element's text comes next. The matching text node copies the
                ' value and clears its flag.
                Dim contrdsc As Boolean = False
                Dim number As Boolean = False
                Dim numberReq As Boolean = False
                Dim idsc As Boolean = False
                Dim textsc As Boolean = False
                Dim idsctxt As String = ""
                Dim numbertxt As String = ""
                Dim textsctxt As String = ""
                While reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        If reader.Name = "con:number" Then number = True
                        If reader.Name = "con:contractDesc" Then contrdsc = True
                        ' Only a con:id inside a contractDesc counts. contrdsc is cleared once
                        ' that id's text is read, so later con:id elements in the same contract
                        ' are ignored.
                        If reader.Name = "con:id" And contrdsc = True Then idsc = True
                        If reader.Name = "typ:numberRequested" Then numberReq = True
                        If reader.Name = "con:text" Then textsc = True
                    ElseIf reader.NodeType = XmlNodeType.Text And contrdsc = True And idsc = True Then
                        idsctxt = reader.Value
                        contrdsc = False
                        idsc = False
                    ElseIf reader.NodeType = XmlNodeType.Text And numberReq = True Then
                        numbertxt = reader.Value
                        number = False
                        numberReq = False
                    ElseIf reader.NodeType = XmlNodeType.Text And textsc = True Then
                        textsctxt = reader.Value
                        textsc = False
                    ElseIf reader.NodeType = XmlNodeType.EndElement Then
                        If reader.Name = "con:contractDesc" Then
                            ' Ending a contractDesc appends the collected values as a new column.
                            ' It then resets every value and flag, so a missing field in the next
                            ' contract stays empty and does not repeat the previous one.
                            ReDim Preserve polZak(2, indxZak)
                            polZak(0, indxZak) = idsctxt
                            polZak(1, indxZak) = numbertxt
                            polZak(2, indxZak) = textsctxt
                            indxZak = indxZak + 1
                            idsctxt = ""
                            numbertxt = ""
                            textsctxt = ""
                            contrdsc = False
                            number = False
                            numberReq = False
                            idsc = False
                            textsc = False
                        End If
                    End If
                End While
            End Using
        End If
        Return polZak
    End Function
    ''' <summary>
    ''' The handler runs after DoWork returns, on the thread that started the worker when it has a
    ''' synchronization context. It reads the result files and passes both arrays and chyba to
    ''' subscribers.
    ''' </summary>
    Private Sub BGW2_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW2.RunWorkerCompleted
        Dim strediska As Object = NactiStrediska()
        Dim zakazky As Object = NactiZak()
        RaiseEvent DejData(strediska, zakazky, chyba)
    End Sub
End Class
