Imports System.IO
Imports System.Xml
Imports ZALNOVIA

''' <summary>
''' Loads the address book and the stores from Pohoda on a BackgroundWorker and raises DejData with
''' the two lists read back from the data folder.
''' </summary>
Public Class NactiAdrSkl
    Private WithEvents BGW3 As New System.ComponentModel.BackgroundWorker
    Private chyba As String = ""
    Private kontrXml As New KontrolaXml
    Public Event DejData(adresy As Object, sklady As Object, p2dCle As Object, chyba As String)

    Public Sub NactiAdrSkl(pathPohoda As String, icZak As String, database As String,
                           nameUziv As String, passUziv As String)
        Dim param() As String = {pathPohoda, icZak, database, nameUziv, passUziv}
        BGW3.RunWorkerAsync(param)
    End Sub

    Private Sub BGW3_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW3.DoWork
        Dim pathPohoda As String = e.Argument(0)
        Dim ic As String = e.Argument(1)
        Dim database As String = e.Argument(2)
        Dim nameUziv As String = e.Argument(3)
        Dim passUziv As String = e.Argument(4)
        chyba = ""
        'Export adres a skladů, každý svým požadavkem=====================================================
        For Each seznam As String() In {New String() {"adresy", "lAdb", "AddressBook", "addressBookVersion", "requestAddressBook"},
                                        New String() {"sklady", "lst", "Store", "storeVersion", "requestStore"}}
            Dim nazevImportu As String = seznam(0)
            Try
                Using wr As XmlWriter = NovyDataPack(nazevImportu, ic)
                    ZacniSeznam(wr, seznam(1), seznam(2), seznam(3), seznam(4))
                    wr.WriteEndDocument()
                End Using
                kontrXml.DejIni(nazevImportu, database)
                chyba = kontrXml.VolejPohodu(nazevImportu, pathPohoda, nameUziv, passUziv, True)
            Catch ex As Exception
                chyba = "Import neproběhl: " & nazevImportu & " " & ex.Message
            End Try
            If chyba <> "" Then Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Addresses from data\adresy.xml as (id, company, ICO) in column i, like NactiStrediska.
    ''' </summary>
    Function NactiAdr() As Object
        Return NactiSeznam("adresy", "lAdb:addressbook", {"adb:id", "typ:company", "typ:ico"})
    End Function

    ''' <summary>
    ''' Stores from data\sklady.xml as (id, name, text) in column i; row 1 is the store name.
    ''' </summary>
    Function NactiSklady() As Object
        Return NactiSeznam("sklady", "lst:store", {"sto:id", "sto:name", "sto:text"})
    End Function

    ''' <summary>
    ''' Each closing polozka element adds a column with the texts of the three named elements read
    ''' inside it. With no items the result is one column of Nothing.
    ''' </summary>
    Private Function NactiSeznam(inames As String, polozka As String, prvky As String()) As Object
        Dim pol(2, 0) As String
        Dim indx As Integer = 0
        Dim radek(2) As String
        Dim prvek As Integer = -1
        If IO.File.Exists(Directory.GetCurrentDirectory() & "/data/" & inames & ".xml") Then
            Using reader As XmlReader = XmlReader.Create(Directory.GetCurrentDirectory() & "/data/" & inames & ".xml")
                While reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        prvek = Array.IndexOf(prvky, reader.Name)
                    ElseIf reader.NodeType = XmlNodeType.Text And prvek >= 0 Then
                        radek(prvek) = reader.Value
                        prvek = -1
                    ElseIf reader.NodeType = XmlNodeType.EndElement And reader.Name = polozka Then
                        ReDim Preserve pol(2, indx)
                        For r As Integer = 0 To 2
                            pol(r, indx) = radek(r)
                        Next
                        indx = indx + 1
                        radek = New String(2) {}
                    End If
                End While
            End Using
        End If
        Return pol
    End Function

    Private Sub BGW3_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW3.RunWorkerCompleted
        RaiseEvent DejData(NactiAdr(), NactiSklady(), Nothing, chyba)
    End Sub
End Class
