''' <summary>
''' 圆弧上一点相对圆心的偏移，以及运行暂停。
''' </summary>
Public Class Adr
    Public dL, dhD As Single
    ''' <summary>
    ''' angle 为弧度，从 +L 向 +半径方向量起；dL = Rc·cos，dhD = Rc·sin（半径单位）。
    ''' </summary>
    Public Sub New(ByVal angle As Single)
        dL = moveType.Rc * Math.Cos(angle)
        dhD = moveType.Rc * Math.Sin(angle)
    End Sub
    ''' <summary>
    ''' 暂停：m_Pause 置位时在此等待，遇急停或复位即退出。
    ''' </summary>
    Public Shared Sub Pause()
        Do While MdlVar.m_Pause
            My.Application.DoEvents()
            If MdlVar.Esp Or MdlVar.reset Then Exit Do
        Loop
    End Sub
End Class
