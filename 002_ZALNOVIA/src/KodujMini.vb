''' <summary>
''' Stand-in for the licence reader. The maker's licence format is not decoded here (no decoder,
''' no key): every licence file is refused with a reason, and no value is changed.
''' </summary>
Public Class KodujMini
    Public Function NactiLic(file As String, product As String, ByRef ic As String, ByRef validity As Date, ByRef unlimited As Boolean,
                             ByRef editSabl As Boolean, ByRef skrytSql As Boolean, ByRef zalKarty As Boolean) As String
        Return "Licenční soubor " & IO.Path.GetFileName(file) & " nelze v této verzi ověřit; licence se nemění."
    End Function
End Class
