Imports JK_Bibliotekax_4
Imports Xunit

''' <summary>
''' These tests share the registry, the main window and the status log, which is why parallel test
''' runs are turned off for the whole assembly.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_lists_the_companies_shows_the_licence_and_reads_the_parameters()
        ' The key is named after the entry assembly, or after the assembly holding JK_Rejestry
        ' when there is no entry assembly; False means a missing key raises nothing.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\JK\" & If(Reflection.Assembly.GetEntryAssembly(), GetType(JK_Rejestry).Assembly).GetName().Name, False)
        Dim okno = Okno_Glowne()
        ' Assert.Equal compares the sequences in order, so the combo box must list the companies
        ' in this order.
        Assert.Equal({"Firma Demo", "Firma Archiwalna"}, okno.ComboBox_Bazy_Wielofirmowosc.Items.Cast(Of String))
        Assert.Contains(_Licencja_Wersja, okno.Text)
        ' With the key removed first, these reads check the default parameter values.
        Assert.Equal("c:\", Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False))
        Assert.Equal("Windows 1250", Rejestr_Odczytaj("Kodowanie pliku eksportu (csv)", False))
        Assert.Equal("Twr_Kod", JK_OPT_Atrybuty.GenerujDokumenty.Co_Zawiera_Kolumna_Kod)
        Assert.Equal("SrT_NrInwent", JK_OPT_Atrybuty.GenerujDokumenty.Co_Zawiera_Kolumna_Kod_ST)
        Assert.Equal("Wyp_NrInwent", JK_OPT_Atrybuty.GenerujDokumenty.Co_Zawiera_Kolumna_Kod_Wyp)
    End Sub

    <Fact>
    Public Sub Without_the_configuration_catalog_the_connection_fails_with_a_message()
        ' The data folder is created without the demo .sql catalogs.
        Nowe_Dane(False)
        Dim komunikat As String = Nothing
        ' The message text is captured, then the box is closed with OK so the connection call can
        ' go on.
        Odpowiedz(Of JK_Form_Komunikat)(Sub(k)
                                            komunikat = k.Tekst.Text
                                            Kliknij(k, "OK")
                                        End Sub)
        Using okno As New Form
            Ustal_Connection(okno, True, "KB;KP", True)
            ' Ustal_Connection reports its outcome through the form's Tag.
            Assert.False(CBool(okno.Tag))
        End Using
        Assert.Contains("CDN_KNF_Konfiguracja", komunikat)
    End Sub

    <Fact>
    Public Sub The_options_menu_edits_a_parameter_that_is_kept()
        Dim okno = Okno_Glowne()
        Odpowiedz(Of Form_Parametry)(Sub(p)
                                         ' The box is found by its text matching the stored
                                         ' filter, and First takes the earliest match.
                                         Dim pole = p.Controls.OfType(Of TextBox).First(Function(t) t.Text = Rejestr_Odczytaj("Filtr SQL towarów dla eksportu do pliku", False))
                                         pole.Text = "Twr_Kod LIKE 'TWR%'"
                                         Kliknij(p, "Zapisz")
                                     End Sub)
        okno._Form_Opcje.Items(0).PerformClick()
        Assert.Equal("Twr_Kod LIKE 'TWR%'", Rejestr_Odczytaj("Filtr SQL towarów dla eksportu do pliku", False))
        ' The registry outlives the test, so the filter is cleared again.
        Rejestr_Zapisz("Filtr SQL towarów dla eksportu do pliku", "", False)
    End Sub

End Class
