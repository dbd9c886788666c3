''' <summary>
''' Working with Optima: the connection to its configuration database, the list of companies, the
''' operator's login into a company through Optima's Application object, and the logout. The SQL
''' server is the setting "Serwer SQL" ((local) while unset); the operator and password, the
''' settings "Operator Optima" (ADMIN) and "Hasło operatora Optima" (empty).
''' </summary>
Public Module JK_Module_Optima

    Public _Wspolpraca_Z_Optima As Boolean
    Public _Sprawdzac_Wersje As Boolean
    Public JK_OPT_Login As CDNBase.Login
    Public JK_OPT_Sesja As CDNBase.AdoSession

    Private Const Baza_Konfiguracyjna As String = "CDN_KNF_Konfiguracja"
    Friend _Polaczenie_Firmy As String = ""
    Private _ComboBox_Firmy As ComboBox

    Private Function Ustawienie(_Nazwa As String, _Domyslna As String) As String
        Dim wartosc As String = Rejestr_Odczytaj(_Nazwa, False)
        Return If(wartosc = "", _Domyslna, wartosc)
    End Function

    Private Function Polaczenie(_Baza As String) As String
        Return "Data Source=" & Ustawienie("Serwer SQL", "(local)") & ";Initial Catalog=" & _Baza & ";Integrated Security=SSPI"
    End Function

    ''' <summary>
    ''' Opens the configuration database: the form's Tag is True, or False after the message that
    ''' says why (when _Komunikat). _Moduly (the Optima modules used) and _Wielofirmowosc are not
    ''' checked: there are no module licences here.
    ''' </summary>
    Public Sub Ustal_Connection(_Form As Form, _Komunikat As Boolean, _Moduly As String, _Wielofirmowosc As Boolean)
        Try
            Zapytanie(Polaczenie(Baza_Konfiguracyjna), "SELECT COUNT(*) FROM CDN.Bazy", 0)
            _Form.Tag = True
        Catch ex As Exception
            _Form.Tag = False
            If _Komunikat Then _Bledy_Obsluga_Komunikatow_Catch("#CBrak połączenia z bazą konfiguracyjną Optima!", ex, _Tlo.Czerwone, _Ikona.Blad)
        End Try
    End Sub

    ''' <summary>Fills the form's ComboBox_Bazy_Wielofirmowosc with the companies of the configuration database.</summary>
    Public Sub JK_OPT_Wielofirmowosc(_Form As Form, _Komunikat As Boolean)
        _ComboBox_Firmy = CType(_Form.Controls.Find("ComboBox_Bazy_Wielofirmowosc", True)(0), ComboBox)
        _ComboBox_Firmy.Items.Clear()
        Try
            For Each firma As DataRow In Zapytanie(Polaczenie(Baza_Konfiguracyjna), "SELECT Baz_Nazwa FROM CDN.Bazy ORDER BY Baz_BazId", 0).Rows
                _ComboBox_Firmy.Items.Add(firma(0).ToString)
            Next
            If _ComboBox_Firmy.Items.Count > 0 Then _ComboBox_Firmy.SelectedIndex = 0
        Catch ex As Exception
            If _Komunikat Then _Bledy_Obsluga_Komunikatow_Catch("#CBrak bazy konfiguracyjnej Optima!", ex, _Tlo.Czerwone, _Ikona.Blad)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the operator (_Operator, or the setting) into the company chosen in the combo (Nothing:
    ''' the one chosen in the window) through Optima's Application object; Tabela_Select and
    ''' Tabela_WykonajPolecenie then work on that company. False after a message (none when
    ''' _Tryb_Cichy) when it fails.
    ''' </summary>
    Public Function JK_CDN_Logowanie_OPT(_Moduly As String, _ComboBox_Firma As ComboBox, _Aplikacja As CDNBase.Application, ByRef _Login As CDNBase.Login,
                                         _Tryb_Cichy As Boolean, _Operator As String, _Pokaz_Zalogowanie As Boolean) As Boolean
        Dim firma As String = If(_ComboBox_Firma, _ComboBox_Firmy).Text
        Try
            Dim baza As DataTable = Zapytanie(Polaczenie(Baza_Konfiguracyjna), "SELECT Baz_NazwaBazy FROM CDN.Bazy WHERE Baz_Nazwa = @p0", 0, firma)
            _Login = _Aplikacja.Login(If(_Operator, Ustawienie("Operator Optima", "ADMIN")), Ustawienie("Hasło operatora Optima", ""), firma)
            _Polaczenie_Firmy = Polaczenie(baza.Rows(0)(0).ToString)
            If _Pokaz_Zalogowanie Then Form_Status_Dodaj_Opis("#NZalogowano do firmy " & firma, False, "", False, False)
            Return True
        Catch ex As Exception
            If Not _Tryb_Cichy Then _Bledy_Obsluga_Komunikatow_Catch("#CNie udało się zalogować do firmy " & firma & "!", ex, _Tlo.Czerwone, _Ikona.Blad)
            Return False
        End Try
    End Function

    ''' <summary>Ends the login: its sessions are closed, what they did not save is lost.</summary>
    Public Sub Wylogowanie(_Form As Form, _Komunikat As Boolean)
        If JK_OPT_Login IsNot Nothing Then JK_OPT_Login.Logout()
        JK_OPT_Login = Nothing
        JK_OPT_Sesja = Nothing
        If _Komunikat Then Form_Status_Dodaj_Opis("Wylogowano.", False, "", False, False)
    End Sub

End Module
