Imports Microsoft.Win32

''' <summary>
''' The program's settings, kept under the current user's registry key of the program (Mono keeps
''' it in files). Parameters registered in MyApp_Par_Dodatkowe give their default while unset.
''' </summary>
Public Module JK_Rejestry

    Public MyApp_Par_Dodatkowe As New MyApp_Par_Dodatkowe_Class

    ''' <summary>The program's key; _Wspolny: the one shared by all users of the machine.</summary>
    Private Function Klucz(_Wspolny As Boolean) As RegistryKey
        Dim program As String = If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetExecutingAssembly()).GetName().Name
        Return If(_Wspolny, Registry.LocalMachine, Registry.CurrentUser).CreateSubKey("Software\JK\" & program)
    End Function

    Public Sub Rejestr_Zapisz(_Nazwa As String, _Wartosc As String, _Wspolny As Boolean)
        Using k As RegistryKey = Klucz(_Wspolny)
            k.SetValue(_Nazwa, _Wartosc)
        End Using
    End Sub

    Public Function Rejestr_Odczytaj(_Nazwa As String, _Wspolny As Boolean) As String
        Using k As RegistryKey = Klucz(_Wspolny)
            Dim wartosc As Object = k.GetValue(_Nazwa)
            If wartosc IsNot Nothing Then Return wartosc.ToString
        End Using
        Dim parametr = MyApp_Par_Dodatkowe.Lista.Find(Function(p) p.Nazwa = _Nazwa)
        Return If(parametr Is Nothing, "", parametr.Domyslna)
    End Function

End Module
