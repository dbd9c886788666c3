Imports JK_Bibliotekax_4

''' <summary>
''' The export selection window: the items of one kind in the logged company, to tick. OK gives
''' the SQL condition on their ids that the export adds to its WHERE (wynik_zaznaczen).
''' </summary>
Public Class Form2

    Public Enum Typ_Eksportu_Enum
        Towary
        SrodkiTrwale
        Wyposazenie
        Kontrahenci
    End Enum

    Public Typ_Eksportu As Typ_Eksportu_Enum
    Public wynik_zaznaczen As String = ""

    ' The id column, code column, name column and table of each kind.
    Private ReadOnly Kolumny As New Dictionary(Of Typ_Eksportu_Enum, String()) From {
        {Typ_Eksportu_Enum.Towary, {"Twr_TwrId", "Twr_Kod", "Twr_Nazwa", "CDN.Towary"}},
        {Typ_Eksportu_Enum.SrodkiTrwale, {"SrT_SrTID", "SrT_NrInwent", "SrT_Nazwa", "CDN.Trwale"}},
        {Typ_Eksportu_Enum.Wyposazenie, {"Wyp_WypID", "Wyp_NrInwent", "Wyp_Nazwa", "CDN.Wyposazenie"}},
        {Typ_Eksportu_Enum.Kontrahenci, {"Knt_KntId", "Knt_Kod", "Knt_Nazwa1", "CDN.Kontrahenci"}}}
    Private ReadOnly Identyfikatory As New List(Of Object)

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim k() As String = Kolumny(Typ_Eksportu)
        Text = "Eksport atrybutów: " & Name
        For Each row As DataRow In Tabela_Select(k(0) & ", " & k(1) & ", " & k(2), k(3), "", k(1), False, 0).Rows
            Identyfikatory.Add(row.Item(0))
            CheckedListBox_Pozycje.Items.Add(row.Item(1) & "   " & row.Item(2))
        Next
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        If CheckedListBox_Pozycje.CheckedIndices.Count = 0 Then
            Komun("#PZaznacz pozycje do eksportu.")
            Return
        End If
        wynik_zaznaczen = Kolumny(Typ_Eksportu)(0) & " IN (" & String.Join(", ", CheckedListBox_Pozycje.CheckedIndices.Cast(Of Integer).Select(Function(i) Identyfikatory(i))) & ")"
        DialogResult = DialogResult.OK
    End Sub

End Class
