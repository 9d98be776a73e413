Public Class calC
    Public Shared Function calCircle(ByVal Dfrom As Single, ByVal Dto As Single, ByVal Lfrom As Single, ByVal Lto As Single, ByVal R As Single, ByVal dir As Short) As Single()
        Return New Single(3) {}
    End Function
End Class
