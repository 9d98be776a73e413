Public Class Line_GSK980New
    Inherits lineAll
    Public Shared G7X As Short
    Public Shared isG70, M98, isG65, isG65_Oi As Boolean
    Public GOther As String = ""
    Public clsG71_1a As New ClsG71
    Public clsG72_1 As New ClsG72
    Public clsG73_1 As New ClsG73
    Public Sub New()
    End Sub
    Public Sub New(ByVal _cmdLine As String)
        cmdLine = _cmdLine
        doCmdLine()
    End Sub
    Public Overridable Sub Main()
    End Sub
    Public Overrides Sub findG(ByVal Gcode As String)
    End Sub
    Friend Overrides Sub setData()
        keyWords = "IF WHILE"
    End Sub
    Public Sub doG28()
    End Sub
    Public Sub doG50()
    End Sub
End Class
