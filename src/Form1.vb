' Main window of a tool that imports attributes into Optima from spreadsheet files and exports
' them back to a file. The constructor registers the configurable parameters with their defaults
' and opens the database connection, ending the program if that fails. Form1_Load then reads those
' same parameters back under identical names into shared fields that choose which column
' identifies items, fixed assets and equipment. The buttons load a spreadsheet into __Data,
' generate records from it, or export attributes, and the link labels open the sample spreadsheet
' templates shipped next to the executable.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.JK_Struktury
Imports JK_Bibliotekax_4.JK_Rejestry

Public Class Form1

    '****************************************************************************************************************
    '****************************************************************************************************************
    '****************************************************************************************************************
    ' Poniżej * KOMENTARZA* Jest funkcja Load od której uruchamia się Form
    ' -------------------------------------------------------------------
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SS_Dolny.Visible = True
        SS_Gorny.Visible = True

        ' The demo flag is captured before the multi-company setup runs, so later code can tell a
        ' demo licence apart.
        demo = Module_JK_Licencja._Czy_Wersja_Demo
        ' ******************************************************************************************************************************
        ' Wielofirmowość: Wywołatnie funkcji z komunikatem o braku bazy konfiguracyjnej oraz załadowanie listy baz konfiguracyjnych    *
        ' *****************************************************************************************************************************
        JK_OPT_Wielofirmowosc(Me, False)

        ' Stores a value built from the current time and a constant suffix under "Parametry2",
        ' passed twice through JK_Kr; nothing else in this form reads it.
        Rejestr_Zapisz("Parametry2", JK_Kr(JK_Kr(Now.ToString & 12345, True, ""), True, ""), False)

        Me.Text = "Import atrybutów do OPT" & " [" & _Licencja_Wersja & " ver." & My.Application.Info.Version.ToString & "]"


        TSL_Status.Visible = True
        TSL_Status.Text = ""

        '' *** ODczyt parametrów ze strony parametry w Optima
        Filtr_Twr_export = Rejestr_Odczytaj("Filtr SQL towarów dla eksportu do pliku", False).ToString.Trim
        ' Registry names here must match the names registered in New character for character,
        ' otherwise the read misses the value the user configured.
        Co_Zawiera_Kolumna_Kod = Rejestr_Odczytaj("Co zawiera kolumna kod (Twr_Kod, Twr_EAN, Twr_NumerKat, Twr_PLU, ...)", False).ToString.Trim

        ' ******** SRodki trwale **********
        Dim _co_zawiera_kolumna_kod_ST As String = Rejestr_Odczytaj("Co zawiera kolumna kod dla Środków trwałych", False).ToString.Trim.ToUpper
        ' The registry value is trimmed and upper-cased, so " numer inw. " becomes "NUMER INW."
        ' and matches, selecting SrT_NrInwent. A value matching neither option leaves
        ' Co_Zawiera_Kolumna_Kod_ST unchanged.
        Select Case _co_zawiera_kolumna_kod_ST = "Numer inw.".Trim.ToUpper
            Case True
                Co_Zawiera_Kolumna_Kod_ST = "SrT_NrInwent"
        End Select

        ' Kept as a separate test rather than an Else, so only an exact "KOD KRESKOWY" switches
        ' the fixed-asset key column to the barcode.
        Select Case _co_zawiera_kolumna_kod_ST = "Kod kreskowy".Trim.ToUpper
            Case True
                Co_Zawiera_Kolumna_Kod_ST = "SrT_KodKreskowy"
        End Select

        ' ******** Wyposażenie ********
        Dim _co_zawiera_kolumna_kod_Wyp As String = Rejestr_Odczytaj("Co zawiera kolumna kod dla Wyposażenia", False).ToString.Trim.ToUpper
        ' Same mapping for equipment: "Numer inw." in any casing selects Wyp_NrInwent, and an
        ' unrecognised value keeps the previous column.
        Select Case _co_zawiera_kolumna_kod_Wyp = "Numer inw.".Trim.ToUpper
            Case True
                Co_Zawiera_Kolumna_Kod_Wyp = "Wyp_NrInwent"
        End Select

        Select Case _co_zawiera_kolumna_kod_Wyp = "Kod kreskowy".Trim.ToUpper
            Case True
                Co_Zawiera_Kolumna_Kod_Wyp = "Wyp_KodKreskowy"
        End Select

    End Sub

    ''' <summary>
    ''' Runs before Form1_Load, so every parameter registered here with its default exists by the
    ''' time Load reads it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call MyApp_Par_Dodatkowe.AddNew("Ścieżka do folderu plików eksportu", "c:\", "Import / export towarów")
        ' Registered as a list box, so the user picks one of the two offered encodings instead of
        ' typing free text.
        Call MyApp_Par_Dodatkowe.AddNew("Kodowanie pliku eksportu (csv)", "Windows 1250", "Import / export towarów", MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Text_ListBox, {"Windows 1250", "UTF-8"})


        ' An empty default means no extra SQL filter is applied when exporting items.
        Call MyApp_Par_Dodatkowe.AddNew("Filtr SQL towarów dla eksportu do pliku", "", "Import / export towarów")
        Call MyApp_Par_Dodatkowe.AddNew("Co zawiera kolumna kod (Twr_Kod, Twr_EAN, Twr_NumerKat, Twr_PLU, ...)", "Twr_Kod", "Import / export towarów")

        ' Each list option registered here must equal a string compared in Form1_Load, or choosing
        ' it has no effect on the key column.
        Call MyApp_Par_Dodatkowe.AddNew("Co zawiera kolumna kod dla Środków trwałych", "Numer inw.", "Import środków trwałych", MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Text_ListBox, {"Numer inw.", "Kod kreskowy"})
        Call MyApp_Par_Dodatkowe.AddNew("Co zawiera kolumna kod dla Wyposażenia", "Numer inw.", "Import wyposażenia", MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Text_ListBox, {"Numer inw.", "Kod kreskowy"})


        ' Dodaj do wszystkich nawet tych....poniżej: transparent i MouseEnter oraz MouseLeave
        Call JK_Dodaj_Handler_MouseEnter_Leave(Me)

        ' Set before Ustal_Connection, since the connection step is called after these flags are
        ' in place.
        _Wspolpraca_Z_Optima = True
        _Sprawdzac_Wersje = False

        ' "KB;KP" is passed unchanged to the connection routine together with this form.
        Call Ustal_Connection(Me, True, "KB;KP", True)

        ' After the connection attempt the form's Tag holds the outcome; False ends the whole
        ' process at once, before the form is shown.
        If Me.Tag = False Then
            End
        End If

        SS_Dolny.Visible = True
        TSL_Status.Visible = True

    End Sub


    Private Sub Button_Wczytaj_Click(sender As Object, e As EventArgs) Handles Button_Wczytaj.Click
        ' Wyzerowanie DataSet 
        __Data = Nothing
        ' The previous DataSet is dropped first, so a failed load leaves __Data empty rather than
        ' holding the earlier file.
        __Data = Wczytaj_XLS()

        If IsNothing(__Data) = False Then
            ' Saving is enabled only when a load produced data, which keeps Generuj_Dokumenty from
            ' running without __Data.
            Button_Zapisz.Enabled = True
        Else
            Button_Zapisz.Enabled = False
        End If
    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        ' Works on whatever Button_Wczytaj_Click last put into __Data.
        Call Generuj_Dokumenty()
    End Sub

    Private Sub Button_Eksportuj_Atrybuty_Click(sender As Object, e As EventArgs) Handles Button_Eksportuj_Atrybuty.Click
        ' The dialog appears only after a successful export; on failure nothing is shown here.
        If Zapisz_XLS() = True Then
            ' The folder is read from the registry again at this point, so the message shows the
            ' path currently configured.
            If JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Pytanie, JK_Funkcje_Graficzne._Ikona.Pytanie, "", "||Plik plik został zapisany do folderu:||" & JK_LastChar(Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False), "\") & "||Czy otworzyć folder?", "Tak", JK_Funkcje_Graficzne._Button_Ikona.Default_, "Nie", JK_Funkcje_Graficzne._Button_Ikona.Default_, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.Default_, Nothing) = Module_Komunikat.JK_Komunikat_DialogResult_Enum.Tak Then
                ' Opens Explorer on the export folder only when the user answers "Tak".
                Process.Start("explorer.exe", JK_LastChar(Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False), "\"))
            End If
        End If

    End Sub

    Private Sub LinkLabel_Towary_Pionowo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Towary_Pionowo.LinkClicked
        Try
            ' The template is expected in the executable's folder. Any error from Process.Start,
            ' such as a missing file, is swallowed and the user gets no message.
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty.xls"
            Process.Start(sciezka)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the other links, opening the horizontal-layout template for items.
    ''' </summary>
    Private Sub LinkLabel_Towary_Poziomo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Towary_Poziomo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Poziomo.xls"
            Process.Start(sciezka)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the template for attribute list entries.
    ''' </summary>
    Private Sub LinkLabel_Pozycje_Listy_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Pozycje_Listy.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Lista.xls"
            Process.Start(sciezka)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the horizontal template for the contractor's item attributes.
    ''' </summary>
    Private Sub LinkLabel_Towaru_Kontrahenta_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Towaru_Kontrahenta.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Kontrahenta_Poziomo.xls"
            Process.Start(sciezka)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the vertical template for fixed assets.
    ''' </summary>
    Private Sub LinkLabel_ST_Pionowo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_ST_Pionowo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_ST_Pionowo.xls"
            Process.Start(sciezka)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the horizontal template for fixed assets.
    ''' </summary>
    Private Sub LinkLabel_ST_Poziomo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_ST_Poziomo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_ST_Poziomo.xls"
            Process.Start(sciezka)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the vertical template for equipment.
    ''' </summary>
    Private Sub LinkLabel_Wyp_Pionowo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Wyp_Pionowo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Wyp_Pionowo.xls"
            Process.Start(sciezka)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the horizontal template for equipment.
    ''' </summary>
    Private Sub LinkLabel_Wyp_Poziomo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Wyp_Poziomo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Wyp_Poziomo.xls"
            Process.Start(sciezka)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the vertical template for contractor attributes.
    ''' </summary>
    Private Sub LinkLabel_Kontrahenta_Pionowo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Kontrahenta_Pionowo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Knt_Pionowo.xls"
            Process.Start(sciezka)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the horizontal template for contractor attributes, again ignoring any failure.
    ''' </summary>
    Private Sub LinkLabel_Kontrahenta_Poziomo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Kontrahenta_Poziomo.LinkClicked
        Try
            Dim sciezka As String = JK_LastChar(My.Application.Info.DirectoryPath, "\") + "JK_OPT_Atrybuty_Knt_Poziomo.xls"
            Process.Start(sciezka)
        Catch ex As Exception
        End Try
    End Sub

End Class
