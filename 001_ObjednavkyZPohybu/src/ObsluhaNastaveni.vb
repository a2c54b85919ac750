Imports System.IO
Imports ZALNOVIA

''' <summary>
''' Loads the settings of Nastaveni into the main window, and keeps its other choices (the chosen
''' warehouse and the ticked document types) in a file beside the settings.
''' </summary>
Public Class ObsluhaNastaveni
    Private Const SouborOstatni As String = "nastaveni_ostatni.txt"

    Public Sub NactiNast()
        Dim zpr As New ZpracNast
        ' ini and nast are also kept whole on Hlavni; the fields below are taken from them by
        ' position.
        Dim ini As String() = zpr.LoadIni(True)
        Dim nast As String() = zpr.LoadNast()
        With Hlavni
            .PoleIni = ini
            .PoleNast = nast
            .IcZak = Prvek(ini, 0)
            .PassAdmin = Prvek(ini, 1)
            .PassUziv = Prvek(ini, 2)
            ' A flag is True only for the exact text "True"; any other text, or a missing entry,
            ' gives False.
            .EditSabl = Prvek(ini, 3) = "True"
            .DatPlatnosti = Prvek(ini, 4)
            .PlatNeomezovat = Prvek(ini, 5) = "True"
            .SkrytSQL = Prvek(ini, 6) = "True"
            .PathPohoda = Prvek(nast, 0)
            .ServerName = Prvek(nast, 1)
            .Database = Prvek(nast, 2)
            .NameAdmin = Prvek(nast, 3)
            .NameUziv = Prvek(nast, 4)
            .NotMicrosoftPass = Prvek(nast, 5) = "True"
            .BezZalohy = Prvek(nast, 6) = "True"
        End With
    End Sub

    ''' <summary>
    ''' A missing position gives "" instead of an index error, so a shorter file still loads.
    ''' </summary>
    Private Function Prvek(pole As String(), i As Integer) As String
        If pole.Length > i Then Return pole(i)
        Return ""
    End Function

    Public Sub SaveNastOstatni()
        Dim dokl As New List(Of String)
        For Each i As Integer In Hlavni.ChLBDokl.CheckedIndices
            ' Indexes rather than texts are saved, so they only match while ChLBDokl keeps its
            ' item order; ticked items 0 and 2 save as "0;2".
            dokl.Add(i)
        Next
        File.WriteAllLines(SouborOstatni, {Hlavni.CBSklad.Text, String.Join(";", dokl)})
    End Sub

    Public Sub LoadNastOstatni()
        If Not File.Exists(SouborOstatni) Then Exit Sub
        Dim pole As String() = File.ReadAllLines(SouborOstatni)
        Hlavni.CBSklad.Text = Prvek(pole, 0)
        ' RemoveEmptyEntries makes an empty or missing second line tick nothing.
        For Each i As String In Prvek(pole, 1).Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Hlavni.ChLBDokl.SetItemChecked(i, True)
        Next
    End Sub
End Class
