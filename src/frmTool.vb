Public Class frmTool
    Public Shared strToolName As String = ""
End Class
