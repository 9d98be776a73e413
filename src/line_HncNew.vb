Public Class line_HncNew
    Inherits Line_GSK980New
End Class
