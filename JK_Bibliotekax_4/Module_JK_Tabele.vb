''' <summary>Queries and commands on the database of the company logged into (JK_CDN_Logowanie_OPT).</summary>
Public Module Module_JK_Tabele

    Friend Function Zapytanie(_Polaczenie As String, _Sql As String, _Limit_Czasu As Integer, ParamArray _Parametry() As Object) As DataTable
        Using polaczenie As New SqlClient.SqlConnection(_Polaczenie)
            polaczenie.Open()
            Using polecenie As New SqlClient.SqlCommand(_Sql, polaczenie), adapter As New SqlClient.SqlDataAdapter(polecenie)
                polecenie.CommandTimeout = _Limit_Czasu
                For i As Integer = 0 To _Parametry.Length - 1
                    polecenie.Parameters.AddWithValue("@p" & i, _Parametry(i))
                Next
                Dim tabela As New DataTable
                adapter.Fill(tabela)
                Return tabela
            End Using
        End Using
    End Function

    ''' <summary>
    ''' SELECT _Pola FROM _Tabele [WHERE _Warunek] [ORDER BY _Sortowanie]. An error is shown and
    ''' gives an empty table when _Pokaz_Blad, else it goes to the caller. _Limit_Czasu: seconds, 0 = none.
    ''' </summary>
    Public Function Tabela_Select(_Pola As String, _Tabele As String, _Warunek As String, _Sortowanie As String, _Pokaz_Blad As Boolean, _Limit_Czasu As Integer) As DataTable
        Dim sql As String = "SELECT " & _Pola & " FROM " & _Tabele
        If _Warunek.Trim <> "" Then sql &= " WHERE " & _Warunek
        If _Sortowanie.Trim <> "" Then sql &= " ORDER BY " & _Sortowanie
        Try
            Return Zapytanie(_Polaczenie_Firmy, sql, _Limit_Czasu)
        Catch ex As Exception When _Pokaz_Blad
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd odczytu z bazy!", ex, _Tlo.Czerwone, _Ikona.Blad)
            Return New DataTable
        End Try
    End Function

    ''' <summary>Runs the command; returns the number of rows it changed (-1 after a shown error).</summary>
    Public Function Tabela_WykonajPolecenie(_Sql As String, _Pokaz_Blad As Boolean, _Limit_Czasu As Integer) As Integer
        Try
            Using polaczenie As New SqlClient.SqlConnection(_Polaczenie_Firmy)
                polaczenie.Open()
                Using polecenie As New SqlClient.SqlCommand(_Sql, polaczenie)
                    polecenie.CommandTimeout = _Limit_Czasu
                    Return polecenie.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception When _Pokaz_Blad
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd zapisu do bazy!", ex, _Tlo.Czerwone, _Ikona.Blad)
            Return -1
        End Try
    End Function

End Module
