Public Class Adr
    Public dL, dhD As Single
    Public Sub New(ByVal angle As Single)
    End Sub
    Public Shared Sub Pause()
    End Sub
End Class
