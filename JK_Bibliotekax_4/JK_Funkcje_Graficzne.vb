Public Module JK_Funkcje_Graficzne

    ''' <summary>The background of a message window.</summary>
    Public Enum _Tlo
        Pytanie
        Czerwone
    End Enum

    ''' <summary>The icon of a message window.</summary>
    Public Enum _Ikona
        Pytanie
        Blad
    End Enum

    ''' <summary>The picture on a button of a message window.</summary>
    Public Enum _Button_Ikona
        Default_
    End Enum

    ''' <summary>Highlights every control of the form (inside containers too) while the mouse is over it.</summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(_Kontrolka As Control)
        For Each c As Control In _Kontrolka.Controls
            If c.HasChildren Then
                JK_Dodaj_Handler_MouseEnter_Leave(c)
            Else
                Dim kontrolka As Control = c
                Dim kolor As Color
                AddHandler kontrolka.MouseEnter, Sub()
                                                     kolor = kontrolka.BackColor
                                                     kontrolka.BackColor = Color.LightSkyBlue
                                                 End Sub
                AddHandler kontrolka.MouseLeave, Sub() kontrolka.BackColor = kolor
            End If
        Next
    End Sub

End Module
