''' <summary>
''' Machining time: runs the current program with the time counted (onlyTime) and shows the total.
''' </summary>
Public Class frmTime
    Public Shared onlyTime As Boolean
    Public Shared rapidV As Single = 4000, rapidVx As Single = 2000   'Z、X快速移动速度 mm/min
    Public Shared GTimes As Long, changeToolTimes As Long
    Public Shared allTime As Single                                   '加工时间（秒）

    Private Sub frmTime_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtRapidV.Text = rapidV
        txtRapidVx.Text = rapidVx
    End Sub

    ''' <summary>
    ''' 计算加工时间：清零，运行当前程序并累计各段时间。
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If Not IsNumeric(txtRapidV.Text) Or Not IsNumeric(txtRapidVx.Text) Then
            MsgBox("快速移动速度必须是数字！", , "数控车模拟精灵提示：")
            Exit Sub
        End If
        rapidV = txtRapidV.Text
        rapidVx = txtRapidVx.Text
        moveTime.moveT = 0
        moveTime.lTotal = 0
        GTimes = 0
        changeToolTimes = 0
        onlyTime = True
        frmMain.runProgram()
        onlyTime = False
        allTime = moveTime.moveT
        lblTime.Text = "加工时间：" & Math.Round(allTime, 1) & " 秒" & vbCrLf & _
                       "程序段数：" & GTimes & vbCrLf & "换刀次数：" & changeToolTimes
    End Sub
End Class
