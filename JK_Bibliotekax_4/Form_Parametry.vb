''' <summary>
''' The parameters window: every parameter registered in MyApp_Par_Dodatkowe under its group, in a
''' text box or, for Text_ListBox, a list of its values; "Zapisz" keeps them in the registry.
''' </summary>
Public Class Form_Parametry
    Inherits Form

    ''' <summary>
    ''' Maps each parameter name to the control that edits it. The Zapisz handler walks this map to
    ''' write every value back, so a control added in the loop but not entered here would never be
    ''' saved.
    ''' </summary>
    Private ReadOnly Pola As New Dictionary(Of String, Control)

    Public Sub New()
        Text = "Parametry"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ' Running top of the next row: it grows by 24 px after a group heading and by 28 after
        ' each parameter, and its final value places the buttons and sets the window height.
        Dim y As Integer = 10
        ' GroupBy keeps the groups in the order their first parameter appears in Lista, and keeps
        ' the parameters of each group in registration order.
        For Each grupa In MyApp_Par_Dodatkowe.Lista.GroupBy(Function(p) p.Grupa)
            Controls.Add(New Label With {.Text = grupa.Key, .Font = New Font(Font, FontStyle.Bold), .Location = New Point(10, y), .AutoSize = True})
            y += 24
            For Each parametr In grupa
                Controls.Add(New Label With {.Text = parametr.Nazwa, .Location = New Point(20, y + 3), .Size = New Size(450, 20)})
                Dim pole As Control
                If parametr.Typ = MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Text_ListBox Then
                    Dim lista As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                    lista.Items.AddRange(parametr.Wartosci)
                    ' When the stored value is not one of Wartosci, nothing is selected, and
                    ' Zapisz then writes the list's empty Text.
                    lista.SelectedItem = Rejestr_Odczytaj(parametr.Nazwa, False)
                    pole = lista
                Else
                    pole = New TextBox With {.Text = Rejestr_Odczytaj(parametr.Nazwa, False)}
                End If
                pole.Location = New Point(480, y)
                pole.Width = 250
                Controls.Add(pole)
                Pola(parametr.Nazwa) = pole
                y += 28
            Next
        Next
        Dim zapisz As New Button With {.Text = "Zapisz", .Location = New Point(550, y + 10), .DialogResult = DialogResult.OK}
        Dim anuluj As New Button With {.Text = "Anuluj", .Location = New Point(655, y + 10), .DialogResult = DialogResult.Cancel}
        ' Stores each control's Text under its parameter name in the current user's key (False).
        ' The dialog closes with OK only after this handler returns, and Anuluj writes nothing.
        AddHandler zapisz.Click, Sub()
                                     For Each pole In Pola
                                         Rejestr_Zapisz(pole.Key, pole.Value.Text, False)
                                     Next
                                 End Sub
        Controls.AddRange({zapisz, anuluj})
        AcceptButton = zapisz
        CancelButton = anuluj
        ' y + 45 leaves room for the buttons placed at y + 10. Width 740 covers the fields, which
        ' end at 480 + 250 = 730.
        ClientSize = New Size(740, y + 45)
    End Sub

End Class
