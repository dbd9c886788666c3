Imports Xunit

''' <summary>One test a mode of "Rozpocznij import", then the rules they rest on.</summary>
Public Class ImportTests

    ''' <summary>
    ''' The field initializer runs for every test instance, so each test works with a newly created
    ''' main window.
    ''' </summary>
    Private ReadOnly Okno As JK_OPT_Atrybuty.Form1 = Okno_Glowne()

    ''' <summary>
    ''' The code and the attribute are concatenated into the SQL, so they must not contain a single
    ''' quote. An empty string means no value is stored (see the checks that expect "").
    ''' </summary>
    Private Function Twr(kod As String, atrybut As String) As String
        Return Wartosc("SELECT TwA_WartoscTxt FROM CDN.TwrAtrybuty JOIN CDN.Towary ON TwA_TwrId = Twr_TwrId JOIN CDN.DefAtrybuty ON TwA_DeAId = DeA_DeAId WHERE Twr_Kod = '" & kod & "' AND DeA_Kod = '" & atrybut & "'")
    End Function

    ''' <summary>
    ''' KnA_PodmiotTyp = 1 keeps only the attribute rows that belong to contractors.
    ''' </summary>
    Private Function Knt(kod As String, atrybut As String) As String
        Return Wartosc("SELECT KnA_WartoscTxt FROM CDN.KntAtrybuty JOIN CDN.Kontrahenci ON KnA_PodmiotId = Knt_KntId JOIN CDN.DefAtrybuty ON KnA_DeAId = DeA_DeAId WHERE KnA_PodmiotTyp = 1 AND Knt_Kod = '" & kod & "' AND DeA_Kod = '" & atrybut & "'")
    End Function

    ''' <summary>
    ''' Fixed assets and equipment share CDN.TrwaleAtrybuty. For example, SrA("Wyposazenie",
    ''' "WYP/002", "LOKALIZACJA") joins CDN.Wyposazenie on SrA_WypID = Wyp_WypID and filters on
    ''' Wyp_NrInwent = 'WYP/002'. "Trwale" uses SrA_SrTId, SrT_SrTID and SrT_NrInwent instead.
    ''' </summary>
    Private Function SrA(tabela As String, kod As String, atrybut As String) As String
        Dim prefiks = If(tabela = "Trwale", "SrT", "Wyp")
        Return Wartosc("SELECT SrA_WartoscTxt FROM CDN.TrwaleAtrybuty JOIN CDN." & tabela & " ON SrA_" & If(tabela = "Trwale", "SrTId", "WypID") & " = " & prefiks & "_" & prefiks & "ID JOIN CDN.DefAtrybuty ON SrA_DeAId = DeA_DeAId WHERE " & prefiks & "_NrInwent = '" & kod & "' AND DeA_Kod = '" & atrybut & "'")
    End Function

    <Fact>
    Public Sub Goods_vertical()
        ' The lowercase "twr003" still finds TWR003, and the log shows the upper-case code. The
        ' second row overwrites the existing KOLOR value of TWR001.
        Importuj(Okno, Okno.RadioButton_Towary_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc"}, {"twr003", "KOLOR", "Biały"}, {"TWR001", "KOLOR", "Szary"}))
        Assert.Equal("Biały", Twr("TWR003", "KOLOR"))
        Assert.Equal("Szary", Twr("TWR001", "KOLOR"))
        Assert.Contains("= Towar:TWR003   atrybut:KOLOR    wartość:Biały", Log())
    End Sub

    <Fact>
    Public Sub Goods_vertical_dependent_attribute_goes_to_the_contractor()
        ' With a Kontrahent column, the value goes to CDN.TwrKntAtrybuty under the goods attribute
        ' row. The check looks it up by the demo's ids for TWR002, RABAT_KNT and KNT002.
        Importuj(Okno, Okno.RadioButton_Towary_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "Kontrahent"}, {"TWR002", "RABAT_KNT", "7%", "KNT002"}))
        Assert.Equal("7%", Wartosc("SELECT TKA_WartoscTxt FROM CDN.TwrKntAtrybuty JOIN CDN.TwrAtrybuty ON TKA_TwAId = TwA_TwAId WHERE TwA_TwrId = 2 AND TwA_DeAId = 3 AND TKA_PodmiotTyp = 1 AND TKA_PodmiotId = 2"))
        Assert.Contains("atrybut:RABAT_KNT    wartość:7%", Log())
    End Sub

    <Fact>
    Public Sub Goods_horizontal()
        ' In horizontal mode, each header after Kod is an attribute code. WAGA# has no definition
        ' and is logged, yet KOLOR in the same row is still saved.
        Importuj(Okno, Okno.RadioButton_Towary_Poziomo, Arkusz({"Kod", "KOLOR", "WAGA#"}, {"TWR002", "Zielony", "1,2"}))
        Assert.Equal("Zielony", Twr("TWR002", "KOLOR"))
        Assert.Contains("atrybut:KOLOR    wartość:Zielony", Log())
        Assert.Contains("Brak definicji atrybutu:WAGA#", Log())
    End Sub

    <Fact>
    Public Sub List_items_are_added_after_the_last_and_deleted_with_Skasuj()
        ' The new item gets Lp 3, one after the last of the list's existing items. Skasuj = 1
        ' deletes Narzędzia outright.
        Importuj(Okno, Okno.RadioButton_Import_Lista, Arkusz({"Atrybut", "Wartosc", "Skasuj"}, {"KATEGORIA", "Ogrodnictwo", "0"}, {"KATEGORIA", "Narzędzia", "1"}))
        Assert.Equal("3", Wartosc("SELECT DAE_Lp FROM CDN.DefAtrElem WHERE DAE_DeAId = 4 AND DAE_Wartosc = 'Ogrodnictwo'"))
        Assert.Equal("", Wartosc("SELECT DAE_Lp FROM CDN.DefAtrElem WHERE DAE_Wartosc = 'Narzędzia'"))
    End Sub

    <Fact>
    Public Sub Contractor_attributes()
        ' This mode takes a horizontal sheet of contractor codes and contractor attributes.
        Importuj(Okno, Okno.RadioButton_Towaru_Kontrahenta, Arkusz({"Kod", "BRANZA"}, {"KNT002", "Handel"}))
        Assert.Equal("Handel", Knt("KNT002", "BRANZA"))
    End Sub

    <Fact>
    Public Sub Fixed_assets_vertical()
        ' ST/002 has no value yet and gets one with Aktualizuj 0. ST/001 already has a value,
        ' which Aktualizuj 1 overwrites.
        Importuj(Okno, Okno.RadioButton_ST_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "Aktualizuj"}, {"ST/002", "LOKALIZACJA", "Serwerownia", "0"}, {"ST/001", "LOKALIZACJA", "Magazyn B", "1"}))
        Assert.Equal("Serwerownia", SrA("Trwale", "ST/002", "LOKALIZACJA"))
        Assert.Equal("Magazyn B", SrA("Trwale", "ST/001", "LOKALIZACJA"))
    End Sub

    <Fact>
    Public Sub Fixed_assets_horizontal()
        ' One row sets two attributes of the same asset. The Aktualizuj column is not treated as
        ' an attribute.
        Importuj(Okno, Okno.RadioButton_ST_Poziomo, Arkusz({"Kod", "LOKALIZACJA", "OPIEKUN", "Aktualizuj"}, {"ST/003", "Plac", "Jan Nowak", "0"}))
        Assert.Equal("Plac", SrA("Trwale", "ST/003", "LOKALIZACJA"))
        Assert.Equal("Jan Nowak", SrA("Trwale", "ST/003", "OPIEKUN"))
    End Sub

    <Fact>
    Public Sub Equipment_vertical()
        Importuj(Okno, Okno.RadioButton_Wyp_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "Aktualizuj"}, {"WYP/002", "LOKALIZACJA", "Pokój 5", "0"}))
        Assert.Equal("Pokój 5", SrA("Wyposazenie", "WYP/002", "LOKALIZACJA"))
    End Sub

    <Fact>
    Public Sub Equipment_horizontal()
        Importuj(Okno, Okno.RadioButton_Wyp_Poziomo, Arkusz({"Kod", "LOKALIZACJA", "Aktualizuj"}, {"WYP/003", "Sekretariat", "0"}))
        Assert.Equal("Sekretariat", SrA("Wyposazenie", "WYP/003", "LOKALIZACJA"))
    End Sub

    <Fact>
    Public Sub Contractors_vertical_keep_dates_as_Clarion_days()
        ' The date is stored as Clarion day 81467. The other test's 2024-02-01 is stored as 81484,
        ' which is 17 days later, matching the 17 days from 15 January.
        Importuj(Okno, Okno.RadioButton_Kontrahenta_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "Aktualizuj"}, {"KNT003", "DATA_UMOWY", "2024-01-15", "0"}, {"KNT002", "BRANZA", "Handel", "0"}))
        Assert.Equal("81467", Knt("KNT003", "DATA_UMOWY"))
        Assert.Equal("Handel", Knt("KNT002", "BRANZA"))
    End Sub

    <Fact>
    Public Sub Contractors_horizontal()
        Importuj(Okno, Okno.RadioButton_Kontrahenta_Poziomo, Arkusz({"Kod", "BRANZA", "Aktualizuj"}, {"KNT003", "Usługi", "0"}))
        Assert.Equal("Usługi", Knt("KNT003", "BRANZA"))
    End Sub


    <Fact>
    Public Sub Unknown_codes_and_attributes_are_logged_and_the_next_row_still_imported()
        ' Each bad row is logged and skipped, and the loop goes on to the next row, so the third
        ' row is still saved.
        Importuj(Okno, Okno.RadioButton_Towary_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc"}, {"NIEMA", "KOLOR", "Biały"}, {"TWR002", "NIEMA", "1"}, {"TWR002", "KOLOR", "Biały"}))
        Assert.Contains("Brak definicji towaru:NIEMA", Log())
        Assert.Contains("Brak definicji atrybutu:NIEMA", Log())
        Assert.Equal("Biały", Twr("TWR002", "KOLOR"))
        ' The horizontal contractor mode logs an unknown code with its own message.
        Importuj(Okno, Okno.RadioButton_Kontrahenta_Poziomo, Arkusz({"Kod", "BRANZA", "Aktualizuj"}, {"NIEMA", "Handel", "0"}, {"KNT003", "Handel", "0"}))
        Assert.Contains("Brak Kontrahenta:NIEMA", Log())
        Assert.Equal("Handel", Knt("KNT003", "BRANZA"))
    End Sub

    <Fact>
    Public Sub A_failed_final_save_is_shown_as_an_error()
        ' Another reader of the company database keeps the save from committing (after the 30 s timeout).
        Using czytelnik As New SqlClient.SqlConnection("Initial Catalog=CDN_Firma_Demo")
            czytelnik.Open()
            ' An SQLite transaction started by BEGIN takes no lock until it reads. The SELECT that
            ' follows takes the shared lock that blocks the import's commit.
            Call New SqlClient.SqlCommand("BEGIN TRANSACTION", czytelnik).ExecuteScalar()
            Call New SqlClient.SqlCommand("SELECT COUNT(*) FROM CDN.Towary", czytelnik).ExecuteScalar()
            ' The flag is cleared first, so the assertion after the Using block proves that this
            ' import set it.
            JK_OPT_Atrybuty.GenerujDokumenty.GenerujDokumenty_BLAD = False
            Importuj(Okno, Okno.RadioButton_Towary_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc"}, {"TWR003", "KOLOR", "Biały"}))
        End Using
        Assert.True(JK_OPT_Atrybuty.GenerujDokumenty.GenerujDokumenty_BLAD)
        Assert.Contains("Błąd zapisu do bazy!", Log())
        ' Once the reader is closed, TWR003 still has no KOLOR value, so nothing from the failed
        ' save remains.
        Assert.Equal("", Twr("TWR003", "KOLOR"))
    End Sub

    <Fact>
    Public Sub Aktualizuj_other_than_1_leaves_an_existing_value()
        ' WYP/001 already holds "Biuro 12", and Aktualizuj 0 leaves it unchanged.
        Importuj(Okno, Okno.RadioButton_Wyp_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "Aktualizuj"}, {"WYP/001", "LOKALIZACJA", "Piwnica", "0"}))
        Assert.Equal("Biuro 12", SrA("Wyposazenie", "WYP/001", "LOKALIZACJA"))
        ' An empty Aktualizuj also keeps the existing value. Only the row with "1" replaces
        ' DATA_UMOWY, with 81484.
        Importuj(Okno, Okno.RadioButton_Kontrahenta_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "Aktualizuj"}, {"KNT001", "BRANZA", "Handel", ""}, {"KNT002", "DATA_UMOWY", "2024-02-01", "1"}))
        Assert.Equal("Budownictwo", Knt("KNT001", "BRANZA"))
        Assert.Equal("81484", Knt("KNT002", "DATA_UMOWY"))
    End Sub

    <Fact>
    Public Sub DodajKolejny_TAK_adds_another_entry()
        ' The lowercase "tak" counts as TAK. The row with a DBNull DodajKolejny adds no entry,
        ' which leaves exactly two KOLOR rows for TWR001.
        Importuj(Okno, Okno.RadioButton_Towary_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc", "DodajKolejny"}, {"TWR001", "KOLOR", "Biały", "tak"}, {"TWR001", "KOLOR", "Szary", DBNull.Value}))
        Assert.Equal(2, Baza("SELECT TwA_WartoscTxt FROM CDN.TwrAtrybuty WHERE TwA_TwrId = 1 AND TwA_DeAId = 1").Rows.Count)
    End Sub

    <Fact>
    Public Sub A_list_value_already_there_is_skipped()
        ' Narzędzia is already in the list and is skipped. KOLOR is not a list attribute and is
        ' logged, so DefAtrElem keeps its two rows.
        Importuj(Okno, Okno.RadioButton_Import_Lista, Arkusz({"Atrybut", "Wartosc", "Skasuj"}, {"KATEGORIA", "Narzędzia", "0"}, {"KOLOR", "Biały", "0"}))
        Assert.Equal(2, Baza("SELECT * FROM CDN.DefAtrElem").Rows.Count)
        Assert.Contains("Pomijam wartość bo już była dopisana!", Log())
        Assert.Contains("nie jest typu LISTA :KOLOR", Log())
    End Sub

    <Fact>
    Public Sub The_demo_stops_where_its_message_says()
        ' Only A and B are saved, at Lp 3 and 4. The demo stops before C, and in the next import
        ' it stops before the second contractor row.
        Importuj(Okno, Okno.RadioButton_Import_Lista, Arkusz({"Atrybut", "Wartosc", "Skasuj"}, {"KATEGORIA", "A", "0"}, {"KATEGORIA", "B", "0"}, {"KATEGORIA", "C", "0"}))
        Assert.Equal("A, B", String.Join(", ", Baza("SELECT DAE_Wartosc FROM CDN.DefAtrElem WHERE DAE_Lp > 2 ORDER BY DAE_Lp").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
        Importuj(Okno, Okno.RadioButton_Towaru_Kontrahenta, Arkusz({"Kod", "BRANZA"}, {"KNT002", "Handel"}, {"KNT003", "Handel"}))
        Assert.Equal("", Knt("KNT003", "BRANZA"))
    End Sub

    <Fact>
    Public Sub A_company_without_its_database_logs_in_with_a_message_and_imports_nothing()
        ' This company's catalog has no database file, so opening it fails with a message naming
        ' CDN_Firma_Archiwalna. The test closes that message with OK, and nothing is imported.
        Okno.ComboBox_Bazy_Wielofirmowosc.SelectedItem = "Firma Archiwalna"
        Dim komunikat As String = Nothing
        Odpowiedz(Of JK_Bibliotekax_4.JK_Form_Komunikat)(Sub(k)
                                                             komunikat = k.Tekst.Text
                                                             Kliknij(k, "OK")
                                                         End Sub)
        Importuj(Okno, Okno.RadioButton_Towary_Pionowo, Arkusz({"Kod", "Atrybut", "Wartosc"}, {"TWR003", "KOLOR", "Biały"}))
        Assert.Contains("CDN_Firma_Archiwalna", komunikat)
        Assert.Equal("", Twr("TWR003", "KOLOR"))
    End Sub

End Class
