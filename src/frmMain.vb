Public Class frmMain
    Public bDn As Single = 50, bDn_in As Single, bLn As Single = 100, bLn_in As Single
    Public per As Single = 4
    Public offL As Single = 20, offL_0 As Single = 20, offHD As Single = 10
    Public refD As Single = 100, refL As Single = 50
    Public frmPrg1 As New frmPrg
    Public clsRunPrg1 As ClsRunPrg, clsRunPrg_sub As ClsRunPrg
    Public clstool1 As Object
    Public gr, gr1 As Graphics
    Public workType As Short
    Public running As Boolean
    Public Sub ext()
    End Sub
End Class
