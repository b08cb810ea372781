' Gives back the memory that a closed form held.
Public Class clsMemory
    Public Sub New()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class
