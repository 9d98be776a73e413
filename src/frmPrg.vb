Public Class frmPrg
    Public prgFileName As String = ""
End Class
