Imports JK_Bibliotekax_4
Imports JK_OPT_Atrybuty
Imports Xunit

''' <summary>One test a kind of "Eksportuj atrybuty", then the rules they rest on.</summary>
Public Class ExportTests

    ''' <summary>
    ''' Each test instance gets its own uniquely named temporary folder, so the
    ''' GetFiles(Folder).Single calls below only ever see the file written by that test.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "jk_eksport_" & Guid.NewGuid.ToString("N"))).FullName
    Private Okno As Form1

    ''' <summary>
    ''' xUnit builds a new instance for every test, so these settings are stored fresh each time.
    ''' The window is created only after they are written; the goods filter test rewrites a setting
    ''' and then builds a new window before exporting.
    ''' </summary>
    Public Sub New()
        Rejestr_Zapisz("Ścieżka do folderu plików eksportu", Folder, False)
        Rejestr_Zapisz("Kodowanie pliku eksportu (csv)", "UTF-8", False)
        ' An empty goods filter leaves every goods row in the export.
        Rejestr_Zapisz("Filtr SQL towarów dla eksportu do pliku", "", False)
        Okno = Okno_Glowne()
    End Sub

    ''' <summary>Exports with the mode's radio button, ticking these items in Form2 (Nothing: Cancel);
    ''' returns the lines of the file written, or Nothing.</summary>
    Private Function Eksportuj(tryb As RadioButton, ParamArray zaznacz() As Integer) As String()
        tryb.Checked = True
        ' The Form2 handler is registered before the click on the export button. It ticks the
        ' given item indexes and presses OK, or presses Anuluj when no index is passed.
        Odpowiedz(Of Form2)(Sub(f)
                                For Each i In zaznacz
                                    f.CheckedListBox_Pozycje.SetItemChecked(i, True)
                                Next
                                Kliknij(f, If(zaznacz.Length = 0, "Anuluj", "OK"))
                            End Sub)
        ' Any JK_Form_Komunikat that appears during the export is answered with "Nie".
        Odpowiedz(Of JK_Form_Komunikat)(Sub(k) Kliknij(k, "Nie"))
        Okno.Button_Eksportuj_Atrybuty.PerformClick()
        Dim pliki = IO.Directory.GetFiles(Folder)
        ' No file means the export was cancelled. Single throws if the export wrote more than one
        ' file.
        If pliki.Length = 0 Then Return Nothing
        Return IO.File.ReadAllLines(pliki.Single)
    End Function

    <Fact>
    Public Sub Goods()
        ' Items 0 and 2 are ticked. The file has a header and one data row, with every column
        ' quoted except the trailing 0.
        Assert.Equal({"Kod;Atrybut;Wartosc;Nazwa towaru", """TWR001"";""KOLOR"";""Czarny"";0"}, Eksportuj(Okno.RadioButton_Towary_Poziomo, 0, 2))
        Assert.StartsWith("Towary_", IO.Path.GetFileName(IO.Directory.GetFiles(Folder).Single))
        ' The log line is matched exactly as the program writes it.
        Assert.Contains("Towar:TWR001   atrybutut:KOLOR", Log())
    End Sub

    <Fact>
    Public Sub Fixed_assets()
        Assert.Equal({"Kod;Atrybut;Wartosc;Aktualizuj", """ST/001"";""LOKALIZACJA"";""Magazyn A"";0"}, Eksportuj(Okno.RadioButton_ST_Pionowo, 0, 1))
        Assert.StartsWith("SrodkiTrwale_", IO.Path.GetFileName(IO.Directory.GetFiles(Folder).Single))
    End Sub

    <Fact>
    Public Sub Equipment()
        Assert.Equal({"Kod;Atrybut;Wartosc;Aktualizuj", """WYP/001"";""LOKALIZACJA"";""Biuro 12"";0"}, Eksportuj(Okno.RadioButton_Wyp_Poziomo, 0))
        Assert.StartsWith("Wyposazenie_", IO.Path.GetFileName(IO.Directory.GetFiles(Folder).Single))
    End Sub

    <Fact>
    Public Sub Contractors_with_a_date_attribute_as_a_date()
        ' DATA_UMOWY comes out as the ISO date 2024-01-15. The import tests show that this date is
        ' stored as the Clarion day 81467.
        Assert.Equal({"Kod;Atrybut;Wartosc;Aktualizuj", """KNT001"";""BRANZA"";""Budownictwo"";0", """KNT002"";""DATA_UMOWY"";""2024-01-15"";0"}, Eksportuj(Okno.RadioButton_Kontrahenta_Pionowo, 0, 1))
    End Sub

    <Fact>
    Public Sub The_goods_filter_narrows_the_rows()
        ' The filter is an SQL condition on Twr_Kod. A new window is built so that the export runs
        ' with it.
        Rejestr_Zapisz("Filtr SQL towarów dla eksportu do pliku", "Twr_Kod = 'TWR002'", False)
        Okno = Okno_Glowne()
        Assert.Equal({"Kod;Atrybut;Wartosc;Nazwa towaru", """TWR002"";""WAGA"";""1.5"";0"}, Eksportuj(Okno.RadioButton_Towary_Pionowo, 0, 1))
    End Sub

    <Fact>
    Public Sub The_encoding_parameter_chooses_the_file_encoding()
        ' Ż is outside ASCII, so UTF-8 and code page 1250 encode it as different bytes.
        Baza("UPDATE CDN.KntAtrybuty SET KnA_WartoscTxt = 'Żelbet' WHERE KnA_KnAId = 1")
        Eksportuj(Okno.RadioButton_Kontrahenta_Pionowo, 0)
        Dim plik As String = IO.Directory.GetFiles(Folder).Single
        ' The UTF-8 file starts with the preamble (BOM), and every line, including the last, ends
        ' with Environment.NewLine.
        Assert.Equal(Text.Encoding.UTF8.GetPreamble().Concat(Text.Encoding.UTF8.GetBytes("Kod;Atrybut;Wartosc;Aktualizuj" & Environment.NewLine & """KNT001"";""BRANZA"";""Żelbet"";0" & Environment.NewLine)), IO.File.ReadAllBytes(plik))
        ' The first file is deleted so that Single finds only the second export.
        IO.File.Delete(plik)
        Rejestr_Zapisz("Kodowanie pliku eksportu (csv)", "Windows 1250", False)
        Eksportuj(Okno.RadioButton_Kontrahenta_Pionowo, 0)
        ' Under Windows 1250 the file has no preamble, only code page 1250 bytes.
        Assert.Equal(Text.Encoding.GetEncoding(1250).GetBytes("Kod;Atrybut;Wartosc;Aktualizuj" & Environment.NewLine & """KNT001"";""BRANZA"";""Żelbet"";0" & Environment.NewLine), IO.File.ReadAllBytes(IO.Directory.GetFiles(Folder).Single))
    End Sub

    <Fact>
    Public Sub Cancel_or_nothing_ticked_writes_no_file()
        Assert.Null(Eksportuj(Okno.RadioButton_Towary_Pionowo))
        Okno.RadioButton_Kontrahenta_Poziomo.Checked = True
        Dim zostalo_otwarte As Boolean
        ' Pressing OK with nothing ticked leaves Form2 visible and logs a prompt. Anuluj then
        ' closes it without writing a file.
        Odpowiedz(Of Form2)(Sub(f)
                                Kliknij(f, "OK")
                                zostalo_otwarte = f.Visible
                                Kliknij(f, "Anuluj")
                            End Sub)
        Okno.Button_Eksportuj_Atrybuty.PerformClick()
        Assert.True(zostalo_otwarte)
        Assert.Empty(IO.Directory.GetFiles(Folder))
        Assert.Contains("Zaznacz pozycje do eksportu.", Log())
    End Sub

    <Fact>
    Public Sub The_demo_exports_five_rows()
        For i = 1 To 4
            ' This adds four more attribute rows for contractor 3 and attribute 5, so more rows
            ' match than the export returns.
            Baza("INSERT INTO CDN.KntAtrybuty (KnA_PodmiotTyp, KnA_PodmiotId, KnA_DeAId, KnA_WartoscTxt) VALUES (1, 3, 5, 'B" & i & "')")
        Next
        ' Six lines come back: one header and five data rows. The demo export stops at five rows
        ' even though more match.
        Assert.Equal(6, Eksportuj(Okno.RadioButton_Kontrahenta_Pionowo, 0, 1, 2).Length)
    End Sub

End Class
