''' <summary>
''' The program's own parameters: each is registered once with its default and group, edited by the
''' user in the parameters window (Form_Parametry) and kept in the registry.
''' </summary>
Public Class MyApp_Par_Dodatkowe_Class

    Public ReadOnly Lista As New List(Of Par_Dodatkowy)

    ''' <summary>Registers a parameter; registering the same name again replaces it.</summary>
    Public Sub AddNew(_Nazwa As String, _Domyslna As String, _Grupa As String, Optional _Typ As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow = Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Text, Optional _Wartosci() As String = Nothing)
        Lista.RemoveAll(Function(p) p.Nazwa = _Nazwa)
        Lista.Add(New Par_Dodatkowy With {.Nazwa = _Nazwa, .Domyslna = _Domyslna, .Grupa = _Grupa, .Typ = _Typ, .Wartosci = _Wartosci})
    End Sub

    Public Class Par_Dodatkowy

        Public Enum MyApp_Par_Dodatkowe_Enum_Typ_Elementow
            ''' <summary>Any text, in a text box.</summary>
            Text
            ''' <summary>One of the registered values, in a list.</summary>
            Text_ListBox
        End Enum

        Public Nazwa, Domyslna, Grupa As String
        Public Typ As MyApp_Par_Dodatkowe_Enum_Typ_Elementow
        Public Wartosci() As String

    End Class

End Class
