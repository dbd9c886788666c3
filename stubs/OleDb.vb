' STAND-IN for Excel's OLE DB driver (Microsoft.ACE.OLEDB.12.0), which Mono does not have
' (System.Data.OleDb is not implemented there). It reads the workbook named by Data Source with
' ExcelDataReader: "SELECT [TOP n] * FROM [Sheet$]" gives the rows of that sheet, the first row
' being the column names (HDR=YES). A missing file or sheet throws, as the driver does.
Imports System.Text.RegularExpressions
Imports ExcelDataReader

Namespace OleDb

    Public Class OleDbConnection
        Inherits System.ComponentModel.Component

        Friend Plik As String

        Public Sub New(connectionString As String)
            Plik = Regex.Match(connectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim
        End Sub

        Public Sub Open()
            If Not IO.File.Exists(Plik) Then Throw New IO.FileNotFoundException("Nie można odnaleźć pliku '" & Plik & "'.")
        End Sub

        ''' <summary>
        ''' Close does nothing in this stub, unlike OleDbConnection.Close, which closes the
        ''' connection; Fill opens the file anew on each call.
        ''' </summary>
        Public Sub Close()
        End Sub

    End Class

    Public Class OleDbCommand
        Inherits System.ComponentModel.Component

        Friend ReadOnly Tekst As String
        Friend ReadOnly Polaczenie As OleDbConnection

        Public Sub New(tekst As String, polaczenie As OleDbConnection)
            Me.Tekst = tekst
            Me.Polaczenie = polaczenie
        End Sub

    End Class

    Public Class OleDbDataAdapter
        Inherits System.ComponentModel.Component

        Private ReadOnly Polecenie As OleDbCommand

        Public Sub New(polecenie As OleDbCommand)
            Me.Polecenie = polecenie
        End Sub

        Public Function Fill(tabela As DataTable) As Integer
            ' Only SELECT [TOP n] * FROM [Sheet$] is accepted, and the first row always gives the
            ' column names, even with HDR=NO, which the ACE driver honours.
            Dim zapytanie As Match = Regex.Match(Polecenie.Tekst, "^\s*SELECT\s+(?:TOP\s+(\d+)\s+)?\*\s+FROM\s+\[([^\]]+)\$\]", RegexOptions.IgnoreCase)
            If Not zapytanie.Success Then Throw New InvalidOperationException("Nieobsługiwane zapytanie: " & Polecenie.Tekst)
            Dim arkusz As String = zapytanie.Groups(2).Value
            Dim ile As Integer = If(zapytanie.Groups(1).Success, CInt(zapytanie.Groups(1).Value), Integer.MaxValue)
            Using plik As IO.Stream = IO.File.OpenRead(Polecenie.Polaczenie.Plik), czytnik As IExcelDataReader = ExcelReaderFactory.CreateReader(plik)
                Do Until String.Equals(czytnik.Name, arkusz, StringComparison.OrdinalIgnoreCase)
                    If Not czytnik.NextResult() Then Throw New InvalidOperationException("Silnik bazy danych Microsoft Access nie może odnaleźć obiektu '" & arkusz & "$'.")
                Loop
                If Not czytnik.Read() Then Return 0
                For i As Integer = 0 To czytnik.FieldCount - 1
                    tabela.Columns.Add(If(czytnik.GetValue(i), "F" & (i + 1)).ToString, GetType(Object))
                Next
                Dim dodane As Integer = 0
                Do While dodane < ile AndAlso czytnik.Read()
                    Dim wartosci(czytnik.FieldCount - 1) As Object
                    Dim pusty As Boolean = True
                    For i As Integer = 0 To czytnik.FieldCount - 1
                        wartosci(i) = If(czytnik.GetValue(i), DBNull.Value)
                        If Not IsDBNull(wartosci(i)) Then pusty = False
                    Next
                    If Not pusty Then
                        tabela.Rows.Add(wartosci)
                        dodane += 1
                    End If
                Loop
                Return dodane
            End Using
        End Function

    End Class

End Namespace
