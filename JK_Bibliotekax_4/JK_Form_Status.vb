''' <summary>
''' The status window: the log lines of the program. The program creates it once; the lines go to
''' the one it created last. Closing it only hides it.
''' </summary>
Public Class JK_Form_Status
    Inherits Form

    Friend Shared Biezacy As JK_Form_Status
    Public ReadOnly Lista As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .HeaderStyle = ColumnHeaderStyle.None, .FullRowSelect = True}

    Public Sub New()
        Text = "Status"
        Size = New Size(640, 400)
        Lista.Columns.Add("", 1200)
        Controls.Add(Lista)
        Biezacy = Me
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class

Public Module Module_JK_Status

    ''' <summary>
    ''' Adds a line to the status window and shows it. A mark at the start colours the line and is
    ''' not shown: #C error, #P warning, #N and #Z success.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis(_Opis As String, _Z_Czasem As Boolean, _Opis_Dodatkowy As String, _Wyczysc As Boolean, _Bez_Pokazywania As Boolean)
        Dim okno As JK_Form_Status = JK_Form_Status.Biezacy
        If okno Is Nothing OrElse okno.IsDisposed Then Return
        If _Wyczysc Then okno.Lista.Items.Clear()
        Dim kolor As Color = Color.Black
        Select Case Left(_Opis, 2)
            Case "#C" : kolor = Color.Red
            Case "#P" : kolor = Color.DarkOrange
            Case "#N", "#Z" : kolor = Color.Green
        End Select
        Dim linia As ListViewItem = okno.Lista.Items.Add(If(_Z_Czasem, Now.ToString("HH:mm:ss "), "") & Bez_Znacznika(_Opis) & _Opis_Dodatkowy)
        linia.ForeColor = kolor
        linia.EnsureVisible()
        If Not _Bez_Pokazywania Then okno.Show()
    End Sub

    Friend Function Bez_Znacznika(_Opis As String) As String
        If {"#C", "#P", "#N", "#Z"}.Contains(Left(_Opis, 2)) Then Return _Opis.Substring(2)
        Return _Opis
    End Function

    ''' <summary>Start (True) and end (False) of a long operation: wait cursor, status window up.</summary>
    Public Sub JK_Powiedz(_Wlacz As Boolean)
        Cursor.Current = If(_Wlacz, Cursors.WaitCursor, Cursors.Default)
        If _Wlacz AndAlso JK_Form_Status.Biezacy IsNot Nothing Then
            JK_Form_Status.Biezacy.Show()
            JK_Form_Status.Biezacy.BringToFront()
        End If
    End Sub

End Module
