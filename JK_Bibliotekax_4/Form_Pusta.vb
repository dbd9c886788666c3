''' <summary>
''' The base window of the programs: a status strip at the top and one at the bottom with the
''' status label, and the options menu (right click) that opens the parameters window.
''' </summary>
Public Class Form_Pusta
    Inherits Form

    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top, .Visible = False}
    Public SS_Dolny As New StatusStrip With {.Visible = False}
    Public TSL_Status As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Public _Form_Opcje As ContextMenuStrip

    Public Sub New()
        _Form_Opcje = New ContextMenuStrip
        _Form_Opcje.Items.Add("Parametry...", Nothing, Sub() Call New Form_Parametry().ShowDialog(Me))
        ContextMenuStrip = _Form_Opcje
        SS_Dolny.Items.Add(TSL_Status)
        Controls.Add(SS_Gorny)
        Controls.Add(SS_Dolny)
    End Sub

End Class
