Public Class frmTool_B
    Public Shared strToolNameA As String = "", strToolNameB As String = ""
    Public Shared usedPDs As Short = 3
End Class
