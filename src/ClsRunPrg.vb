''' <summary>
''' Runs a part program one line at a time through the interpreter chosen by My.Settings.ncType, and
''' keeps the three-line display on frmMain in step with it.
''' </summary>
Public Class ClsRunPrg
    Public prgFileName As String
    Public prgLines As String
    Public prgLns() As String
    Public isRunning As Boolean
    Public Waiting As Boolean
    Public runNumber As Integer
    Public ln

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reads the whole file at once and also stores the text in ClsPrj.subPrgLines, so the file is
    ''' read only here and not again by runPrg. Bare LF line ends become CR+LF.
    ''' </summary>
    Public Sub New(ByVal fname As String)
        Me.prgFileName = fname
        Dim strPrg As String
        strPrg = My.Computer.FileSystem.ReadAllText(Me.prgFileName)
        Me.prgLines = strPrg.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        ClsPrj.subPrgLines = Me.prgLines
    End Sub

    Public Sub runPrg()
        Try

            ' Splits on CR+LF, the line end that New gives every line, bare LF ones too.
            prgLns = Split(prgLines, vbCrLf)
            Me.isRunning = True
            Dim g98 As String = lineAll.mG_98, f0 As Single = lineAll.mF
            ' Cases 5, 6, 7 and any other value use the GSK980 interpreter. Cases 3 and 4 start in
            ' G99 with feed 0.15; all the others start in G98. A subprogram keeps its caller's mode and feed.
            Select Case My.Settings.ncType

                Case 0
                    ln = New Line_GSK980New
                    lineAll.mG_98 = "98"

                Case 1
                    ln = New line_Gsk928New
                    lineAll.mG_98 = "98"

                Case 8
                    ln = New Line_Gsk928TEaNew
                    lineAll.mG_98 = "98"
                    '上一个G71中的W2、U2也应该清除掉
                    Line_Gsk928TEaNew.G71U2 = 0.0
                    Line_Gsk928TEaNew.G71W2 = 0.0

                Case 2
                    ln = New line_HncNew
                    lineAll.mG_98 = "98"

                Case 3
                    ln = New line_SmsNew
                    lineAll.mG_98 = "99"
                    lineAll.mF = 0.15

                Case 4
                    ln = New line_FanucNew
                    lineAll.mG_98 = "99"
                    lineAll.mF = 0.15

                Case 5                      '华中一新
                    ln = New Line_GSK980New
                    lineAll.mG_98 = "98"

                Case 6                      '华中二新
                    ln = New Line_GSK980New
                    lineAll.mG_98 = "98"

                Case 7                      '凯恩帝
                    ln = New Line_GSK980New
                    lineAll.mG_98 = "98"

                Case Else
                    ln = New Line_GSK980New
                    lineAll.mG_98 = "98"
            End Select
            If Line_GSK980New.M98 Then lineAll.mG_98 = g98 : lineAll.mF = f0

            frmMain.Focus()

            ' The reset check comes first in each pass. It leaves by Exit Sub, so the end-of-run
            ' clearing and messages below are skipped.
            For runNumber = 0 To UBound(prgLns)
                If reset Then
                    If Not frmMain.clsRunPrg1.prgLines Is Nothing Then
                        frmMain.clsRunPrg1.prgLines = Nothing
                    End If
                    Line_GSK980New.isG65 = False
                    Line_GSK980New.isG65_Oi = False
                    line_HncNew.isG65 = False
                    line_HncNew.isG65_Oi = False
                    Exit Sub
                End If
                ' Only a truly empty line is skipped as blank. A line of spaces still goes to the
                ' interpreter.
                If prgLns(runNumber) = "" Or _
                Left(prgLns(runNumber), 1) = "/" Or _
                Left(prgLns(runNumber), 1) = ";" Or _
                Left(prgLns(runNumber), 1) = "(" Then
                    Continue For
                End If
                ' Dwell lines (a G04 or G4 word, not G40-G42) never reach the interpreter. They only
                ' pump events (speedMark + 1) times, two DoEvents each.
                If Array.IndexOf(Split(prgLns(runNumber), " "), "G04") >= 0 Or Array.IndexOf(Split(prgLns(runNumber), " "), "G4") >= 0 Then
                    For musi As Long = 0 To frmLathe.speedMark
                        My.Application.DoEvents()
                        My.Application.DoEvents()
                    Next
                Else
                    ln.cmdline = prgLns(runNumber)

                    ' TextBox2 shows the previous, current and next line. The first line gets a
                    ' leading blank line so the current line stays in the middle row.
                    If runNumber = 0 Then
                        '首句
                        frmMain.TextBox2.Text = vbCrLf & prgLns(runNumber) & If(runNumber < UBound(prgLns), vbCrLf & prgLns(runNumber + 1), "")
                        frmMain.lblLine.Text = prgLns(runNumber)
                    End If
                    If runNumber > 0 And runNumber < UBound(prgLns) Then
                        '中间句
                        frmMain.TextBox2.Text = prgLns(runNumber - 1) & vbCrLf & prgLns(runNumber) & vbCrLf & prgLns(runNumber + 1)
                        frmMain.lblLine.Visible = True
                        frmMain.lblLine.Text = prgLns(runNumber)
                    End If
                    ' On the last line there is no next line, and the current-line label is
                    ' hidden. A one-line program has only the first line's display.
                    If runNumber = UBound(prgLns) And runNumber > 0 Then
                        '末句 
                        frmMain.TextBox2.Text = prgLns(runNumber - 1) & vbCrLf & prgLns(runNumber)
                        frmMain.lblLine.Visible = False
                    End If

                    ' endPrg is checked after parsing and again after running, so a program end
                    ' can stop the loop at either step.
                    ln.docmdline()

                    If endPrg Then Exit For
                    ln.Main()
                    If endPrg Then Exit For
                    ' Work type 2 pauses after every line until Waiting is cleared elsewhere;
                    ' Command4 is enabled meanwhile.
                    If frmMain.workType = 2 Then
                        Waiting = True
                    Else
                        Waiting = False
                    End If
                    ' The run speed comes from here: (speedStep + 1) passes of event pumping and
                    ' Adr.Pause per line.
                    For j As Int16 = 0 To speedStep
                        My.Application.DoEvents()
                        Adr.Pause()
                    Next

                    If Esp Then
                        Exit For
                    End If
                    '等待系统暂停（轨迹回放、连续加工）
                    Do While Waiting
                        frmMain.Command4.Enabled = True
                        frmMain.Command4.BackColor = Color.Lime
                        My.Application.DoEvents()
                        ' Exit For leaves both the wait loop and the line loop.
                        If Esp Then Exit For
                    Loop
                End If

            Next
            If Not Line_GSK980New.M98 Then
                '子程序运行结束才是主程序运行完毕！
                frmMain.running = False
            End If

            '全部清零
            ' Only when the main program ends: a loop that called the subprogram goes on.
            If Not Line_GSK980New.M98 Then
                MacroFnc_Elf.firstP_W = 0
                MacroFnc_Elf.firstP_W_in = 0
                MacroFnc_Elf.end_W = 0
                MacroFnc_Elf.end_W_in = 0
                Macro980TDb_Elf.firstP_W = 0
                Macro980TDb_Elf.firstP_W_in = 0
                Macro980TDb_Elf.end_W = 0
                Macro980TDb_Elf.end_W_in = 0
            End If

            myCal_2010.P1 = 0
            ClsG65.P1 = 0

            ln = Nothing

            ' Esp is set for both emergency stop and reset. If EspMsg and resetMsg are both set,
            ' the reset text is the one that stays.
            If Esp Then
                If EspMsg Then
                    frmMain.TextBox2.Text = "程序紧急停止！重新运行请点击" & vbCrLf & vbCrLf & "《恢复》《刀具回参考点》。"
                    frmMain.lblLine.Text = "**************************"
                End If
                If resetMsg Then
                    frmMain.TextBox2.Text = "系统复位！重新运行请点击" & vbCrLf & vbCrLf & "《刀具回参考点》，可重新选择程序。"
                    frmMain.lblLine.Text = "**************************"
                End If
            Else
                frmMain.TextBox2.Text = vbCrLf & vbCrLf & "程序运行结束！"
                frmMain.lblLine.Text = "**************"
                frmMain.Command4.Enabled = True
                frmMain.Command4.BackColor = Color.Lime
            End If
            isRunning = False
        Catch ex As Exception
            Dim ss As String
            ss = ex.Message
            ss &= "；请点击复位键，刀具回参考点，纠正错误后再运行。"
            MsgBox(ss, , "数控车模拟精灵提示：")
            removeData()
        End Try
    End Sub

    Private Sub removeData()
        '去除数据，释放内存，准备下一次运行。
        prgLines = ""
        prgLns = Nothing
        ln = Nothing
        runNumber = 0
        isRunning = False
    End Sub

End Class
