' STAND-IN for Microsoft SQL Server and its client classes (System.Data.SqlClient), which this
' machine does not have. Each catalog (Initial Catalog) is an SQLite file <catalog>.db in the data
' folder (environment variable OPTIMA_SQL_DANE, else the folder "dane" beside this assembly), made
' from <catalog>.sql there on first use; it is attached as CDN, so "CDN.Towary" works. The T-SQL
' that the program sends is turned into SQLite's dialect by Na_SQLite.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace SqlClient

    Public Class SqlConnection
        Inherits System.ComponentModel.Component

        Friend Polaczenie As SqliteConnection
        Public Property ConnectionString As String

        Public Sub New(Optional connectionString As String = "")
            Me.ConnectionString = connectionString
        End Sub

        Private Shared Function Folder_Danych() As String
            Dim folder As String = Environment.GetEnvironmentVariable("OPTIMA_SQL_DANE")
            If String.IsNullOrEmpty(folder) Then folder = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SqlConnection).Assembly.Location), "dane")
            Return folder
        End Function

        ''' <summary>Opens the catalog named by Initial Catalog, as the server would; a catalog
        ''' that does not exist fails as it does on the server.</summary>
        Public Sub Open()
            Dim parametry As New Data.Common.DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim katalog As String = If(parametry.ContainsKey("Initial Catalog"), parametry("Initial Catalog").ToString, "")
            Dim folder As String = Folder_Danych()
            Dim plik As String = IO.Path.Combine(folder, katalog & ".db")
            Dim skrypt As String = IO.Path.Combine(folder, katalog & ".sql")
            Dim nowy As Boolean = Not IO.File.Exists(plik)
            If katalog = "" Or (nowy And Not IO.File.Exists(skrypt)) Then
                Throw New Exception("Cannot open database """ & katalog & """ requested by the login. The login failed.")
            End If
            Polaczenie = New SqliteConnection("Data Source=:memory:")
            Polaczenie.Open()
            Using cmd As New SqliteCommand("ATTACH DATABASE @plik AS CDN", Polaczenie)
                cmd.Parameters.AddWithValue("@plik", plik)
                cmd.ExecuteNonQuery()
            End Using
            If nowy Then
                Using cmd As New SqliteCommand(IO.File.ReadAllText(skrypt), Polaczenie)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Sub Close()
            If Polaczenie IsNot Nothing Then Polaczenie.Dispose()
            Polaczenie = Nothing
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    Public Class SqlCommand
        Inherits System.ComponentModel.Component

        Friend Polecenie As New SqliteCommand

        Public Sub New(tekst As String, polaczenie As SqlConnection)
            Polecenie.CommandText = Na_SQLite(tekst)
            Polecenie.Connection = polaczenie.Polaczenie
        End Sub

        Public ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return Polecenie.Parameters
            End Get
        End Property

        Public Property CommandTimeout As Integer
            Get
                Return Polecenie.CommandTimeout
            End Get
            Set(value As Integer)
                Polecenie.CommandTimeout = value
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Polecenie.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Polecenie.ExecuteScalar()
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            Polecenie.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Turns the T-SQL that the program sends into SQLite's: TOP n and TOP(n) become
        ''' LIMIT n, "delete T where" gets its FROM, N'...' loses the N, SCOPE_IDENTITY() becomes
        ''' last_insert_rowid() and CDN.AtrybutDateTimeValue (a Clarion day number, counted from
        ''' 28 Dec 1800) becomes a date. String literals are left as they are.</summary>
        Public Shared Function Na_SQLite(tekst As String) As String
            Dim czesci() As String = Regex.Split(tekst, "('(?:[^']|'')*')")
            Dim limit As String = ""
            For i As Integer = 0 To czesci.Length - 1 Step 2
                Dim s As String = czesci(i)
                If i < czesci.Length - 1 Then s = Regex.Replace(s, "\bN$", "")
                If i = 0 Then
                    Dim top As Match = Regex.Match(s, "^\s*SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
                    If top.Success Then
                        limit = " LIMIT " & top.Groups(1).Value
                        s = "SELECT " & s.Substring(top.Length)
                    End If
                    s = Regex.Replace(s, "^\s*DELETE\s+(?!FROM\b)", "DELETE FROM ", RegexOptions.IgnoreCase)
                End If
                s = Regex.Replace(s, "\bSCOPE_IDENTITY\(\)", "last_insert_rowid()", RegexOptions.IgnoreCase)
                czesci(i) = Regex.Replace(s, "\bCDN\.AtrybutDateTimeValue\(", "date(2378857.5 + ", RegexOptions.IgnoreCase)
            Next
            Return String.Concat(czesci) & limit
        End Function

    End Class

    Public Class SqlDataAdapter
        Inherits System.ComponentModel.Component

        Private ReadOnly Polecenie As SqlCommand

        Public Sub New(polecenie As SqlCommand)
            Me.Polecenie = polecenie
        End Sub

        Public Function Fill(tabela As DataTable) As Integer
            Using adapter As New SqliteDataAdapter(Polecenie.Polecenie)
                Return adapter.Fill(tabela)
            End Using
        End Function

    End Class

End Namespace
