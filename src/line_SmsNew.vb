Public Class line_SmsNew
    Inherits Line_GSK980New
    Public Shared cName As String = ""
End Class
