''' <summary>
''' Holds a lock on the COM server singleton for each instance's lifetime, releasing it at
''' finalization.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public MustInherit Class ReferenceCountedObject

    Public Sub New()
        ExeCOMServer.Instance.Lock()
    End Sub

    Protected Overrides Sub Finalize()
        Try
            ExeCOMServer.Instance.Unlock()
        Finally
            MyBase.Finalize()
        End Try
    End Sub

End Class
