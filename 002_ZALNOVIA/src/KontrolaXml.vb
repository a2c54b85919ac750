' Drives an XML import through an external program and reads its reply. DejIni must run first: it
' writes the .ini that VolejPohodu passes on the command line, pointing at the input XML under
' xml/ and the reply folder xml/response. VolejPohodu waits for the program and deletes the .ini.
' It then gives the reply file its final name, moving it to data/ when doData is set, and hands it
' to kontrolaXmlout, which pulls out any error note. All paths hang off the current working
' directory, so it must not change between the two calls.
Imports System.Data.OleDb
Public Class KontrolaXml

    ''' <summary>
    ''' Returns the note of the last responsePack or responsePackItem element whose state is error,
    ''' because each later match overwrites errMess. An empty string means no error element was
    ''' found, and a missing file gives a fixed not-found message.
    ''' </summary>
    Public Function kontrolaXmlout(soubor As String) As String
        Dim errMess As String = ""

        ' A leftover .tmp copy wins over the .xml; the existing file is deleted first because
        ' Rename fails when the target already exists.
        If IO.File.Exists(soubor + ".tmp") Then 'proverim zda existuje .tmp soubor vratim ma do puvodniho xml jmena
            If IO.File.Exists(soubor) = True Then IO.File.Delete(soubor)
            Rename(soubor + ".tmp", soubor)
        End If
        If IO.File.Exists(soubor) Then
            ' Element names are matched with their rsp prefix exactly, so the same elements under
            ' another prefix are not seen.
            Using XmlIn = Xml.XmlReader.Create(soubor)
                While XmlIn.Read
                    If XmlIn.NodeType = Xml.XmlNodeType.Element And XmlIn.Name = "rsp:responsePack" Then
                        If XmlIn.GetAttribute("state") = "error" Then errMess = XmlIn.GetAttribute("note")
                    End If
                    If XmlIn.NodeType = Xml.XmlNodeType.Element And XmlIn.Name = "rsp:responsePackItem" Then
                        If XmlIn.GetAttribute("state") = "error" Then errMess = XmlIn.GetAttribute("note")
                    End If
                End While
            End Using
        Else
            errMess = "Xml soubor nenalezen."
        End If
        Return errMess
    End Function


    ''' <summary>
    ''' Returns Nothing when the reply holds no error, otherwise a message that starts with the
    ''' import name; exceptions from starting the process or moving files become the same kind of
    ''' message.
    ''' </summary>
    Public Function VolejPohodu(xlName As String, pathPohoda As String, nameUziv As String, passUziv As String, doData As Boolean) As String
        Dim Err As String
        Dim cmdString As String
        Try

            ' Gives /XML "user" "password" "<cwd>/xml/<xlName>.ini", with each value wrapped in
            ' Chr(34) quotes so values containing spaces stay single arguments.
            cmdString = "/XML " + Chr(34) + nameUziv + Chr(34) + " " + Chr(34) + passUziv + Chr(34) + " " + Chr(34) + System.IO.Directory.GetCurrentDirectory() + "/xml/" + xlName + ".ini" + Chr(34)

            Dim myProcess = System.Diagnostics.Process.Start(pathPohoda + "\pohoda.exe", cmdString)
            ' Blocks the calling thread until the program exits, so the reply files are complete
            ' before they are touched.
            myProcess.WaitForExit()
            myProcess.Close()
            ' The .ini is removed after every run, so DejIni has to be called again before the
            ' next run with the same name.
            If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory + "/xml/" + xlName + ".ini") Then
                System.IO.File.Delete(System.IO.Directory.GetCurrentDirectory + "/xml/" + xlName + ".ini")
            End If
            If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml.tmp") Then
                If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml") Then
                    System.IO.File.Delete(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml")
                End If
                Rename(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml.tmp", System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml")
            End If

            ' The reply is kept as data/<xlName>.xml, replacing an older one; File.Move also fails
            ' on an existing target, hence the delete.
            If doData Then 'pokud nahr souboru carky, je tak prejmenuji a ulozim
                If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml") Then
                    If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory + "/data/" + xlName + ".xml") Then
                        System.IO.File.Delete(System.IO.Directory.GetCurrentDirectory + "/data/" + xlName + ".xml")
                    End If
                    System.IO.File.Move(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml", System.IO.Directory.GetCurrentDirectory + "/data/" + xlName + ".xml")
                End If
            End If

            ' If no reply was produced, kontrolaXmlout returns its not-found message, so a missing
            ' reply counts as an error.
            Dim ch As String = ""
            If doData Then
                ch = kontrolaXmlout(System.IO.Directory.GetCurrentDirectory + "/data/" + xlName + ".xml")
            Else
                ch = kontrolaXmlout(System.IO.Directory.GetCurrentDirectory + "/xml/response/" + xlName + ".xml")
            End If

            If ch <> "" Then Err = "Import neproběhl: " + xlName + vbCrLf + ch

        Catch ex As Exception
            Err = "Import neproběhl: " + xlName + " " + ex.Message
        End Try
        Return Err
    End Function

    ''' <summary>
    ''' Overwrites xml/&lt;iniName&gt;.ini; the input must already sit at xml/&lt;iniName&gt;.xml
    ''' under the same working directory, and database is written exactly as given.
    ''' </summary>
    Public Sub DejIni(iniName As String, database As String)
        If System.IO.File.Exists(System.IO.Directory.GetCurrentDirectory + "/xml/" + iniName + ".ini") Then
            System.IO.File.Delete(System.IO.Directory.GetCurrentDirectory + "/xml/" + iniName + ".ini")
        End If
        Using f As IO.StreamWriter = New IO.StreamWriter(System.IO.Directory.GetCurrentDirectory + "/xml/" + iniName + ".ini")
            f.WriteLine("[XML]")
            f.WriteLine("input_xml=" + System.IO.Directory.GetCurrentDirectory + "/xml/" + iniName + ".xml")
            f.WriteLine("response_dir=" + System.IO.Directory.GetCurrentDirectory + "/xml/response")
            f.WriteLine("database=" + database)
            f.WriteLine("check_duplicity=0")
            f.WriteLine("action_after_processing=1")
            f.WriteLine("format_output=1")
        End Using
    End Sub

End Class
