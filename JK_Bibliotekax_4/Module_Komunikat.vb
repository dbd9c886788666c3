Public Module Module_Komunikat

    ''' <summary>Which button of the message window was pressed: the first, second or third.</summary>
    Public Enum JK_Komunikat_DialogResult_Enum
        Tak
        Nie
        Anuluj
    End Enum

    ''' <summary>
    ''' Shows the text ("||" starts a new line) in a message window with up to three buttons (those
    ''' with a text) and returns which one was pressed; closing the window counts as the third.
    ''' _Sekundy, _Wynik_Po_Czasie and _Przycisk_Domyslny (close by itself after so many seconds,
    ''' default button) take -1 for none, the only value the programs pass, and have no effect.
    ''' </summary>
    Public Function JK_Komunikat(_Tlo As _Tlo, _Ikona As _Ikona, _Tytul As String, _Tekst As String,
                                 _Przycisk1 As String, _Przycisk1_Ikona As _Button_Ikona,
                                 _Przycisk2 As String, _Przycisk2_Ikona As _Button_Ikona,
                                 _Na_Wierzchu As Boolean, _Sekundy As Integer, _Wynik_Po_Czasie As DialogResult, _Przycisk_Domyslny As Integer,
                                 _Przycisk3 As String, _Przycisk3_Ikona As _Button_Ikona, _Wlasciciel As Form) As JK_Komunikat_DialogResult_Enum
        Using okno As New JK_Form_Komunikat
            okno.Text = _Tytul
            okno.TopMost = _Na_Wierzchu
            okno.BackColor = If(_Tlo = _Tlo.Czerwone, Color.MistyRose, Color.AliceBlue)
            okno.Ikona.Image = If(_Ikona = _Ikona.Blad, SystemIcons.Error, SystemIcons.Question).ToBitmap
            okno.Tekst.Text = _Tekst.Replace("||", vbCrLf).Trim
            okno.Tekst.Size = TextRenderer.MeasureText(okno.Tekst.Text, okno.Tekst.Font, New Size(420, 0), TextFormatFlags.WordBreak) + New Size(8, 8)
            okno.ClientSize = New Size(Math.Max(320, okno.Tekst.Right + 20), Math.Max(okno.Ikona.Bottom, okno.Tekst.Bottom) + 12 + okno.Przyciski.Height)
            Dim wynik As JK_Komunikat_DialogResult_Enum = JK_Komunikat_DialogResult_Enum.Anuluj
            For Each przycisk In {(_Przycisk1, JK_Komunikat_DialogResult_Enum.Tak), (_Przycisk2, JK_Komunikat_DialogResult_Enum.Nie), (_Przycisk3, JK_Komunikat_DialogResult_Enum.Anuluj)}
                If przycisk.Item1 <> "" Then
                    Dim b As New Button With {.Text = przycisk.Item1, .AutoSize = True}
                    Dim ten = przycisk.Item2
                    AddHandler b.Click, Sub()
                                            wynik = ten
                                            okno.Close()
                                        End Sub
                    okno.Przyciski.Controls.Add(b)
                    okno.Przyciski.Controls.SetChildIndex(b, 0)
                End If
            Next
            okno.ShowDialog(_Wlasciciel)
            Return wynik
        End Using
    End Function

    ''' <summary>Logs the error (text and the exception's message) and shows it.</summary>
    Public Sub _Bledy_Obsluga_Komunikatow_Catch(_Opis As String, _ex As Exception, _Tlo As _Tlo, _Ikona As _Ikona)
        Form_Status_Dodaj_Opis(_Opis & " " & _ex.Message, False, "", False, False)
        JK_Komunikat(_Tlo, _Ikona, "Błąd", Bez_Znacznika(_Opis) & "||" & _ex.Message, "OK", _Button_Ikona.Default_, "", _Button_Ikona.Default_, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Default_, Nothing)
    End Sub

End Module

''' <summary>The message window of JK_Komunikat.</summary>
Public Class JK_Form_Komunikat
    Inherits Form

    Public ReadOnly Ikona As New PictureBox With {.Location = New Point(12, 12), .Size = New Size(32, 32)}
    Public ReadOnly Tekst As New Label With {.Location = New Point(56, 12)}
    Public ReadOnly Przyciski As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange({Ikona, Tekst, Przyciski})
    End Sub

End Class
