Imports System.Xml
Imports ZALNOVIA

''' <summary>
''' Creates in Pohoda one issued order for each ticked supplier of the main window, from its grid
''' rows with a quantity to order, all in one dataPack.
''' </summary>
Public Class ExportObj
    ''' <summary>
    ''' Runs on the calling thread, so the window waits for Pohoda; one message box reports the
    ''' single result for all orders together.
    ''' </summary>
    Public Sub Exportuj()
        Dim nazevImportu As String = "objednavky"
        Dim kontrXml As New KontrolaXml
        Dim chyba As String
        With Hlavni
            Using wr As XmlWriter = NovyDataPack(nazevImportu, .IcZak)
                For Each dodavatel As String In .CHLBDod.CheckedItems
                    ' A row counts when its Dod equals the supplier's name and its Objednat is
                    ' above 0; for example, rows with 3, 0 and 2 give an order of two items.
                    Dim radky = .GVData.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells(.Dod).Value = dodavatel AndAlso CDbl(r.Cells(.Objednat).Value) > 0).ToList()
                    ' A supplier with nothing to order gets no order.
                    If radky.Count = 0 Then Continue For
                    wr.WriteStartElement("dat", "dataPackItem", Nothing)
                    ' The id uses the supplier's index in the whole list, not among the ticked
                    ' ones, so ids stay distinct within the pack.
                    wr.WriteAttributeString("id", "obj" & .CHLBDod.Items.IndexOf(dodavatel))
                    wr.WriteAttributeString("version", "2.0")
                    wr.WriteStartElement("ord", "order", Nothing)
                    wr.WriteAttributeString("version", "2.0")
                    wr.WriteStartElement("ord", "orderHeader", Nothing)
                    wr.WriteElementString("ord", "orderType", Nothing, "issuedOrder")
                    wr.WriteStartElement("ord", "partnerIdentity", Nothing)
                    ' The partner is the CisDod of the first row only, so all rows with one
                    ' supplier name go to that id.
                    wr.WriteElementString("typ", "id", Nothing, radky(0).Cells(.CisDod).Value)
                    wr.WriteEndElement() 'konec partnerIdentity()
                    wr.WriteElementString("ord", "intNote", Nothing, .TBIntNote.Text)
                    wr.WriteEndElement() 'konec orderHeader()
                    wr.WriteStartElement("ord", "orderDetail", Nothing)
                    For Each rw In radky
                        wr.WriteStartElement("ord", "orderItem", Nothing)
                        ' Str always writes a dot and puts a leading space before positive
                        ' numbers, which Trim removes; for example, 2.5 becomes "2.5".
                        wr.WriteElementString("ord", "quantity", Nothing, Str(CDbl(rw.Cells(.Objednat).Value)).Trim())
                        wr.WriteStartElement("ord", "stockItem", Nothing)
                        wr.WriteStartElement("typ", "store", Nothing)
                        ' Every item is taken from the warehouse currently shown in CBSklad.
                        wr.WriteElementString("typ", "ids", Nothing, .CBSklad.Text)
                        wr.WriteEndElement() 'konec store()
                        wr.WriteStartElement("typ", "stockItem", Nothing)
                        wr.WriteElementString("typ", "ids", Nothing, rw.Cells(.KodZas).Value)
                        wr.WriteEndElement() 'konec stockItem()
                        wr.WriteEndElement() 'konec ord:stockItem()
                        wr.WriteEndElement() 'konec orderItem()
                    Next
                    wr.WriteEndElement() 'konec orderDetail()
                    wr.WriteEndElement() 'konec order()
                    wr.WriteEndElement() 'konec dataPackItem()
                Next
                ' If no supplier qualifies, the pack holds no items and is still sent.
                wr.WriteEndDocument()
            End Using
            kontrXml.DejIni(nazevImportu, .Database)
            chyba = kontrXml.VolejPohodu(nazevImportu, .PathPohoda, .NameUziv, .PassUziv, False)
        End With
        If chyba = "" Then
            MessageBox.Show("Import objednávek proběhl.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(chyba, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
