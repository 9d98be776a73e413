Public Class frmTime
    Public Shared onlyTime As Boolean
    Public Shared rapidV As Single = 4000, rapidVx As Single = 2000
    Public Shared GTimes As Long, changeToolTimes As Long
    Public Shared allTime As Single
End Class
