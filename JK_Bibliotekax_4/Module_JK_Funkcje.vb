Public Module Module_JK_Funkcje

    ''' <summary>The text, ending with the given character (added when it does not). "\", the
    ''' separator of a path, stands for this system's own.</summary>
    Public Function JK_LastChar(_Tekst As String, _Znak As String) As String
        If _Znak = "\" Then _Znak = IO.Path.DirectorySeparatorChar
        If _Tekst.EndsWith(_Znak) Then Return _Tekst
        Return _Tekst & _Znak
    End Function

    ''' <summary>
    ''' Obscures a text kept where a reader should not read it at a glance: its UTF-8 bytes are
    ''' mixed with the key (or the library's own when it is empty) and written as Base64. Only this
    ''' direction is part of the library.
    ''' </summary>
    Public Function JK_Kr(_Tekst As String, _Koduj As Boolean, _Klucz As String) As String
        Dim klucz() As Byte = Text.Encoding.UTF8.GetBytes(If(_Klucz = "", "JK_Bibliotekax_4", _Klucz))
        Dim bajty() As Byte = Text.Encoding.UTF8.GetBytes(_Tekst)
        For i As Integer = 0 To bajty.Length - 1
            bajty(i) = bajty(i) Xor klucz(i Mod klucz.Length)
        Next
        Return Convert.ToBase64String(bajty)
    End Function

    ''' <summary>The date as a Clarion day number (days since 28 Dec 1800), as Optima keeps dates.</summary>
    Public Function JK_Data_to_Data_Clarion(_Data As String) As String
        Return CDate(_Data).Date.Subtract(New Date(1800, 12, 28)).Days.ToString
    End Function

    ''' <summary>Lets the windows catch up after a long loop.</summary>
    Public Sub oo()
        Application.DoEvents()
    End Sub

End Module
