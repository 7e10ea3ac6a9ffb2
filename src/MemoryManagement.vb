Public Class MemoryManagement

    ''' <summary>
    ''' Frees unused memory through the managed collector, after the buttons are built or rebuilt.
    ''' </summary>
    Public Shared Sub FlushMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Class
