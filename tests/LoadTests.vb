Imports Xunit

''' <summary>"Otwórz plik XLS": the file dialog answered as a user would, then the sheet loaded.</summary>
Public Class LoadTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts with its own data folder, an
    ''' empty status log and a newly made main window.
    ''' </summary>
    Private ReadOnly Okno As JK_OPT_Atrybuty.Form1 = Okno_Glowne()

    ''' <summary>Picks the file in the file dialog (Nothing: Cancel) and clicks "Otwórz plik XLS".</summary>
    Private Sub Wczytaj(plik As String)
        ' The answer is registered before the click: its 50 ms timer keeps polling until a visible
        ' Form is open, then answers that newest one.
        Odpowiedz(Of Form)(Sub(dialog)
                               If plik Is Nothing Then
                                   Kliknij(dialog, "Cancel")
                               Else
                                   ' The file-name box is the ComboBox that shows the "*.xls"
                                   ' filter; an absolute path under the test output folder is
                                   ' typed over it, and First throws if no such box exists.
                                   dialog.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "*.xls").Text = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, plik)
                                   Kliknij(dialog, "Open")
                               End If
                           End Sub)
        Okno.Button_Wczytaj.PerformClick()
    End Sub

    ''' <summary>
    ''' Each row pairs a sample workbook, the name of the mode's radio button and a query that reads
    ''' back one value the import should have written.
    ''' </summary>
    <Theory>
    <InlineData("JK_OPT_Atrybuty.xls", "RadioButton_Towary_Pionowo", "SELECT TKA_WartoscTxt FROM CDN.TwrKntAtrybuty WHERE TKA_PodmiotId = 1")>
    <InlineData("JK_OPT_Atrybuty_Poziomo.xls", "RadioButton_Towary_Poziomo", "SELECT TwA_WartoscTxt FROM CDN.TwrAtrybuty WHERE TwA_TwrId = 3 AND TwA_DeAId = 1")>
    <InlineData("JK_OPT_Atrybuty_Lista.xls", "RadioButton_Import_Lista", "SELECT DAE_Wartosc FROM CDN.DefAtrElem WHERE DAE_Lp = 3")>
    <InlineData("JK_OPT_Atrybuty_Kontrahenta_Poziomo.xls", "RadioButton_Towaru_Kontrahenta", "SELECT KnA_WartoscTxt FROM CDN.KntAtrybuty WHERE KnA_PodmiotId = 2 AND KnA_DeAId = 5")>
    <InlineData("JK_OPT_Atrybuty_ST_Pionowo.xls", "RadioButton_ST_Pionowo", "SELECT SrA_WartoscTxt FROM CDN.TrwaleAtrybuty WHERE SrA_SrTId = 3")>
    <InlineData("JK_OPT_Atrybuty_ST_Poziomo.xls", "RadioButton_ST_Poziomo", "SELECT SrA_WartoscTxt FROM CDN.TrwaleAtrybuty WHERE SrA_SrTId = 2 AND SrA_DeAId = 8")>
    <InlineData("JK_OPT_Atrybuty_Wyp_Pionowo.xls", "RadioButton_Wyp_Pionowo", "SELECT SrA_WartoscTxt FROM CDN.TrwaleAtrybuty WHERE SrA_WypID = 3")>
    <InlineData("JK_OPT_Atrybuty_Wyp_Poziomo.xls", "RadioButton_Wyp_Poziomo", "SELECT SrA_WartoscTxt FROM CDN.TrwaleAtrybuty WHERE SrA_WypID = 2 AND SrA_DeAId = 8")>
    <InlineData("JK_OPT_Atrybuty_Knt_Pionowo.xls", "RadioButton_Kontrahenta_Pionowo", "SELECT KnA_WartoscTxt FROM CDN.KntAtrybuty WHERE KnA_PodmiotId = 3 AND KnA_DeAId = 6")>
    <InlineData("JK_OPT_Atrybuty_Knt_Poziomo.xls", "RadioButton_Kontrahenta_Poziomo", "SELECT KnA_WartoscTxt FROM CDN.KntAtrybuty WHERE KnA_PodmiotId = 3 AND KnA_DeAId = 5")>
    Public Sub A_sample_sheet_loads_and_imports(plik As String, tryb As String, sql As String)
        Wczytaj(plik)
        Assert.True(Okno.Button_Zapisz.Enabled)
        Assert.NotEmpty(JK_OPT_Atrybuty.GenerujDokumenty.__Data.Rows)
        ' Controls looks the button up by name; a name missing from GroupBox1 casts to Nothing and
        ' the assignment then throws.
        CType(Okno.GroupBox1.Controls(tryb), RadioButton).Checked = True
        Okno.Button_Zapisz.PerformClick()
        ' Wartosc gives "" when the query returns no row, so this needs at least one row with a
        ' non-empty first value.
        Assert.NotEqual("", Wartosc(sql))
        ' Log joins all status lines, so no line may contain "Brak".
        Assert.DoesNotContain("Brak", Log())
    End Sub

    <Fact>
    Public Sub Cancel_or_a_file_without_the_sheet_leaves_the_import_disabled()
        ' A good load comes first, so the next assertion shows that Cancel turns the import off
        ' again.
        Wczytaj("JK_OPT_Atrybuty.xls")
        Wczytaj(Nothing)
        Assert.False(Okno.Button_Zapisz.Enabled)
        Wczytaj("Bez_Arkusza_Atrybuty.xls")
        Assert.False(Okno.Button_Zapisz.Enabled)
        ' The status log has to name the missing sheet.
        Assert.Contains("Atrybuty$", Log())
    End Sub

End Class
