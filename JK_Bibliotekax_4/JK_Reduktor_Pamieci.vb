Public Module JK_Reduktor_Pamieci

    ''' <summary>Frees the memory that long imports and exports leave behind.</summary>
    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Module
