Imports JK_OPT_Atrybuty

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>What the tests share: a fresh copy of the demo data, the main window as the program
''' makes it, answers to the windows a user would answer, and reads of the company database.</summary>
Public Module Pomocnik

    ''' <summary>A new data folder with the demo catalogs, for the SQL Server stand-in.</summary>
    Public Function Nowe_Dane(Optional zKatalogami As Boolean = True) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "jk_testy_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        If zKatalogami Then
            For Each plik In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dane"), "*.sql")
                IO.File.Copy(plik, IO.Path.Combine(folder, IO.Path.GetFileName(plik)))
            Next
        End If
        Environment.SetEnvironmentVariable("OPTIMA_SQL_DANE", folder)
        Return folder
    End Function

    ''' <summary>The main window on fresh data and an empty log, made and shown as the program does (My.Forms.Form1).</summary>
    Public Function Okno_Glowne() As Form1
        Nowe_Dane()
        Form_Status.Lista.Items.Clear()
        If JK_OPT_Atrybuty.My.MyProject.Forms.Form1 IsNot Nothing Then JK_OPT_Atrybuty.My.MyProject.Forms.Form1.Dispose()
        JK_OPT_Atrybuty.My.MyProject.Forms.Form1 = Nothing
        Dim okno As Form1 = JK_OPT_Atrybuty.My.MyProject.Forms.Form1
        okno.Show()
        Return okno
    End Function

    ''' <summary>Answers the newest window of type T once it is open, as a user would.</summary>
    Public Sub Odpowiedz(Of T As Form)(odpowiedz As Action(Of T))
        Dim zegar As New Timer With {.Interval = 50}
        AddHandler zegar.Tick, Sub()
                                   Dim okno As T = Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f.Visible)
                                   If okno Is Nothing Then Return
                                   zegar.Dispose()
                                   odpowiedz(okno)
                               End Sub
        zegar.Start()
    End Sub

    Public Sub Kliknij(okno As Control, tekst As String)
        For Each c As Control In okno.Controls
            If TypeOf c Is Button AndAlso c.Text = tekst Then
                CType(c, Button).PerformClick()
                Return
            End If
            Kliknij(c, tekst)
        Next
    End Sub

    ''' <summary>The rows of a query on the demo company's database.</summary>
    Public Function Baza(sql As String) As DataTable
        Using polaczenie As New SqlClient.SqlConnection("Initial Catalog=CDN_Firma_Demo")
            polaczenie.Open()
            Dim tabela As New DataTable
            Call New SqlClient.SqlDataAdapter(New SqlClient.SqlCommand(sql, polaczenie)).Fill(tabela)
            Return tabela
        End Using
    End Function

    ''' <summary>The log lines of the status window.</summary>
    Public Function Log() As String
        Return String.Join(vbLf, Form_Status.Lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

End Module

Public Module Arkusze

    ''' <summary>A sheet as the Excel driver gives it: the first row holds the column names.</summary>
    Public Function Arkusz(ParamArray wiersze()() As Object) As DataTable
        Dim tabela As New DataTable
        For Each nazwa In wiersze(0)
            tabela.Columns.Add(nazwa.ToString, GetType(Object))
        Next
        For Each wiersz In wiersze.Skip(1)
            tabela.Rows.Add(wiersz)
        Next
        Return tabela
    End Function

    ''' <summary>Imports the sheet in the main window with the mode's radio button checked.</summary>
    Public Sub Importuj(okno As JK_OPT_Atrybuty.Form1, tryb As RadioButton, arkusz As DataTable)
        JK_OPT_Atrybuty.GenerujDokumenty.__Data = arkusz
        tryb.Checked = True
        okno.Button_Zapisz.Enabled = True
        okno.Button_Zapisz.PerformClick()
    End Sub

    ''' <summary>The first value of a query on the demo company's database, as text ("" when none).</summary>
    Public Function Wartosc(sql As String) As String
        Dim tabela As DataTable = Baza(sql)
        Return If(tabela.Rows.Count = 0, "", tabela.Rows(0)(0).ToString)
    End Function

End Module
