' Imports attribute values from the loaded table __Data into goods, fixed assets, equipment and
' contractors through the CDN business objects, and exports existing attribute values to
' semicolon-separated CSV files. Generuj_Dokumenty logs in, opens JK_OPT_Sesja, loads the
' attribute definitions into Atrybuty, runs the importer chosen by Form1's radio buttons, saves
' the session and logs out. Zapisz_XLS follows the same login, session and logout path, but asks
' Form2 for a selection condition and passes it to one export function. The module-level session,
' the Atrybuty collection, __Data and the code-column settings are shared by every importer, so
' the session and Atrybuty must exist before any importer runs. Importers save the session in
' batches while they run.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4.JK_Reduktor_Pamieci
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.JK_Tools
Imports CDNBase

Module GenerujDokumenty

    ''' <summary>
    ''' Set to True by the Catch blocks of Generuj_Dokumenty and Zapisz_XLS. Nothing in this module
    ''' sets it back to False, so once an error is caught it stays True for later runs in the same
    ''' process unless other code clears it.
    ''' </summary>
    Public GenerujDokumenty_BLAD As Boolean = False
    ''' <summary>
    ''' These module-level business objects are working variables reused row by row. Each importer
    ''' overwrites them for every row or cell, so none of them keeps a value between rows that later
    ''' code relies on.
    ''' </summary>
    Public Towary As CDNTwrb1.Towary
    Public Towar As New CDNTwrb1.Towar
    Public SrodekTrwaly_Atrybut As CDNSrtb.SrodekTrwalyAtrybutClass
    Public SrodekTrwaly As New CDNSrtb.SrodekTrwaly
    ''' <summary>
    ''' Declared without As, so this is an Object and every call on it is late bound. The same holds
    ''' for Wyposazenie_Atrybuty and KntAtrybuty.
    ''' </summary>
    Public SrodekTrwaly_Atrybuty

    Public Wyposazenie As New CDNSrtb.Wyposazenie
    Public Wyposazenie_Atrybuty
    Public Wyposazenie_Atrybut As New CDNSrtb.SrodekTrwalyAtrybut
    Public TwrKntAtrybut As CDNTwrb1.TwrKntAtrybut
    Public TwrAtrybut As CDNTwrb1.TwrAtrybut
    Public TwrAtrybuty As CDNTwrb1.TwrAtrybuty

    ''' <summary>
    ''' Created from the session in Generuj_Dokumenty and Zapisz_XLS before any importer or export
    ''' runs. Every importer finds a definition by calling Item with a filter string such as
    ''' "DeA_Kod='X'". Item throws when nothing matches, and the importers use that exception to
    ''' detect a missing definition.
    ''' </summary>
    Public Atrybuty As CDNTwrb1.DefAtrybuty
    Public Atrybut As CDNTwrb1.DefAtrybut
    Public Kontrahent As CDNHeal.Kontrahent
    Public KntAtrybut As CDNTwrb1.KntAtrybutClass
    Public KntAtrybuty

    ''' <summary>
    ''' Holds the rows to import. In the vertical layouts each row has Kod, Atrybut and Wartosc,
    ''' plus optional columns such as Aktualizuj, DodajKolejny and Kontrahent. In the horizontal
    ''' layouts each row has Kod and one column per attribute code. The importers only read it and
    ''' never change it.
    ''' </summary>
    Public __Data As DataTable = Nothing

    ''' <summary>
    ''' Field name placed before " = 'code'" in the filter used to find a goods item, so it decides
    ''' which goods column the Kod values are matched against. The _ST and _Wyp variants play the
    ''' same role for fixed assets and equipment.
    ''' </summary>
    Public Co_Zawiera_Kolumna_Kod As String = "Twr_KOD"
    Public Co_Zawiera_Kolumna_Kod_ST As String = ""
    Public Co_Zawiera_Kolumna_Kod_Wyp As String = ""

    ''' <summary>
    ''' When not blank, this text is added as an extra SQL condition to the goods export query in
    ''' Eksportuj_Atrybuty_Towarow.
    ''' </summary>
    Public Filtr_Twr_export As String = ""
    ''' <summary>
    ''' Writes every pending change in JK_OPT_Sesja to the database. It has no error handling, so a
    ''' failed save throws to the caller. Each importer catches that exception and stops, and
    ''' Generuj_Dokumenty catches it for its own final save.
    ''' </summary>
    Public Sub Zapis_Sesji()

        Komun("Zapisuję do bazy...")

        JK_OPT_Sesja.Save()

        Komun("Zapisano do bazy.")

    End Sub

    Public Sub Generuj_Dokumenty()

        ' Paired with the JK_Powiedz(False) call near the end of this method. Both calls sit
        ' inside the login If.
        JK_Powiedz(True)

        ' The import runs only when the login succeeds. After the call, JK_OPT_Login is the object
        ' that the next line uses to create the session. The database is chosen with Form1's
        ' multi-company combo box.
        If JK_CDN_Logowanie_OPT("KB;HA", Form1.ComboBox_Bazy_Wielofirmowosc, New CDNBase.Application, JK_OPT_Login, False, Nothing, False) Then

            Try

                ' Every CreateObject call and every Save in the importers goes through this
                ' session. Changes made through the business objects stay pending until
                ' Zapis_Sesji saves them.
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                ' Loaded once per run before the dispatch, because every importer below looks up
                ' definitions in Atrybuty without creating it.
                Atrybuty = JK_OPT_Sesja.CreateObject("CDN.DefAtrybuty", Nothing)

                ' The ElseIf chain runs at most one importer. If no radio button is checked,
                ' nothing is imported, but the session is still saved and the user is logged out.
                If Form1.RadioButton_Towary_Pionowo.Checked Then
                    Komun("Atrybuty towarów pionowo.")

                    Dodaj_Atrybuty_Towaru_Pionowo()

                ElseIf Form1.RadioButton_Towary_Poziomo.Checked Then
                    Komun("Atrybuty towarów poziomo.")

                    Dodaj_Atrybuty_Towaru_Poziomo()


                ElseIf Form1.RadioButton_Import_Lista.Checked Then
                    Komun("Pozycje Listy atrybutów.")

                    Dodaj_Atrybuty_Lista()


                ElseIf Form1.RadioButton_Towaru_Kontrahenta.Checked Then
                    Komun("Atrybuty kontrahentów.")

                    Dodaj_Atrybuty_Kontrahenta()

                ElseIf Form1.RadioButton_ST_Pionowo.Checked Then
                    Komun("Atrybuty ST pionowo.")

                    Dodaj_Atrybuty_ST_Pionowo()

                ElseIf Form1.RadioButton_ST_Poziomo.Checked Then
                    Komun("Atrybuty ST poziomo.")

                    Dodaj_Atrybuty_ST_Poziomo()

                ElseIf Form1.RadioButton_Wyp_Pionowo.Checked Then
                    Komun("Atrybuty Wyp pionowo.")

                    Dodaj_Atrybuty_Wyp_Pionowo()

                ElseIf Form1.RadioButton_Wyp_Poziomo.Checked Then
                    Komun("Atrybuty Wyp poziomo.")

                    Dodaj_Atrybuty_Wyp_Poziomo()

                ElseIf Form1.RadioButton_Kontrahenta_Pionowo.Checked Then
                    Komun("Atrybuty Knt pionowo.")

                    Dodaj_Atrybuty_Knt_Pionowo()

                ElseIf Form1.RadioButton_Kontrahenta_Poziomo.Checked Then
                    Komun("Atrybuty Knt poziomo.")

                    Dodaj_Atrybuty_Knt_Poziomo()

                End If

                ' An error from the final save is shown and sets GenerujDokumenty_BLAD.
                Try
                    ' The last save catches anything the importer left pending. For example, the
                    ' vertical goods importer only saves after more than 20 values, so up to 20
                    ' trailing values are written here. An importer that stopped early after a
                    ' failed save still reaches this line.
                    Zapis_Sesji()
                    JK_Redukuj_Pamiec()
                Catch ex As Exception
                    GenerujDokumenty_BLAD = True
                    Komun("#CBłąd zapisu do bazy! => " & ex.Message)
                End Try

            Catch ex As Exception
                ' Covers failures outside the importers' own handlers, such as session creation or
                ' an exception from Dodaj_Atrybuty_Lista, which has no Try. The message comes from
                ' the inner exception when there is one, otherwise from the exception itself.
                GenerujDokumenty_BLAD = True
                If Not IsNothing(ex.InnerException) Then
                    Komun("#CBłąd: " & ex.InnerException.Message)
                Else
                    Komun("#CBłąd: " & ex.Message)
                End If

            End Try

            ' Runs after both success and failure of the import, because it sits outside the Try
            ' above. Errors raised during logout are ignored.
            Try
                Wylogowanie(Nothing, False)
            Catch ex As Exception

            End Try

            JK_Powiedz(False)

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the chosen export function returns True. It returns False when the
    ''' login fails, when the Form2 dialog is not confirmed, when no matching radio button is
    ''' checked, or when an exception is caught. The output is written as CSV files.
    ''' </summary>
    Public Function Zapisz_XLS() As Boolean

        Dim wynik As Boolean = False

        ' Unlike Generuj_Dokumenty, this call passes Nothing where the import passes Form1's
        ' database combo box.
        If JK_CDN_Logowanie_OPT("KB;HA", Nothing, New CDNBase.Application, JK_OPT_Login, False, Nothing, False) Then


            Try

                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                Atrybuty = JK_OPT_Sesja.CreateObject("CDN.DefAtrybuty", Nothing)

                ' Each pair of radio buttons, vertical and horizontal, leads to the same export.
                ' The export always writes one row per object and attribute, whichever layout is
                ' selected.
                If Form1.RadioButton_Towary_Pionowo.Checked Or Form1.RadioButton_Towary_Poziomo.Checked Then

                    Dim f As New Form2
                    f.Name = "Towary"
                    f.Typ_Eksportu = Form2.Typ_Eksportu_Enum.Towary
                    ' wynik_zaznaczen is read only after the dialog returns OK. It is passed to
                    ' the export as SQL condition text and is ANDed into that export's WHERE
                    ' clause.
                    If f.ShowDialog(Form1) = DialogResult.OK Then
                        wynik = Eksportuj_Atrybuty_Towarow(f.wynik_zaznaczen)
                    End If

                ElseIf Form1.RadioButton_ST_Pionowo.Checked Or Form1.RadioButton_ST_Poziomo.Checked Then

                    Dim f As New Form2
                    f.Name = "Środki Trwałe"
                    f.Typ_Eksportu = Form2.Typ_Eksportu_Enum.SrodkiTrwale
                    If f.ShowDialog(Form1) = DialogResult.OK Then
                        wynik = Eksportuj_Atrybuty_SrodkowTrwalych(f.wynik_zaznaczen)
                    End If

                ElseIf Form1.RadioButton_Wyp_Pionowo.Checked Or Form1.RadioButton_Wyp_Poziomo.Checked Then

                    Dim f As New Form2
                    f.Name = "Wyposażenie"
                    f.Typ_Eksportu = Form2.Typ_Eksportu_Enum.Wyposazenie
                    If f.ShowDialog(Form1) = DialogResult.OK Then
                        wynik = Eksportuj_Atrybuty_Wyposazenia(f.wynik_zaznaczen)
                    End If

                ElseIf Form1.RadioButton_Kontrahenta_Pionowo.Checked Or Form1.RadioButton_Kontrahenta_Poziomo.Checked Then

                    Dim f As New Form2
                    f.Name = "Kontrahenci"
                    f.Typ_Eksportu = Form2.Typ_Eksportu_Enum.Kontrahenci
                    If f.ShowDialog(Form1) = DialogResult.OK Then
                        wynik = Eksportuj_Atrybuty_Kontrahentow(f.wynik_zaznaczen)
                    End If

                End If

            Catch ex As Exception
                GenerujDokumenty_BLAD = True
                If Not IsNothing(ex.InnerException) Then
                    Komun("#CBłąd: " & ex.InnerException.Message)
                Else
                    Komun("#CBłąd: " & ex.Message)
                End If
                wynik = False
            End Try

            Try
                Wylogowanie(Nothing, False)
            Catch ex As Exception

            End Try


            ' wynik stays False unless a dialog was confirmed and its export succeeded.
            Return wynik


        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Writes one CSV row for each pair of equipment item and attribute value. Rows are read in one
    ''' query over the attribute definitions, the fixed-asset attribute rows and the equipment
    ''' table, and the result is True unless an exception is caught. When the query returns no rows,
    ''' the file holds only the header row.
    ''' </summary>
    Private Function Eksportuj_Atrybuty_Wyposazenia(wynik_zaznaczen As String) As Boolean

        Komun("Eksportowanie atrybutów...")
        If demo Then
            Komun("#PWersja demo eksportuje tylko 5 wyposażeń posiadających atrybuty!")
        End If

        Dim file As IO.StreamWriter = Nothing
        Try

            ' "Windows 1250" is code page 1250 on any system (Encoding.Default is the system's ANSI
            ' code page, 1250 only on a Polish Windows). Any other setting than the two keeps
            ' Encoding.Default. Encoding.UTF8 makes StreamWriter write a byte order mark.
            Dim kodowanie As System.Text.Encoding = System.Text.Encoding.Default
            Select Case Rejestr_Odczytaj("Kodowanie pliku eksportu (csv)", False)
                Case "Windows 1250"
                    kodowanie = System.Text.Encoding.GetEncoding(1250)
                Case "UTF-8"
                    kodowanie = System.Text.Encoding.UTF8
            End Select

            Dim napis As String = ""
            ' The file name is the configured export folder, the prefix "Wyposazenie_" and the
            ' current time formatted as yyyyMMdd_HHmmss. Two exports started in the same second
            ' produce the same name, and because the append argument is False the second export
            ' overwrites the first.
            Dim fnapis As String = JK_LastChar(Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False), "\")
            file = New IO.StreamWriter(fnapis & "Wyposazenie_" & Format(Now(), "yyyyMMdd_HHmmss") & ".csv", False, kodowanie)
            napis = "Kod;Atrybut;Wartosc;Aktualizuj"
            file.WriteLine(napis)
            ' Each line is flushed as soon as it is written, so if a later step throws, the file
            ' already holds every row written before the failure.
            file.Flush()


            Dim ile As Integer = 0

            ' uslugi starts empty here, so the If below takes the Else branch and the WHERE clause
            ' is exactly the selection from Form2.
            Dim uslugi As String = ""
            If uslugi.Trim <> "" Then
                uslugi = "( " & uslugi & " ) and ( " & wynik_zaznaczen & " ) "
            Else
                uslugi = wynik_zaznaczen
            End If

            Dim pola As String = "Wyp_NrInwent, DeA_Kod, SrA_WartoscTxt  "

            ' The inner joins keep only equipment that has at least one attribute row. An
            ' attribute row whose definition or equipment item is missing is also dropped.
            Dim tabele As String = "CDN.DefAtrybuty INNER JOIN CDN.TrwaleAtrybuty ON CDN.DefAtrybuty.DeA_DeAId = CDN.TrwaleAtrybuty.SrA_DeAId INNER JOIN CDN.Wyposazenie ON CDN.TrwaleAtrybuty.SrA_WypID = CDN.Wyposazenie.Wyp_WypID"

            ' Sorted by inventory number and then attribute code, so all attributes of one item
            ' come out on adjacent lines of the file.
            Dim pozycje As DataTable = Tabela_Select(pola, tabele, uslugi, "Wyp_NrInwent, DeA_Kod", False, 0)

            For Each row As DataRow In pozycje.Rows
                ile = ile + 1
                Komun("     Wyposażenie:" & row.Item("Wyp_NrInwent") & "   atrybutut:" & row.Item("DeA_Kod"))
                ' Each field is wrapped in double quotes, with its own quotes doubled, and separated
                ' by ';'. The last column is always "0", so these files match the vertical import
                ' layout and do not overwrite existing values when imported.
                napis = "" & """" & row.Item("Wyp_NrInwent").ToString.Replace("""", """""") & """;""" & row.Item("DeA_Kod").ToString.Replace("""", """""") & """;""" & row.Item("SrA_WartoscTxt").ToString.Replace("""", """""") & """;" & "0"

                If napis.Trim <> "" Then
                    file.WriteLine(napis)
                    file.Flush()
                End If

                ' This runs after the row is written and ile is incremented, so in demo mode the
                ' loop stops with five data rows in the file.
                If demo And ile >= 5 Then Exit For

                ' / is floating-point division and \ is integer division, so the two sides are
                ' equal only when ile is a multiple of ten. For example, 20 / 10 = 2.0 and 20 \ 10
                ' = 2, which are equal, while 25 / 10 = 2.5 and 25 \ 10 = 2, which are not. Memory
                ' is therefore reduced every tenth row.
                If (ile / 10) = (ile \ 10) Then JK_Redukuj_Pamiec()

            Next

            file.Flush()
            file.Close()
            file = Nothing

            Komun("Zakończono eksportowanie atrybutów.")

            Return True

        Catch ex As Exception
            ' Closes the writer so the partly written file is released. The rows flushed before
            ' the failure stay in the file.
            If file IsNot Nothing Then file.Close()
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd eksportu!", ex, JK_Funkcje_Graficzne._Tlo.Czerwone, JK_Funkcje_Graficzne._Ikona.Blad)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Works like the equipment export above but joins CDN.Trwale through SrA_SrTId. It writes
    ''' inventory numbers of fixed assets to a file named with the "SrodkiTrwale_" prefix.
    ''' </summary>
    Private Function Eksportuj_Atrybuty_SrodkowTrwalych(wynik_zaznaczen As String) As Boolean

        Komun("Eksportowanie atrybutów...")

        If demo Then
            Komun("#PWersja demo eksportuje tylko 5 środków trwałych posiadających atrybuty!")
        End If

        Dim file As IO.StreamWriter = Nothing
        Try

            Dim kodowanie As System.Text.Encoding = System.Text.Encoding.Default
            Select Case Rejestr_Odczytaj("Kodowanie pliku eksportu (csv)", False)
                Case "Windows 1250"
                    kodowanie = System.Text.Encoding.GetEncoding(1250)
                Case "UTF-8"
                    kodowanie = System.Text.Encoding.UTF8
            End Select

            Dim napis As String = ""
            Dim fnapis As String = JK_LastChar(Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False), "\")
            file = New IO.StreamWriter(fnapis & "SrodkiTrwale_" & Format(Now(), "yyyyMMdd_HHmmss") & ".csv", False, kodowanie)
            napis = "Kod;Atrybut;Wartosc;Aktualizuj"
            file.WriteLine(napis)
            file.Flush()


            Dim ile As Integer = 0

            Dim uslugi As String = ""
            If uslugi.Trim <> "" Then
                uslugi = "( " & uslugi & " ) and ( " & wynik_zaznaczen & " ) "
            Else
                uslugi = wynik_zaznaczen
            End If

            Dim pola As String = "SrT_NrInwent, DeA_Kod, SrA_WartoscTxt  "

            Dim tabele As String = "CDN.DefAtrybuty INNER JOIN CDN.TrwaleAtrybuty ON CDN.DefAtrybuty.DeA_DeAId = CDN.TrwaleAtrybuty.SrA_DeAId INNER JOIN CDN.Trwale ON CDN.TrwaleAtrybuty.SrA_SrTId = CDN.Trwale.SrT_SrTID"

            Dim pozycje As DataTable = Tabela_Select(pola, tabele, uslugi, "SrT_NrInwent, DeA_Kod", False, 0)

            For Each row As DataRow In pozycje.Rows
                ile = ile + 1
                Komun("     Środek trwały:" & row.Item("SrT_NrInwent") & "   atrybutut:" & row.Item("DeA_Kod"))
                napis = "" & """" & row.Item("SrT_NrInwent").ToString.Replace("""", """""") & """;""" & row.Item("DeA_Kod").ToString.Replace("""", """""") & """;""" & row.Item("SrA_WartoscTxt").ToString.Replace("""", """""") & """;" & "0"

                If napis.Trim <> "" Then
                    file.WriteLine(napis)
                    file.Flush()
                End If

                If demo And ile >= 5 Then Exit For

                If (ile / 10) = (ile \ 10) Then JK_Redukuj_Pamiec()

            Next

            file.Flush()
            file.Close()
            file = Nothing

            Komun("Zakończono eksportowanie atrybutów.")

            Return True

        Catch ex As Exception
            If file IsNot Nothing Then file.Close()
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd eksportu!", ex, JK_Funkcje_Graficzne._Tlo.Czerwone, JK_Funkcje_Graficzne._Ikona.Blad)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Exports contractor attribute values in the same Kod;Atrybut;Wartosc;Aktualizuj layout. Only
    ''' rows with KnA_PodmiotTyp = 1 and definitions with DeA_Typ = 2 are included, which matches
    ''' the definition type that the contractor importers look up.
    ''' </summary>
    Private Function Eksportuj_Atrybuty_Kontrahentow(wynik_zaznaczen As String) As Boolean

        Komun("Eksportowanie atrybutów...")

        If demo Then
            Komun("#PWersja demo eksportuje tylko 5 kontrahentów posiadających atrybuty!")
        End If


        Dim file As IO.StreamWriter = Nothing
        Try

            Dim kodowanie As System.Text.Encoding = System.Text.Encoding.Default
            Select Case Rejestr_Odczytaj("Kodowanie pliku eksportu (csv)", False)
                Case "Windows 1250"
                    kodowanie = System.Text.Encoding.GetEncoding(1250)
                Case "UTF-8"
                    kodowanie = System.Text.Encoding.UTF8
            End Select

            Dim napis As String = ""
            Dim fnapis As String = JK_LastChar(Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False), "\")
            file = New IO.StreamWriter(fnapis & "Kontrahenci_" & Format(Now(), "yyyyMMdd_HHmmss") & ".csv", False, kodowanie)
            napis = "Kod;Atrybut;Wartosc;Aktualizuj"
            file.WriteLine(napis)
            file.Flush()


            Dim ile As Integer = 0

            ' Because this condition is not blank, the If always combines it with the selection.
            ' For example, a selection "Knt_KntId = 5" gives "( (KnA_PodmiotTyp = 1) AND (DeA_Typ
            ' = 2) ) and ( Knt_KntId = 5 ) ".
            Dim uslugi As String = "(KnA_PodmiotTyp = 1) AND (DeA_Typ = 2)"
            If uslugi.Trim <> "" Then
                uslugi = "( " & uslugi & " ) and ( " & wynik_zaznaczen & " ) "
            Else
                uslugi = wynik_zaznaczen
            End If


            ' For definitions with DeA_Format = 4, the stored text is passed through the database
            ' function CDN.AtrybutDateTimeValue. The result keeps the column name KnA_WartoscTxt,
            ' so the loop reads every format through the same column.
            Dim pola As String = "Knt_Kod, DeA_Kod, CASE WHEN dea_format = 4 THEN CDN.AtrybutDateTimeValue(KnA_WartoscTxt) ELSE KnA_WartoscTxt END AS KnA_WartoscTxt, DeA_Format"


            Dim tabele As String = "CDN.DefAtrybuty INNER JOIN CDN.KntAtrybuty ON CDN.DefAtrybuty.DeA_DeAId = CDN.KntAtrybuty.KnA_DeAId INNER JOIN CDN.Kontrahenci ON CDN.KntAtrybuty.KnA_PodmiotId = CDN.Kontrahenci.Knt_KntId"

            Dim pozycje As DataTable = Tabela_Select(pola, tabele, uslugi, "Knt_Kod, Dea_Kod", False, 0)

            For Each row As DataRow In pozycje.Rows
                ile = ile + 1
                Komun("     Kontrahent:" & row.Item("Knt_Kod") & "   atrybutut:" & row.Item("DeA_Kod"))
                napis = "" & """" & row.Item("Knt_Kod").ToString.Replace("""", """""") & """;""" & row.Item("DeA_Kod").ToString.Replace("""", """""") & """;""" & row.Item("KnA_WartoscTxt").ToString.Replace("""", """""") & """;" & "0"

                If napis.Trim <> "" Then
                    file.WriteLine(napis)
                    file.Flush()
                End If

                If demo And ile >= 5 Then Exit For

                If (ile / 10) = (ile \ 10) Then JK_Redukuj_Pamiec()

            Next

            file.Flush()
            file.Close()
            file = Nothing

            Komun("Zakończono eksportowanie atrybutów.")

            Return True

        Catch ex As Exception
            If file IsNot Nothing Then file.Close()
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd eksportu!", ex, JK_Funkcje_Graficzne._Tlo.Czerwone, JK_Funkcje_Graficzne._Ikona.Blad)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Exports goods attribute values. Both branches run the same join, fields and row handling,
    ''' and they differ only in whether Filtr_Twr_export is added to the WHERE clause. Neither
    ''' branch gives a sort order, so rows appear in the order the database returns them.
    ''' </summary>
    Private Function Eksportuj_Atrybuty_Towarow(wynik_zaznaczen As String) As Boolean

        Komun("Eksportowanie atrybutów...")

        If demo Then
            Komun("#PWersja demo eksportuje tylko 5 towarów posiadających atrybuty!")
        End If

        Dim file As IO.StreamWriter = Nothing
        Try

            Dim kodowanie As System.Text.Encoding = System.Text.Encoding.Default
            Select Case Rejestr_Odczytaj("Kodowanie pliku eksportu (csv)", False)
                Case "Windows 1250"
                    kodowanie = System.Text.Encoding.GetEncoding(1250)
                Case "UTF-8"
                    kodowanie = System.Text.Encoding.UTF8
            End Select

            Dim napis As String = ""
            Dim fnapis As String = JK_LastChar(Rejestr_Odczytaj("Ścieżka do folderu plików eksportu", False), "\")
            file = New IO.StreamWriter(fnapis & "Towary_" & Format(Now(), "yyyyMMdd_HHmmss") & ".csv", False, kodowanie)
            napis = "Kod;Atrybut;Wartosc;Nazwa towaru"
            file.WriteLine(napis)
            file.Flush()


            Dim ile As Integer = 0


            If Filtr_Twr_export.Trim <> "" Then

                ' Inside this branch the filter is not blank, so IIf yields the first form,
                ' "(filter) and (EXISTS ...)". The EXISTS clause keeps only goods that have at
                ' least one attribute row.
                Dim uslugi As String = IIf(Filtr_Twr_export.Trim <> "", "(" & Filtr_Twr_export & ") and (EXISTS (SELECT TwA_TwAId FROM CDN.TwrAtrybuty WHERE (TwA_TwrId = CDN.Towary.Twr_TwrId)))", "EXISTS (SELECT TwA_TwAId FROM CDN.TwrAtrybuty WHERE (TwA_TwrId = CDN.Towary.Twr_TwrId))")

                If uslugi.Trim <> "" Then
                    ' The selection from Form2 is then ANDed on, so the final clause is "(
                    ' (filter) and (EXISTS ...) ) and ( selection ) ".
                    uslugi = "( " & uslugi & " ) and ( " & wynik_zaznaczen & " ) "
                Else
                    uslugi = wynik_zaznaczen
                End If

                Dim pola As String = "Twr_TwrID, Twr_Kod, DeA_Kod, TwA_WartoscTxt"

                Dim tabele As String = "CDN.Towary INNER JOIN CDN.TwrAtrybuty ON CDN.Towary.Twr_TwrId = CDN.TwrAtrybuty.TwA_TwrId INNER JOIN CDN.DefAtrybuty ON CDN.TwrAtrybuty.TwA_DeAId = CDN.DefAtrybuty.DeA_DeAId"

                Dim pozycje As DataTable = Tabela_Select(pola, tabele, uslugi, "", False, 0)

                For Each row As DataRow In pozycje.Rows
                    ile = ile + 1
                    Komun("     Towar:" & row.Item("Twr_Kod") & "   atrybutut:" & row.Item("DeA_Kod"))
                    napis = "" & """" & row.Item("Twr_Kod").ToString.Replace("""", """""") & """;""" & row.Item("DeA_Kod").ToString.Replace("""", """""") & """;""" & row.Item("TwA_WartoscTxt").ToString.Replace("""", """""") & """;" & "0"

                    If napis.Trim <> "" Then
                        file.WriteLine(napis)
                        file.Flush()
                    End If

                    If demo And ile >= 5 Then Exit For

                    If (ile / 10) = (ile \ 10) Then JK_Redukuj_Pamiec()

                Next
                oo()

            Else
                ' Without a goods filter, the query keeps only the EXISTS condition, and the Form2
                ' selection is ANDed onto it as in the branch above.
                Dim uslugi As String = "EXISTS (SELECT TwA_TwAId FROM CDN.TwrAtrybuty WHERE (TwA_TwrId = CDN.Towary.Twr_TwrId))"
                If uslugi.Trim <> "" Then
                    uslugi = "( " & uslugi & " ) and ( " & wynik_zaznaczen & " ) "
                Else
                    uslugi = wynik_zaznaczen
                End If

                Dim pola As String = "Twr_TwrID, Twr_Kod, DeA_Kod, TwA_WartoscTxt"

                Dim tabele As String = "CDN.Towary INNER JOIN CDN.TwrAtrybuty ON CDN.Towary.Twr_TwrId = CDN.TwrAtrybuty.TwA_TwrId INNER JOIN CDN.DefAtrybuty ON CDN.TwrAtrybuty.TwA_DeAId = CDN.DefAtrybuty.DeA_DeAId"

                Dim pozycje As DataTable = Tabela_Select(pola, tabele, uslugi, "", False, 0)

                For Each row As DataRow In pozycje.Rows
                    ile = ile + 1
                    Komun("     Towar:" & row.Item("Twr_Kod") & "   atrybutut:" & row.Item("DeA_Kod"))
                    napis = "" & """" & row.Item("Twr_Kod").ToString.Replace("""", """""") & """;""" & row.Item("DeA_Kod").ToString.Replace("""", """""") & """;""" & row.Item("TwA_WartoscTxt").ToString.Replace("""", """""") & """;" & "0"

                    If napis.Trim <> "" Then
                        file.WriteLine(napis)
                        file.Flush()
                    End If

                    If demo And ile >= 5 Then Exit For

                    If (ile / 10) = (ile \ 10) Then JK_Redukuj_Pamiec()

                Next

            End If

            file.Flush()
            file.Close()
            file = Nothing

            Komun("Zakończono eksportowanie atrybutów.")

            Return True

        Catch ex As Exception
            If file IsNot Nothing Then file.Close()
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd eksportu!", ex, JK_Funkcje_Graficzne._Tlo.Czerwone, JK_Funkcje_Graficzne._Ikona.Blad)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Adds values to list-type attribute definitions with direct SQL on CDN.DefAtrElem, not
    ''' through the session, so Zapis_Sesji does not affect these changes. For each row it finds the
    ''' definition by code, inserts the value when it is missing and deletes it when it exists and
    ''' Skasuj is "1". There is no Try here, so any exception ends the loop and reaches the Catch in
    ''' Generuj_Dokumenty.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Lista()

        Komun("Dodaję pozycje listy atrybutów...")

        If demo Then
            Komun("#PWersja demo importuje tylko 2 pozycji!")
        End If

        Dim ile As Integer = 0

        For Each row As DataRow In __Data.Rows

            Komun("     " & row.Item("Atrybut").ToString.Trim & " = " & row.Item("Wartosc").ToString.Trim)

            ' Only definitions with DeA_Format = 3 match. A code that exists with another format
            ' gets the same message as a missing code, in the Else branch.
            Dim dt As DataTable = Tabela_Select("Dea_DeaID", "cdn.DefAtrybuty", " DeA_Kod='" & row.Item("Atrybut").ToString.Trim.Replace("'", "''") & "' and DeA_Format = 3 ", "", False, 0)

            If dt.Rows.Count > 0 Then

                ' Checks for an element with exactly the trimmed value under this definition. The
                ' result decides between insert and delete-or-skip.
                Dim dte As DataTable = Tabela_Select("*", "cdn.DefAtrElem", "DAE_DeAId = " & dt.Rows.Item(0).Item("Dea_DeaID") & " and DAE_Wartosc = '" & row.Item("Wartosc").ToString.Trim.Replace("'", "''") & "' ", "", False, 0)

                Dim lp As Integer = 0

                If dte.Rows.Count = 0 Then

                    ' Reads the highest existing DAE_Lp by sorting descending and taking the top
                    ' row. If the existing numbers are 1, 2 and 5, the new value gets 6. If the
                    ' list has no elements, it gets 1.
                    Dim dt_lp As DataTable = Tabela_Select(" top(1) DAE_Lp ", "cdn.DefAtrElem", "DAE_DeAId = " & dt.Rows.Item(0).Item("Dea_DeaID"), "DAE_Lp desc", False, 0)

                    If dt_lp.Rows.Count = 0 Then lp = 1 Else lp = dt_lp.Rows.Item(0).Item("DAE_Lp") + 1

                    ' The value is inserted as an N'' literal with its single quotes doubled. For
                    ' example, O'Neil is written as N'O''Neil'.
                    Tabela_WykonajPolecenie("INSERT INTO CDN.DefAtrElem (DAE_DeAId,DAE_Wartosc,DAE_Lp) VALUES (" & dt.Rows.Item(0).Item("Dea_DeaID") & ",N'" & row.Item("Wartosc").ToString.Trim.Replace("'", "''") & "'," & lp & ")", False, 0)

                Else

                    ' Reached only when the value already exists. The Skasuj column is read only
                    ' on this path, so rows with new values do not need that column.
                    If row.Item("Skasuj") & "" = "1" Then
                        Komun("#P         Ksuję wartość " & row.Item("Wartosc").ToString.Trim & " z listy!")
                        Tabela_WykonajPolecenie("delete CDN.DefAtrElem where DAE_DeAId = " & dt.Rows.Item(0).Item("Dea_DeaID") & " and DAE_Wartosc = '" & row.Item("Wartosc").ToString.Trim.Replace("'", "''") & "' ", False, 0)
                    Else
                        Komun("#P         Pomijam wartość bo już była dopisana!")
                    End If

                End If

            Else
                Komun("#C        Brak definicji atrybutu lub nie jest typu LISTA :" & row.Item("Atrybut").ToString.Trim)
            End If

            ile = ile + 1
            ' Memory is reduced after every row, not every tenth row as in the exports.
            JK_Redukuj_Pamiec()

            ' ile is incremented before this test, so in demo mode two rows are processed before
            ' the loop exits. The flag tested here is _Czy_Wersja_Demo, not demo.
            If ile >= 2 And _Czy_Wersja_Demo Then Exit For

        Next

        Komun("Zakończyłem dodawanie pozycji listy atrybutów.")

    End Sub

    ''' <summary>
    ''' Sets goods attribute values from rows of Kod, Atrybut and Wartosc. For a dependent
    ''' definition (Zalezny = 1), the value is stored per contractor, taken from the Kontrahent
    ''' column. When DodajKolejny is "TAK", a new attribute entry is always added. Otherwise the
    ''' existing entry for the definition is reused, or a new one is added when none exists. Each
    ''' lookup failure is reported, and the row is skipped.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Towaru_Pionowo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0

        For Each row As DataRow In __Data.Rows

            Komun("     Towar:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & row.Item("Wartosc").ToString.Trim)

            Try
                ' Item throws when no goods item matches. That exception skips the whole row
                ' through the Catch that reports a missing goods item.
                Towar = JK_OPT_Sesja.CreateObject("CDN.Towary").Item(Co_Zawiera_Kolumna_Kod & " = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                Try
                    Atrybut = Atrybuty.Item("DeA_Kod='" & row.Item("Atrybut").ToString.Trim.Replace("'", "''") & "'")

                    ' Dependent attributes keep their values in TwrKntAtrybuty under the goods
                    ' attribute, one entry per contractor. The row must therefore have a
                    ' Kontrahent column, and a contractor that is not found is reported in the
                    ' inner Catch.
                    If Atrybut.Zalezny = 1 Then

                        Try
                            Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & row.Item("Kontrahent").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                            TwrAtrybuty = Towar.Atrybuty

                            ' DodajKolejny counts only when the column exists, the cell is not
                            ' DBNull and the trimmed, upper-cased text equals "TAK". Otherwise
                            ' Item looks up the existing entry for this definition ID, and the
                            ' exception it throws when none exists leads to AddNew.
                            If __Data.Columns.Contains("DodajKolejny") AndAlso Not IsDBNull(row.Item("DodajKolejny")) AndAlso row.Item("DodajKolejny").ToString.ToUpper.Trim = "TAK" Then
                                TwrAtrybut = Towar.Atrybuty.AddNew()
                                TwrAtrybut.DefAtrybut = Atrybut
                                TwrAtrybut.DeAID = Atrybut.ID
                                TwrAtrybut.Zalezny = 1
                            Else
                                Try
                                    TwrAtrybut = TwrAtrybuty.Item("TwA_DeAID=" & Atrybut.ID)
                                Catch ex As Exception
                                    TwrAtrybut = Towar.Atrybuty.AddNew()
                                    TwrAtrybut.DefAtrybut = Atrybut
                                    TwrAtrybut.DeAID = Atrybut.ID
                                    TwrAtrybut.Zalezny = 1
                                End Try
                            End If

                            If __Data.Columns.Contains("DodajKolejny") AndAlso Not IsDBNull(row.Item("DodajKolejny")) AndAlso row.Item("DodajKolejny").ToString.ToUpper.Trim = "TAK" Then
                                TwrKntAtrybut = TwrAtrybut.TwrKntAtrybuty.AddNew()

                                TwrKntAtrybut.PodmiotTyp = 1
                                TwrKntAtrybut.PodmiotID = Kontrahent.ID
                            Else
                                Try
                                    ' Finds the contractor-level entry with PodmiotTyp 1 and this
                                    ' contractor's ID. If the entry is missing, Item throws and a
                                    ' new entry is added with the same two fields.
                                    TwrKntAtrybut = TwrAtrybut.TwrKntAtrybuty.Item("TKA_PodmiotTyp = 1 and TKA_PodmiotId=" & Kontrahent.ID)

                                Catch ex As Exception
                                    TwrKntAtrybut = TwrAtrybut.TwrKntAtrybuty.AddNew()

                                    TwrKntAtrybut.PodmiotTyp = 1
                                    TwrKntAtrybut.PodmiotID = Kontrahent.ID
                                End Try
                            End If

                            ' The value is stored trimmed but otherwise unchanged. Unlike the
                            ' fixed-asset and contractor importers, this method does not turn
                            ' commas into dots.
                            TwrKntAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim

                            Komun("         = Towar:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & TwrKntAtrybut.Wartosc)
                            ile = ile + 1

                        Catch ex As Exception
                            Komun("        Brak kontrahenta:" & row.Item("Kontrahent").ToString.Trim)
                        End Try

                    Else
                        TwrAtrybuty = Towar.Atrybuty

                        If __Data.Columns.Contains("DodajKolejny") AndAlso Not IsDBNull(row.Item("DodajKolejny")) AndAlso row.Item("DodajKolejny").ToString.ToUpper.Trim = "TAK" Then
                            TwrAtrybut = Towar.Atrybuty.AddNew()
                            TwrAtrybut.DefAtrybut = Atrybut
                            TwrAtrybut.DeAID = Atrybut.ID
                        Else

                            Try
                                TwrAtrybut = TwrAtrybuty.Item("TwA_DeAID=" & Atrybut.ID)

                            Catch ex As Exception
                                TwrAtrybut = Towar.Atrybuty.AddNew()
                                TwrAtrybut.DefAtrybut = Atrybut
                                TwrAtrybut.DeAID = Atrybut.ID
                            End Try
                        End If

                        TwrAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim

                        Komun("         = Towar:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & TwrAtrybut.Wartosc)
                        ile = ile + 1

                    End If

                Catch ex As Exception
                    Komun("        Brak definicji atrybutu:" & row.Item("Atrybut").ToString.Trim)
                End Try

                ' ile counts values that were set, so the session is saved after every 21st value.
                ' This method has no final save of its own, so any remaining values are saved by
                ' Generuj_Dokumenty. A failed save reports the error and ends the import, leaving
                ' the remaining rows unprocessed.
                If ile > 20 Then
                    Komun("Zapisuję do bazy...")
                    Try
                        Zapis_Sesji()
                        JK_Redukuj_Pamiec()
                        ile = 0
                        Komun("Zapisano do bazy.")
                    Catch ex As Exception
                        Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                        Exit Sub
                    End Try

                End If

            Catch ex As Exception
                Komun("#C     Brak definicji towaru:" & row.Item("Kod").ToString.Trim.ToUpper)
            End Try

        Next

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub

    ''' <summary>
    ''' Each row holds one goods code in Kod, and every other column is treated as an attribute code
    ''' whose cell is the value. After all columns of a row are handled, the session is saved once,
    ''' so each goods item is written on its own. A failed save ends the import.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Towaru_Poziomo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 towarów!")
        End If

        Dim ile As Integer = 0

        For Each row As DataRow In __Data.Rows

            Komun("     Towar:" & row.Item("Kod").ToString.Trim.ToUpper)

            Try
                Towar = JK_OPT_Sesja.CreateObject("CDN.Towary").Item(Co_Zawiera_Kolumna_Kod & " = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")


                For Each col As DataColumn In __Data.Columns

                    If col.ColumnName.ToUpper.Trim <> "KOD" Then


                        Komun("        atrybut:" & col.ColumnName.Trim & "    wartość:" & row.Item(col.ColumnName.Trim).ToString.Trim)
                        Try

                            ' Each '#' in a column name is matched as '.' in the definition code.
                            ' For example, a column "Kolor#1" looks up DeA_Kod='Kolor.1'.
                            Atrybut = Atrybuty.Item("DeA_Kod='" & col.ColumnName.Trim.Replace("#", ".").Replace("'", "''") & "'")

                            TwrAtrybuty = Towar.Atrybuty

                            If __Data.Columns.Contains("DodajKolejny") AndAlso Not IsDBNull(row.Item("DodajKolejny")) AndAlso row.Item("DodajKolejny").ToString.ToUpper.Trim = "TAK" Then
                                TwrAtrybut = Towar.Atrybuty.AddNew()
                                TwrAtrybut.DefAtrybut = Atrybut
                                TwrAtrybut.DeAID = Atrybut.ID
                            Else
                                Try
                                    TwrAtrybut = TwrAtrybuty.Item("TwA_DeAID=" & Atrybut.ID)
                                Catch ex As Exception
                                    Komun("#P        dodaję atrybut (bo brakowało):" & Atrybut.Kod)
                                    TwrAtrybut = Towar.Atrybuty.AddNew()
                                    TwrAtrybut.DefAtrybut = Atrybut
                                    TwrAtrybut.DeAID = Atrybut.ID
                                End Try
                            End If

                            TwrAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim

                            Komun("        atrybut:" & col.ColumnName.Trim & "    wartość:" & TwrAtrybut.Wartosc)
                            ile = ile + 1

                        Catch ex As Exception
                            Komun("#C        Brak definicji atrybutu:" & col.ColumnName.Trim)
                        End Try
                    End If

                Next

                Komun("Zapisuję do bazy...")
                Try
                    Zapis_Sesji()
                    JK_Redukuj_Pamiec()
                    ile = 0
                    Komun("Zapisano do bazy.")
                Catch ex As Exception
                    Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                    Exit Sub
                End Try

            Catch ex As Exception
                Komun("#C     Brak definicji towaru:" & row.Item("Kod").ToString.Trim.ToUpper)
            End Try

        Next

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub

    ''' <summary>
    ''' Sets fixed-asset attributes from rows of Kod, Atrybut and Wartosc. Only definitions with
    ''' DeA_Typ = 3 are used. An existing value changes only when Aktualizuj is "1", and a missing
    ''' attribute is always added. The session is saved after every 21 rows and once more after the
    ''' loop.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_ST_Pionowo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0
        Dim nowyAtrybut As CDNSrtb.SrodekTrwalyAtrybut
        Dim atrybutDef As CDNTwrb1.DefAtrybut

        For Each row As DataRow In __Data.Rows

            Komun("     Środek Trwały:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & row.Item("Wartosc").ToString.Trim)

            Try
                SrodekTrwaly = JK_OPT_Sesja.CreateObject("CDN.SrodkiTrwale").Item(Co_Zawiera_Kolumna_Kod_ST & " = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                SrodekTrwaly_Atrybuty = SrodekTrwaly.Atrybuty

                ' If no definition matches, the exception is handled by the outer Catch, whose
                ' message names the fixed asset. ex.Message is appended to show the actual cause.
                atrybutDef = Atrybuty.Item("DeA_Typ = 3 and DeA_Kod='" & row.Item("Atrybut").ToString.Trim.Replace("'", "''") & "'")

                Try
                    SrodekTrwaly_Atrybut = SrodekTrwaly_Atrybuty.Item("SrA_DeAId=" & atrybutDef.ID)

                    ' An existing value is overwritten only when the Aktualizuj column holds "1".
                    ' Without that column it is kept. Any exception in this Try sends the row to
                    ' the add-new branch below.
                    If __Data.Columns.Contains("Aktualizuj") AndAlso row.Item("Aktualizuj").ToString.Trim = "1" Then

                        ' Numeric values have their commas replaced with dots, so "12,5" is stored
                        ' as "12.5". Non-numeric text is stored trimmed but otherwise unchanged.
                        If IsNumeric(row.Item("Wartosc").ToString.Trim) Then
                            SrodekTrwaly_Atrybut.Wartosc = row.Item("Wartosc").ToString.Trim.Replace(",", ".")
                        Else
                            SrodekTrwaly_Atrybut.Wartosc = row.Item("Wartosc").ToString.Trim
                        End If

                    End If


                Catch ex As Exception
                    Try
                        ' A new attribute entry is created in the fixed asset's collection and
                        ' linked to the definition. If this step fails, it is reported with ex2,
                        ' and the row still counts toward the batch.
                        nowyAtrybut = SrodekTrwaly.Atrybuty.AddNew()
                        nowyAtrybut.DefAtrybut = atrybutDef

                        If IsNumeric(row.Item("Wartosc").ToString.Trim) Then
                            nowyAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim.Replace(",", ".")
                        Else
                            nowyAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim
                        End If

                    Catch ex2 As Exception
                        Komun("        Brak definicji atrybutu:" & row.Item("Atrybut").ToString.Trim & " => " & ex2.Message)
                    End Try

                End Try

                Komun("         = Środek Trwały:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & row.Item("Wartosc").ToString.Trim)
                ' The count rises for every row that reaches this point, including rows where
                ' adding the attribute failed, so the batch size counts rows, not saved values.
                ile = ile + 1


                If ile > 20 Then
                    Try
                        Zapis_Sesji()
                        JK_Redukuj_Pamiec()
                        ile = 0
                    Catch ex As Exception
                        Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                        Exit Sub
                    End Try

                End If

            Catch ex As Exception
                Komun("#C     Brak Środka Trwałego:" & row.Item("Kod").ToString.Trim.ToUpper & " => " & ex.Message)
            End Try

        Next


        ' Saves the last partial batch, up to 20 rows. Generuj_Dokumenty then saves the session
        ' once more.
        Try
            Zapis_Sesji()
            JK_Redukuj_Pamiec()
            ile = 0
        Catch ex As Exception
            Komun("#CBłąd zapisu do bazy! Przerywam impoort! => " & ex.Message)
            Exit Sub
        End Try

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub

    ''' <summary>
    ''' Each row holds a fixed-asset code in Kod, and every column except KOD and AKTUALIZUJ is a
    ''' definition code with DeA_Typ = 3. A single Aktualizuj cell decides for the whole row whether
    ''' existing values are overwritten. ile counts attribute cells, so a save follows every 21
    ''' cells and also the end of each row.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_ST_Poziomo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0
        Dim nowyAtrybut As CDNSrtb.SrodekTrwalyAtrybut
        Dim atrybutDef As CDNTwrb1.DefAtrybut

        For Each row As DataRow In __Data.Rows

            Komun("     Środek Trwały:" & row.Item("Kod").ToString.Trim.ToUpper)

            Try
                SrodekTrwaly = JK_OPT_Sesja.CreateObject("CDN.SrodkiTrwale").Item(Co_Zawiera_Kolumna_Kod_ST & " = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                SrodekTrwaly_Atrybuty = SrodekTrwaly.Atrybuty

                For Each col As DataColumn In __Data.Columns

                    If col.ColumnName.ToUpper.Trim <> "KOD" And col.ColumnName.ToUpper.Trim <> "AKTUALIZUJ" Then


                        Komun("        atrybut:" & col.ColumnName.Trim & "    wartość:" & row.Item(col.ColumnName.Trim).ToString.Trim)
                        Try

                            atrybutDef = Atrybuty.Item("DeA_Typ = 3 and DeA_Kod='" & col.ColumnName.Trim.Replace("'", "''") & "'")

                            Try
                                SrodekTrwaly_Atrybut = SrodekTrwaly_Atrybuty.Item("SrA_DeAId=" & atrybutDef.ID)

                                If __Data.Columns.Contains("Aktualizuj") AndAlso row.Item("Aktualizuj").ToString.Trim = "1" Then


                                    If IsNumeric(row.Item(col.ColumnName.Trim).ToString.Trim) Then
                                        SrodekTrwaly_Atrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim.Replace(",", ".")
                                    Else
                                        SrodekTrwaly_Atrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim
                                    End If
                                End If


                            Catch ex As Exception
                                ' Unlike the vertical variant, AddNew has no Try of its own here.
                                ' Its failure goes to the Catch below, which reports the
                                ' definition as missing and appends ex.Message.
                                nowyAtrybut = SrodekTrwaly.Atrybuty.AddNew()
                                nowyAtrybut.DefAtrybut = atrybutDef

                                If IsNumeric(row.Item(col.ColumnName.Trim).ToString.Trim) Then
                                    nowyAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim.Replace(",", ".")
                                Else
                                    nowyAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim
                                End If

                            End Try

                        Catch ex As Exception
                            Komun("#C        Brak definicji atrybutu:" & col.ColumnName.Trim & " => " & ex.Message)
                        End Try

                        ile = ile + 1

                        If ile > 20 Then
                            Try
                                Zapis_Sesji()
                                JK_Redukuj_Pamiec()
                                ile = 0
                            Catch ex As Exception
                                Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                                Exit Sub
                            End Try

                        End If

                    End If

                Next

                Try
                    Zapis_Sesji()
                    JK_Redukuj_Pamiec()
                    ile = 0
                Catch ex As Exception
                    Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                    Exit Sub
                End Try

            Catch ex As Exception
                Komun("#C     Brak Środka Trwałego:" & row.Item("Kod").ToString.Trim.ToUpper)
            End Try

        Next

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub

    ''' <summary>
    ''' Works like the vertical fixed-asset import, with equipment in place of fixed assets.
    ''' Equipment is found by the Co_Zawiera_Kolumna_Kod_Wyp column, and attributes are stored in
    ''' the TrwaleAtrybuty collection, which uses the same SrodekTrwalyAtrybut type.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Wyp_Pionowo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0
        Dim nowyAtrybut As CDNSrtb.SrodekTrwalyAtrybut
        Dim atrybutDef As CDNTwrb1.DefAtrybut

        For Each row As DataRow In __Data.Rows

            Komun("     Wyposażenie:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & row.Item("Wartosc").ToString.Trim)

            Try
                Wyposazenie = JK_OPT_Sesja.CreateObject("CDN.Wyposazenia").Item(Co_Zawiera_Kolumna_Kod_Wyp & " = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                Wyposazenie_Atrybuty = Wyposazenie.TrwaleAtrybuty

                atrybutDef = Atrybuty.Item("DeA_Typ = 3 and DeA_Kod='" & row.Item("Atrybut").ToString.Trim.Replace("'", "''") & "'")

                Try
                    Wyposazenie_Atrybut = Wyposazenie_Atrybuty.Item("SrA_DeaID=" & atrybutDef.ID)

                    If __Data.Columns.Contains("Aktualizuj") AndAlso row.Item("Aktualizuj").ToString.Trim = "1" Then

                        If IsNumeric(row.Item("Wartosc").ToString.Trim) Then
                            Wyposazenie_Atrybut.Wartosc = row.Item("Wartosc").ToString.Trim.Replace(",", ".")
                        Else
                            Wyposazenie_Atrybut.Wartosc = row.Item("Wartosc").ToString.Trim
                        End If

                    End If

                Catch ex As Exception
                    Try
                        nowyAtrybut = Wyposazenie.TrwaleAtrybuty.AddNew()
                        ' New entries get the equipment ID set explicitly before the definition is
                        ' linked. The fixed-asset importers do not set any owner ID.
                        nowyAtrybut.WypID = Wyposazenie.ID
                        nowyAtrybut.DefAtrybut = atrybutDef

                        If IsNumeric(row.Item("Wartosc").ToString.Trim) Then
                            nowyAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim.Replace(",", ".")
                        Else
                            nowyAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim
                        End If


                    Catch ex2 As Exception
                        Komun("#C        Brak definicji atrybutu:" & row.Item("Atrybut").ToString.Trim & " => " & ex2.Message)
                    End Try

                End Try

                ile = ile + 1

                If ile > 20 Then
                    Try
                        Zapis_Sesji()
                        JK_Redukuj_Pamiec()
                        ile = 0
                    Catch ex As Exception
                        Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                        Exit Sub
                    End Try

                End If

            Catch ex As Exception
                Komun("#C     Brak Wyposażenia:" & row.Item("Kod").ToString.Trim.ToUpper & " => " & ex.Message)
            End Try

        Next

        Try
            Zapis_Sesji()
            JK_Redukuj_Pamiec()
            ile = 0
        Catch ex As Exception
            Komun("#CBłąd zapisu do bazy! Przerywam impoort! => " & ex.Message)
            Exit Sub
        End Try

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub


    ''' <summary>
    ''' Horizontal equipment import. Every column except KOD and AKTUALIZUJ is a DeA_Typ = 3
    ''' definition code. The session is saved after every 21 cells and after each equipment row, and
    ''' any failed save ends the import.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Wyp_Poziomo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0
        Dim nowyAtrybut As CDNSrtb.SrodekTrwalyAtrybut
        Dim atrybutDef As CDNTwrb1.DefAtrybut

        For Each row As DataRow In __Data.Rows

            Komun("     Wyposażenie:" & row.Item("Kod").ToString.Trim.ToUpper)

            Try
                Wyposazenie = JK_OPT_Sesja.CreateObject("CDN.Wyposazenia").Item(Co_Zawiera_Kolumna_Kod_Wyp & " = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                Wyposazenie_Atrybuty = Wyposazenie.TrwaleAtrybuty

                For Each col As DataColumn In __Data.Columns

                    If col.ColumnName.ToUpper.Trim <> "KOD" And col.ColumnName.ToUpper.Trim <> "AKTUALIZUJ" Then

                        Komun("        atrybut:" & col.ColumnName.Trim & "    wartość:" & row.Item(col.ColumnName.Trim).ToString.Trim)
                        Try

                            atrybutDef = Atrybuty.Item("DeA_Typ = 3 and DeA_Kod='" & col.ColumnName.Trim.Replace("'", "''") & "'")

                            Try
                                Wyposazenie_Atrybut = Wyposazenie_Atrybuty.Item("SrA_DeAId=" & atrybutDef.ID)
                                If __Data.Columns.Contains("Aktualizuj") AndAlso row.Item("Aktualizuj").ToString.Trim = "1" Then
                                    If IsNumeric(row.Item(col.ColumnName.Trim).ToString.Trim) Then
                                        Wyposazenie_Atrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim.Replace(",", ".")
                                    Else
                                        Wyposazenie_Atrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim
                                    End If
                                End If

                            Catch ex As Exception
                                nowyAtrybut = Wyposazenie.TrwaleAtrybuty.AddNew()
                                nowyAtrybut.WypID = Wyposazenie.ID
                                nowyAtrybut.DefAtrybut = atrybutDef

                                If IsNumeric(row.Item(col.ColumnName.Trim).ToString.Trim) Then
                                    nowyAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim.Replace(",", ".")
                                Else
                                    nowyAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim
                                End If

                            End Try

                        Catch ex As Exception
                            Komun("#C        Brak definicji atrybutu:" & col.ColumnName.Trim & " => " & ex.Message)
                        End Try

                        ile = ile + 1


                        If ile > 20 Then
                            Try
                                Zapis_Sesji()
                                JK_Redukuj_Pamiec()
                                ile = 0
                            Catch ex As Exception
                                Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                                Exit Sub
                            End Try

                        End If

                    End If

                Next

                Try
                    Zapis_Sesji()
                    JK_Redukuj_Pamiec()
                    ile = 0
                Catch ex As Exception
                    Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                    Exit Sub
                End Try

            Catch ex As Exception
                Komun("#C     Brak Wyposażenia:" & row.Item("Kod").ToString.Trim.ToUpper)
            End Try

        Next

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub

    ''' <summary>
    ''' Sets contractor attributes from rows of Kod, Atrybut and Wartosc, using definitions with
    ''' DeA_Typ = 2 only. Values are written through one of three conversions: numeric text has
    ''' commas replaced with dots, date-format definitions (Format 4) go through
    ''' JK_Data_to_Data_Clarion, and anything else is stored as trimmed text. The session is saved
    ''' after every 21 rows and at the end.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Knt_Pionowo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0
        Dim atrybutDef As CDNTwrb1.DefAtrybut

        For Each row As DataRow In __Data.Rows

            Komun("     Kontrahent:" & row.Item("Kod").ToString.Trim.ToUpper & "   atrybut:" & row.Item("Atrybut").ToString.Trim & "    wartość:" & row.Item("Wartosc").ToString.Trim)

            Try
                ' The contractor is looked up by Knt_Kod. The code is upper-cased, and quotes are
                ' doubled.
                Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                KntAtrybuty = Kontrahent.Atrybuty

                atrybutDef = Atrybuty.Item("DeA_Typ = 2 and DeA_Kod='" & row.Item("Atrybut").ToString.Trim.Replace("'", "''") & "'")

                Try
                    KntAtrybut = KntAtrybuty.Item("KnA_DeAId=" & atrybutDef.ID)
                    If __Data.Columns.Contains("Aktualizuj") AndAlso row.Item("Aktualizuj").ToString.Trim = "1" Then
                        If IsNumeric(row.Item("Wartosc").ToString.Trim) Then
                            KntAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim.Replace(",", ".")
                        ElseIf atrybutDef.Format = 4 Then
                            KntAtrybut.Wartosc = JK_Data_to_Data_Clarion(row.Item("Wartosc").ToString.Trim)
                        Else
                            KntAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim
                        End If

                    End If

                Catch ex As Exception
                    Try
                        KntAtrybut = Kontrahent.Atrybuty.AddNew()
                        ' Both the definition ID and the definition object are set on the new
                        ' entry. The fixed-asset and equipment importers set only DefAtrybut.
                        KntAtrybut.DeAID = atrybutDef.ID
                        KntAtrybut.DefAtrybut = atrybutDef


                        If IsNumeric(row.Item("Wartosc").ToString.Trim) Then
                            KntAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim.Replace(",", ".")
                        ElseIf atrybutDef.Format = 4 Then
                            KntAtrybut.Wartosc = JK_Data_to_Data_Clarion(row.Item("Wartosc").ToString.Trim)
                        Else
                            KntAtrybut.Wartosc = row.Item("Wartosc").ToString.Trim
                        End If

                    Catch ex2 As Exception
                        Komun("#C        Brak definicji atrybutu:" & row.Item("Atrybut").ToString.Trim & " => " & ex2.Message)
                    End Try

                End Try

                ile = ile + 1

                If ile > 20 Then
                    Try
                        Zapis_Sesji()
                        JK_Redukuj_Pamiec()
                        ile = 0
                    Catch ex As Exception
                        Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                        Exit Sub
                    End Try

                End If

            Catch ex As Exception
                Komun("#C     Brak Kontrahenta:" & row.Item("Kod").ToString.Trim.ToUpper & " => " & ex.Message)
            End Try

        Next

        Try
            Zapis_Sesji()
            JK_Redukuj_Pamiec()
            ile = 0
        Catch ex As Exception
            Komun("#CBłąd zapisu do bazy! Przerywam impoort! => " & ex.Message)
            Exit Sub
        End Try

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub


    ''' <summary>
    ''' Horizontal contractor import. Every column except KOD and AKTUALIZUJ is a DeA_Typ = 2
    ''' definition code, and values use the same numeric, date and text conversions as the vertical
    ''' variant. The session is saved after every 21 cells and after each contractor, and a failed
    ''' save ends the import.
    ''' </summary>
    Public Sub Dodaj_Atrybuty_Knt_Poziomo()

        Komun("Dodaję atrybuty...")

        If demo Then
            Komun("#PWersja demo importuje tylko 5 pozycji!")
        End If

        Dim ile As Integer = 0
        Dim atrybutDef As CDNTwrb1.DefAtrybut

        For Each row As DataRow In __Data.Rows

            Komun("     Kontrahent:" & row.Item("Kod").ToString.Trim.ToUpper)

            Try

                Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod = '" & row.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") & "'")

                KntAtrybuty = Kontrahent.Atrybuty

                For Each col As DataColumn In __Data.Columns

                    If col.ColumnName.ToUpper.Trim <> "KOD" And col.ColumnName.ToUpper.Trim <> "AKTUALIZUJ" Then

                        Komun("        atrybut:" & col.ColumnName.Trim & "    wartość:" & row.Item(col.ColumnName.Trim).ToString.Trim)
                        Try

                            atrybutDef = Atrybuty.Item("DeA_Typ = 2 and DeA_Kod='" & col.ColumnName.Trim.Replace("'", "''") & "'")

                            Try

                                KntAtrybut = KntAtrybuty.Item("KnA_DeAId=" & atrybutDef.ID)
                                If __Data.Columns.Contains("Aktualizuj") AndAlso row.Item("Aktualizuj").ToString.Trim = "1" Then
                                    If IsNumeric(row.Item(col.ColumnName.Trim).ToString.Trim) Then
                                        KntAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim.Replace(",", ".")
                                    ElseIf atrybutDef.Format = 4 Then
                                        KntAtrybut.Wartosc = JK_Data_to_Data_Clarion(row.Item(col.ColumnName.Trim).ToString.Trim)
                                    Else
                                        KntAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim
                                    End If
                                End If

                            Catch ex As Exception

                                ' No inner Try surrounds AddNew here. A failure to add the entry
                                ' is reported by the Catch below, under the missing-definition
                                ' message with ex.Message appended, and the cell still counts
                                ' toward the batch.
                                KntAtrybut = Kontrahent.Atrybuty.AddNew()
                                KntAtrybut.DeAID = atrybutDef.ID
                                KntAtrybut.DefAtrybut = atrybutDef

                                If IsNumeric(row.Item(col.ColumnName.Trim).ToString.Trim) Then
                                    KntAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim.Replace(",", ".")
                                ElseIf atrybutDef.Format = 4 Then
                                    KntAtrybut.Wartosc = JK_Data_to_Data_Clarion(row.Item(col.ColumnName.Trim).ToString.Trim)
                                Else
                                    KntAtrybut.Wartosc = row.Item(col.ColumnName.Trim).ToString.Trim
                                End If

                            End Try

                        Catch ex As Exception
                            Komun("#C        Brak definicji atrybutu:" & col.ColumnName.Trim & " => " & ex.Message)
                        End Try

                        ile = ile + 1

                        If ile > 20 Then
                            Try
                                Zapis_Sesji()
                                JK_Redukuj_Pamiec()
                                ile = 0
                            Catch ex As Exception
                                Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                                Exit Sub
                            End Try

                        End If

                    End If


                Next

                Try
                    Zapis_Sesji()
                    JK_Redukuj_Pamiec()
                    ile = 0
                Catch ex As Exception
                    Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                    Exit Sub
                End Try

            Catch ex As Exception
                Komun("#C     Brak Kontrahenta:" & row.Item("Kod").ToString.Trim.ToUpper)
            End Try

        Next

        Komun("Zakończyłem dodawanie atrybutów.")

    End Sub


End Module
