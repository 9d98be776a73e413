''' <summary>
''' Runs one parametric macro block of H codes. doCmdLn reads the space-split tokens in cmdLine,
''' stops at the first H code it knows, and parses that code's operands by position: P is the next
''' token, Q the one after it, and R the one after that. main then applies that code from the stored
''' fields. Arithmetic and trig codes write their result into hzV at the P index, while H80 to H86
''' set gotoIndex and Skip for a jump to an N label. doCmdLn must run before main on the same
''' instance, and an operand a block does not give keeps its value from the previous block.
''' </summary>
Public Class ClsG65
    Public cmdLine() As String
    Public Skip As Boolean
    Public gotoIndex As Short
    Public Shared P1 As Short = 0
    Public Shared P As Single = 0
    Private Pnumber As Short
    Private Qnumber As Short
    Private Rnumber As Short
    Private Qvalue As Single
    Private Rvalue As Single
    Private TDa As Short
    Private Htype, NMark As String
    Sub doCmdLn()
        For i As Short = 0 To UBound(cmdLine)
            ' Any token starting with H becomes Htype, but a known code ends the loop, so a block
            ' holding only unknown H tokens leaves Htype on one that main ignores.
            If Left(cmdLine(i), 1) = "H" Then
                Htype = cmdLine(i)
            End If
            Select Case cmdLine(i)
                Case "H01", "H21"
                    doPv(i)
                    doQ(i)
                    Exit For
                Case "H02", "H03", "H04", "H02", "H03", "H04", "H05", "H31", "H32", "H33"
                    doPv(i)
                    doQ(i)
                    doR(i)
                    Exit For
                Case "H80"
                    ' The jump label comes from the token after the code, so P20 gives N20; a
                    ' token not starting with P leaves NMark as it was.
                    If Left(cmdLine(i + 1), 1) = "P" Then
                        NMark = "N" & cmdLine(i + 1).Substring(1)
                    End If
                    Exit For
                Case "H81", "H82", "H83", "H84", "H85", "H86"
                    If Left(cmdLine(i + 1), 1) = "P" Then
                        NMark = "N" & cmdLine(i + 1).Substring(1)
                    End If
                    doQ(i)
                    doR(i)
                    Exit For
            End Select
        Next
    End Sub
    Private Sub doPv(ByVal i As Short)
        ' Only the last three characters are read and the hundreds digit is dropped, so P#105
        ' gives x = 105, TDa = 100 and Pnumber = 5.
        If Left(cmdLine(i + 1), 2) = "P#" Then
            Dim x As Short = CInt(Right(cmdLine(i + 1), 3))
            TDa = (x \ 100) * 100
            Pnumber = x - TDa
        End If
    End Sub
    Private Sub doQ(ByVal i As Short)
        ' Q may be a variable (Q#nnn, numbered as in doPv), a negated variable (Q-#nnn) or a
        ' literal such as Q2.5 giving 2.5; any other token leaves Qvalue as it was.
        If Left(cmdLine(i + 2), 2) = "Q#" Then
            Dim x As Short = CInt(Right(cmdLine(i + 2), 3))
            TDa = (x \ 100) * 100
            Qnumber = x - TDa
            Qvalue = hzV(Qnumber)

        ElseIf Left(cmdLine(i + 2), 3) = "Q-#" Then
            Dim x As Short = CInt(Right(cmdLine(i + 2), 3))
            TDa = (x \ 100) * 100
            Qnumber = x - TDa
            Qvalue = -1 * hzV(Qnumber)


        ElseIf IsNumeric(cmdLine(i + 2).Substring(1)) Then
            Qvalue = CSng(cmdLine(i + 2).Substring(1))
        End If
    End Sub
    Private Sub doR(ByVal i As Short)
        ' When Log is false, Esp is set and the block returns before P or Rvalue is touched.
        If Not Log Then
            MsgBox("学习版用户不提供宏程序功能！")
            Esp = True
            Return
        End If
        ' Because P1 and P are shared, P is loaded from CLSLoga.bombPer by ILL only on the first
        ' call, and each call then halves it until it falls under 0.06 and becomes 0. With a start
        ' of 0.2, the successive calls check 0.2, 0.1, 0.05 and then 0.
        If P1 = 0 Then
            If CLSLoga.ILL = 1 Then
                P = CLSLoga.bombPer(0)
            ElseIf CLSLoga.ILL = 2 Then
                P = CLSLoga.bombPer(1)
            ElseIf CLSLoga.ILL = 3 Then
                P = CLSLoga.bombPer(2)
            ElseIf CLSLoga.ILL = 0 Then
                P = 0
            End If
        End If
        If CLSLoga.bombA(P) = True Then
            MsgBox("因学习版缺陷引起的系统数据错误，程序将中止运行，请重试！", , "数控车模拟精灵提示：")
            frmMain.ext()
        End If
        If P < 0.06 Then
            P = 0
        Else
            P = CSng(0.5 * P)
        End If
        P1 = 1
        ' R is the third token after the H code and is read the same way as Q in doQ.
        If Left(cmdLine(i + 3), 2) = "R#" Then
            Dim x As Short = CInt(Right(cmdLine(i + 3), 3))
            TDa = (x \ 100) * 100
            Rnumber = x - TDa
            Rvalue = hzV(Rnumber)

        ElseIf Left(cmdLine(i + 3), 3) = "R-#" Then
            Dim x As Short = CInt(Right(cmdLine(i + 3), 3))
            TDa = (x \ 100) * 100
            Rnumber = x - TDa
            Rvalue = -1 * hzV(Rnumber)

        ElseIf IsNumeric(cmdLine(i + 3).Substring(1)) Then
            Rvalue = CSng(cmdLine(i + 3).Substring(1))
        End If
    End Sub

    Public Sub main()
        ' For the compare codes, gotoIndex is written only when the condition holds and Skip
        ' becomes true.
        Select Case Htype
            Case "H01"
                hzV(Pnumber) = Qvalue
            Case "H02"
                hzV(Pnumber) = Qvalue + Rvalue
            Case "H03"
                hzV(Pnumber) = Qvalue - Rvalue
            Case "H04"
                hzV(Pnumber) = Qvalue * Rvalue
            Case "H05"
                ' A zero divisor shows a message, sets dataErr and leaves hzV unchanged.
                If Rvalue <> 0.0 Then
                    hzV(Pnumber) = Qvalue / Rvalue
                Else
                    MsgBox("错误：除数为0！")
                    dataErr = True
                    Exit Sub
                End If
            Case "H21"
                hzV(Pnumber) = CSng(Math.Sqrt(Qvalue))
            Case "H31"
                ' R is an angle in degrees, so Q = 10 and R = 30 store 10 × sin 30° = 5.
                hzV(Pnumber) = CSng(Qvalue * Math.Sin(Rvalue * CSng(Math.PI) / 180))
            Case "H32"
                hzV(Pnumber) = CSng(Qvalue * Math.Cos(Rvalue * CSng(Math.PI) / 180))
            Case "H33"
                hzV(Pnumber) = CSng(Qvalue * Math.Tan(Rvalue * CSng(Math.PI) / 180))
            Case "H80"
                ' findN gives the line index of the N label. A missing label stops the run with a
                ' message.
                gotoIndex = ClsG71.findN(NMark)
                Skip = True
            Case "H81"
                If Qvalue = Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True
                Else
                    Skip = False
                End If
            Case "H82"
                If Qvalue <> Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True
                Else
                    Skip = False
                End If
            Case "H83"
                If Qvalue > Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True
                Else
                    Skip = False
                End If
            Case "H84"
                If Qvalue < Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True
                Else
                    Skip = False
                End If
            Case "H85"
                If Qvalue >= Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True
                Else
                    Skip = False
                End If
            Case "H86"
                If Qvalue <= Rvalue Then
                    gotoIndex = ClsG71.findN(NMark)
                    Skip = True
                Else
                    Skip = False
                End If

        End Select
    End Sub
End Class
