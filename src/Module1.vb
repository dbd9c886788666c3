' Reads the "Atrybuty" sheet of an Excel file the user picks into a DataTable, and writes
' attribute values onto contractors in the JK_OPT_Sesja session. Dodaj_Atrybuty_Kontrahenta
' expects GenerujDokumenty.__Data and GenerujDokumenty.Atrybuty to be filled beforehand, and
' reuses GenerujDokumenty fields as its working objects. Each row is matched to a contractor by
' its Kod column, and every other column is treated as an attribute code. Progress and errors go
' through Komun. The demo flag limits reading to 5 rows and the import to the first row.
Imports JK_Bibliotekax_4
Module Module1
    Public Form_Status As JK_Form_Status = New JK_Form_Status
    Public demo As Boolean = True
    Sub Komun(_opis As String)
        Form_Status_Dodaj_Opis(_opis, False, "", False, False)
        ' The #C and #P markers are stripped for the status label, so "#CBłąd x" shows as "Błąd
        ' x".
        Form1.TSL_Status.Text = _opis.Replace("#C", "").Replace("#P", "").Trim
    End Sub
    Function Wczytaj_XLS() As DataTable
        Dim _DT_XLS As New DataTable
        Dim res As DataTable = Nothing
        Dim ofd As New OpenFileDialog()
        ofd.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
        ofd.FileName = "*.xls"
        ofd.ShowDialog()
        ' If the dialog is cancelled, the "*.xls" placeholder stays in FileName, so nothing is
        ' read and Nothing is returned.
        If ofd.FileName <> "*.xls" And ofd.FileName <> "*.xlsx" Then
            Try
                ' HDR=YES makes the sheet's first row the column names, which later serve as
                ' attribute codes.
                Dim _Connection_to_File As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + ofd.FileName + ";Extended Properties='Excel 12.0;HDR=YES';"
                Dim _xCmd As String = "SELECT " & IIf(demo, " TOP  5 ", "") & " * FROM [" & "Atrybuty" & "$] "
                Using Sql_Connection As OleDb.OleDbConnection = _
                    New OleDb.OleDbConnection(_Connection_to_File)
                    Sql_Connection.Open()
                    Dim Sql_Command As OleDb.OleDbCommand = New OleDb.OleDbCommand(_xCmd, Sql_Connection)
                    Dim Sql_Adapter As OleDb.OleDbDataAdapter = _
                        New OleDb.OleDbDataAdapter(Sql_Command)
                    Sql_Adapter.Fill(_DT_XLS)
                    Sql_Adapter.Dispose()
                    Sql_Command.Dispose()
                    Sql_Connection.Close()
                    Sql_Connection.Dispose()
                End Using
                res = _DT_XLS
            Catch ex As Exception
                ' On any read failure res stays Nothing, so callers must check for it.
                Komun("#CBłąd " + ex.Message)
            End Try
        End If
        Return res
    End Function
    ''' <summary>
    ''' na zdefiniowanych kolumnach dodaje atrybuty
    ''' UWaga wycinane są przekazywane . na # - bo takie jest zapisane w Optimie
    ''' </summary>
    Sub Dodaj_Atrybuty_Kontrahenta()
        Komun("Dodaję atrybuty...")
        If demo = True Then Komun("#PWersja demo importuje atrybuty tylko 1 kontrahenta!")
        Dim Czy_Dodac_atr As Boolean = False

        For Each _rw As DataRow In GenerujDokumenty.__Data.Rows
            Komun("     Kontrahent: " + _rw.Item("Kod").ToString.Trim.ToUpper)
            Try
                ' Single quotes are doubled for the filter. If no contractor matches, control
                ' jumps to the outer Catch and that row is skipped.
                GenerujDokumenty.Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" + _rw.Item("Kod").ToString.Trim.ToUpper.Replace("'", "''") + "'")
                For Each col As DataColumn In GenerujDokumenty.__Data.Columns
                    Module_JK_Licencja._Czy_Wersja_Demo = Module_JK_Licencja._Czy_Wersja_Demo
                    ' Kod and DodajKolejny are control columns, not attributes.
                    If col.ColumnName.ToUpper.Trim <> "KOD" And col.ColumnName.ToUpper.Trim <> "DodajKolejny".ToUpper Then
                        Try
                            ' If no definition matches, the inner Catch logs it and the next
                            ' column is processed.
                            GenerujDokumenty.Atrybut = GenerujDokumenty.Atrybuty.Item("DeA_Kod='" + col.ColumnName.Trim.Replace("#", ".").Replace("'", "''") + "'")
                            GenerujDokumenty.KntAtrybuty = GenerujDokumenty.Kontrahent.Atrybuty
                            ' When DodajKolejny is "TAK" (trimmed, any case), a new attribute
                            ' entry is always added. Otherwise the existing entry is updated, and
                            ' one is added only if the lookup throws.
                            If GenerujDokumenty.__Data.Columns.Contains("DodajKolejny") = True AndAlso Not IsDBNull(_rw.Item("DodajKolejny")) AndAlso _rw.Item("DodajKolejny").ToString.ToUpper.Trim = "TAK" Then

                                GenerujDokumenty.KntAtrybut = GenerujDokumenty.KntAtrybuty.AddNew()
                                GenerujDokumenty.KntAtrybut.DefAtrybut = GenerujDokumenty.Atrybut
                                GenerujDokumenty.KntAtrybut.DeAID = GenerujDokumenty.Atrybut.ID
                            Else

                                Try
                                    GenerujDokumenty.KntAtrybut = GenerujDokumenty.KntAtrybuty.Item(" KnA_DeAID = " & GenerujDokumenty.Atrybut.ID)
                                Catch ex As Exception
                                    Komun("#P        dodaję atrybut (bo brakowało):" + GenerujDokumenty.Atrybut.Kod)
                                    GenerujDokumenty.KntAtrybut = GenerujDokumenty.KntAtrybuty.AddNew()
                                    GenerujDokumenty.KntAtrybut.DefAtrybut = GenerujDokumenty.Atrybut
                                    GenerujDokumenty.KntAtrybut.DeAID = GenerujDokumenty.Atrybut.ID
                                End Try

                            End If

                            ' A DBNull cell becomes an empty string here.
                            GenerujDokumenty.KntAtrybut.Wartosc = _rw.Item(col.ColumnName.Trim).ToString.Trim
                            Czy_Dodac_atr = True
                            Komun("#NOK!     atrybut: " + col.ColumnName.Trim + "    wartość: " + _rw.Item(col.ColumnName.Trim).ToString.Trim)
                        Catch ex As Exception
                            Komun("#C        Brak definicji atrybutu:" + col.ColumnName.Trim)
                        End Try
                    End If
                Next

                ' The session is saved once per contractor. Resetting the flag stops a later
                ' contractor with no valid columns from triggering a save.
                If Czy_Dodac_atr = True Then
                    Try
                        Komun("Zapisuję do bazy...")
                        JK_OPT_Sesja.Save()
                        JK_Redukuj_Pamiec()

                        Komun("#ZZapisano do bazy.")
                        Czy_Dodac_atr = False
                    Catch ex As Exception
                        Komun("#CBłąd zapisu do bazy! Przerywam impoort!")
                        ' A failed save ends the whole import, not just this contractor.
                        Exit Sub
                    End Try
                End If

            Catch ex As Exception
                Komun("#C     Brak kontrahenta: " + _rw.Item("Kod").ToString.Trim.ToUpper)
            End Try
            ' In demo mode only the first row is processed, whether or not it succeeded.
            If demo = True Then Exit For
        Next


        Komun("Zakończyłem dodawanie atrybutów.")
    End Sub
End Module
