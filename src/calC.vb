''' <summary>
''' 圆弧计算：由起点、终点、半径和方向求圆心与起止角。
''' </summary>
Public Class calC
    ''' <summary>
    ''' 返回 (0) 圆心L，(1) 圆心半径（直径的一半），(2) 起点角，(3) 终点角。角度为弧度 0 到 2π，
    ''' 从 +L 向 +半径方向量起。dir 2 为 G02，3 为 G03（G03 向角度增大的方向转）。R 取小于半圆的那段圆弧。
    ''' 半径小于弦长的一半时提示，置 MdlVar.dataErr 并中止程序（frmMain.ext）。
    ''' </summary>
    Public Shared Function calCircle(ByVal Dfrom As Single, ByVal Dto As Single, ByVal Lfrom As Single, ByVal Lto As Single, ByVal R As Single, ByVal dir As Short) As Single()
        Dim arrR(3) As Single
        Dim x1, y1, x2, y2, dx, dy, c, h, cx, cy As Double
        x1 = Lfrom : y1 = Dfrom / 2
        x2 = Lto : y2 = Dto / 2
        dx = x2 - x1 : dy = y2 - y1
        c = Math.Sqrt(dx * dx + dy * dy)
        ' 半圆时 R 与半弦相等，单精度的舍入不算错误。
        If R < c / 2 - 0.001 Then
            MsgBox("圆弧半径太小，半径R" & R & "小于弦长的一半" & Format(c / 2, "0.###") & "！", , "数控车模拟精灵提示：")
            MdlVar.dataErr = True
            frmMain.ext()
            Return arrR
        End If
        h = R * R - c * c / 4
        If h < 0 Then h = 0
        h = Math.Sqrt(h)
        ' G03 的圆心在弦的左侧（由起点看向终点），G02 在右侧。
        If dir = 3 Then
            cx = (x1 + x2) / 2 - h * dy / c
            cy = (y1 + y2) / 2 + h * dx / c
        Else
            cx = (x1 + x2) / 2 + h * dy / c
            cy = (y1 + y2) / 2 - h * dx / c
        End If
        arrR(0) = cx
        arrR(1) = cy
        arrR(2) = angle(x1 - cx, y1 - cy)
        arrR(3) = angle(x2 - cx, y2 - cy)
        Return arrR
    End Function

    Private Shared Function angle(ByVal x As Double, ByVal y As Double) As Single
        Dim a As Double = Math.Atan2(y, x)
        If a < 0 Then a += 2 * Math.PI
        Return a
    End Function
End Class
