Public Class line_Gsk928New
    Inherits Line_GSK980New
    Public Sub M9897()
    End Sub
End Class
