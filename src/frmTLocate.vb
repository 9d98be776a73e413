Public Class frmTLocate
    Public Shared TLocate(3) As Point
    Public Shared tbSide As Single = 30
    Public Shared toolRotTime As Single = 3
End Class
