''' <summary>
''' The licence of the program. No licence can be had on this machine and none is made here, so
''' the program always runs as the demo version, whatever is assigned.
''' </summary>
Public Module Module_JK_Licencja

    Public ReadOnly _Licencja_Wersja As String = "Wersja DEMO"

    Public Property _Czy_Wersja_Demo As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' Without a licence the demo mode stays on.
        End Set
    End Property

End Module
