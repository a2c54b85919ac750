Imports System.IO

''' <summary>
''' Keeps the two settings arrays of Nastaveni (licence part and general part) as plain text files
''' in the working directory, one value a line.
''' </summary>
Public Class ZpracNast
    Private Const SouborIni As String = "nastaveni_ini.txt"
    Private Const SouborNast As String = "nastaveni.txt"

    Public Sub SaveIni(pole As String())
        File.WriteAllLines(SouborIni, pole)
    End Sub

    Public Sub SaveNast(pole As String())
        File.WriteAllLines(SouborNast, pole)
    End Sub

    ''' <summary>
    ''' Before anything is saved the array holds the defaults, with SkrytSQL (index 6) set to hideSql.
    ''' </summary>
    Public Function LoadIni(hideSql As Boolean) As String()
        If File.Exists(SouborIni) Then Return File.ReadAllLines(SouborIni)
        Return {"", "", "", False, "", False, hideSql, False}
    End Function

    Public Function LoadNast() As String()
        If File.Exists(SouborNast) Then Return File.ReadAllLines(SouborNast)
        Return {}
    End Function
End Class
