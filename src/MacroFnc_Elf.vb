''' <summary>
''' Interprets the macro control lines of a lathe program one line at a time: variable assignments,
''' WHILE…DO loops with their END lines, IF…GOTO or IF…THEN, and plain GOTO. Each handler steers
''' execution by rewriting runNumber, on clsRunPrg_sub when Line_GSK980New.M98 is set and on
''' clsRunPrg1 otherwise. Loop bounds live in shared fields: firstP_W and end_W for an outer loop,
''' and firstP_W_in and end_W_in for one nested level. findWhileEnd fills these fields, and isLoop
''' and isInWhile carry the decision from DoWhile to DoEndW. Conditions are evaluated by IfExpr,
''' which computes each side with calFml and compares the two in doComp.
''' </summary>
Public Class MacroFnc_Elf


    ''' <summary>
    ''' Split words of the line being handled, overwritten by each call to DoWhile, DoWhile_old or
    ''' DoIf.
    ''' </summary>
    Public Shared cmdLine() As String
    Public Shared doneTm, tm As Short
    Public Shared oldRunnumber, newRunnumber As Short
    Private Shared compA, compB As Single
    Private Shared compare() As String
    Private Shared lqA, lqB As Boolean

    ''' <summary>
    ''' Operator word of the last condition read by IfExpr.
    ''' </summary>
    Private Shared compMark As String = ""
    Private Shared lqMark As String = ""

    ''' <summary>
    ''' Drops a leading N word, then evaluates the right side of the assignment into hzV. With a
    ''' one-character mark M, "N10 M3=5+2" becomes "M3=5+2". pp is 3, the index is Left("3=5+2", 1)
    ''' = 3, and the formula is "5+2".
    ''' </summary>
    Public Shared Sub getVvalue(ByVal strLine As String) '将VINT[x]=zzzzzzz;存储
        Dim tmpLine() As String = Split(strLine, " ")

        If Left(tmpLine(0), 1) = "N" Then
            strLine = Replace(strLine, tmpLine(0), "").Trim
        End If
        If Left(strLine, 1) = myCal_2010.vMark Then
            Dim pp As Short = InStr(strLine, "=")
            Dim p1 As Short
            Dim sval As String
            If pp > 0 Then
                ' Assumes the variable mark is exactly one character, since the index is the text
                ' between it and the '='.
                p1 = CInt(Left(strLine.Substring(1), pp - 2))
                sval = Right(strLine, strLine.Length - pp)
                hzV(p1) = calFml(sval)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every formula passes through trnsMark before myCal_2010 evaluates it, and the evaluator's
    ''' result is returned as a Double.
    ''' </summary>
    Public Shared Function calFml(ByVal Fml As String) As Double
        Fml = trnsMark(Fml)

        Dim cc As New myCal_2010
        cc.strFamular = Fml
        cc.calMain()
        Return cc.result
    End Function

    ''' <summary>
    ''' Returns the formula unchanged, so calFml evaluates exactly the text it was given.
    ''' </summary>
    Friend Shared Function trnsMark(ByVal fml As String) As String
        Return fml
    End Function

    'DO_WHILE

    Public Shared firstP_W, firstP_W_in, end_W, end_W_in As Short
    ''' <summary>
    ''' isLoop tells DoEndW to jump back to a loop start; isInWhile selects the inner bounds over
    ''' the outer ones.
    ''' </summary>
    Public Shared isLoop, isLoop_If As Boolean
    ''' <summary>
    ''' Loop number taken from the DO word, used in the message shown when no END is found.
    ''' </summary>
    Private Shared DoN As String
    Private Shared isInWhile As Boolean

    ''' <summary>
    ''' Like DoWhile, but the start is also stored as firstP_W_in when one is set, and a false
    ''' condition toggles isInWhile instead of clearing it.
    ''' </summary>
    Public Shared Sub DoWhile_old(ByVal strLine As String)
        '处理WHILE,只找到第1个
        cmdLine = Split(strLine, " ")
        If firstP_W > 0 Then
            isInWhile = True
        Else
            isInWhile = False
        End If
        If firstP_W = 0 And end_W = 0 Then
            If Line_GSK980New.M98 Then
                firstP_W = frmMain.clsRunPrg_sub.runNumber
            Else
                firstP_W = frmMain.clsRunPrg1.runNumber
            End If
            Call findWhileEnd()
        End If
        If firstP_W = 0 Then
            If Line_GSK980New.M98 Then
                firstP_W = frmMain.clsRunPrg_sub.runNumber
            Else
                firstP_W = frmMain.clsRunPrg1.runNumber
            End If
            isInWhile = False
        Else
            If Line_GSK980New.M98 Then
                If firstP_W_in = 0 Then firstP_W_in = frmMain.clsRunPrg_sub.runNumber
            Else
                If firstP_W_in = 0 Then firstP_W_in = frmMain.clsRunPrg1.runNumber
            End If
            isInWhile = True
        End If

        '====取得表达式
        Dim strExpr As String = ""
        Dim i, j As Short
        ' Words between WHILE and DO form the condition. "WHILE [#1 LT 10] DO1" gives "[#1 LT 10]"
        ' and DoN "1". A separate "DO 1" takes the next word instead.
        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "WHILE" Then
                For j = i + 1 To UBound(cmdLine)
                    If cmdLine(j) = "DO" Then
                        If UBound(cmdLine) > j Then
                            DoN = cmdLine(j + 1)
                            Exit For
                        End If
                    ElseIf Left(cmdLine(j), 2) = "DO" And cmdLine(j).Length > 2 Then
                        DoN = cmdLine(j).Substring(2)
                        Exit For
                    Else
                        strExpr &= " " & cmdLine(j)
                    End If
                Next
                Exit For
            End If
        Next

        strExpr = Trim(strExpr)
        If Left(strExpr, 1) = "[" Then
            ' Drops the first and last characters, so "[#1 LT 10]" becomes "#1 LT 10".
            strExpr = Mid(strExpr, 2, strExpr.Length - 2)
        End If
        '换算
        If strExpr = "" Then Exit Sub
        ' A true condition lets the body run, and isLoop makes the END line jump back. A false one
        ' jumps straight to the END line.
        If IfExpr(strExpr) Then
            isLoop = True
            Exit Sub
        Else
            isLoop = False
            Dim loopNb As Short
            If isInWhile Then
                loopNb = end_W_in
            Else
                loopNb = end_W
            End If
            If Line_GSK980New.M98 Then
                frmMain.clsRunPrg_sub.runNumber = loopNb
            Else
                frmMain.clsRunPrg1.runNumber = loopNb
            End If
            If isInWhile Then
                isInWhile = False
                isLoop = True
            Else
                isInWhile = True
                isLoop = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs each time a WHILE line is reached, including after DoEndW sends control back to it.
    ''' </summary>
    Public Shared Sub DoWhile(ByVal strLine As String)
        Dim strExpr As String

        cmdLine = Split(strLine, " ")

        ' A WHILE at neither recorded start begins a new loop: the bounds of a loop that a jump
        ' left are not its own, and a new scan starts outside any loop.
        Dim iW As Integer = If(Line_GSK980New.M98, frmMain.clsRunPrg_sub.runNumber, frmMain.clsRunPrg1.runNumber)
        If firstP_W <> 0 And iW <> firstP_W And iW <> firstP_W_in Then firstP_W = 0 : firstP_W_in = 0 : end_W = 0 : end_W_in = 0
        ' The program is scanned for loop bounds only while both outer markers are zero. end_W is
        ' cleared only when the loop is left, so later passes reuse the same bounds.
        If firstP_W = 0 And end_W = 0 Then
            isInWhile = False
            Call findWhileEnd()
        End If
        ' findWhileEnd never sets firstP_W, so the WHILE where scanning began becomes the outer
        ' start.
        If firstP_W = 0 Then
            If Line_GSK980New.M98 Then
                firstP_W = frmMain.clsRunPrg_sub.runNumber
            Else
                firstP_W = frmMain.clsRunPrg1.runNumber
            End If
        End If

        Dim lineNow As Short = 0
        If Line_GSK980New.M98 Then
            lineNow = frmMain.clsRunPrg_sub.runNumber
        Else
            lineNow = frmMain.clsRunPrg1.runNumber
        End If

        ' For a loop with nothing nested, the scan sets firstP_W_in to the same line as firstP_W,
        ' so its own WHILE counts as inner. A false condition then jumps to end_W_in.
        If lineNow = firstP_W_in Then
            isInWhile = True
        End If

        '*************取得表达式
        strExpr = ""
        Dim i, j As Short
        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "WHILE" Then
                For j = i + 1 To UBound(cmdLine)
                    If cmdLine(j) = "DO" Then
                        If UBound(cmdLine) > j Then
                            DoN = cmdLine(j + 1)
                            Exit For
                        End If
                    ElseIf Left(cmdLine(j), 2) = "DO" And cmdLine(j).Length > 2 Then
                        DoN = cmdLine(j).Substring(2)
                        Exit For
                    Else
                        strExpr &= " " & cmdLine(j)
                    End If
                Next
                Exit For
            End If
        Next

        '*************后处理表达式
        strExpr = Trim(strExpr)
        If Left(strExpr, 1) = "[" And Right(strExpr, 1) = "]" Then
            strExpr = myCal_2010.offOutGH(strExpr)
        End If

        '*************换算
        If strExpr = "" Then Exit Sub
        If IfExpr(strExpr) Then
            isLoop = True
        Else
            isLoop = False
            Dim loopNb As Short
            If isInWhile Then
                loopNb = end_W_in
            Else
                loopNb = end_W
            End If
            ' A loop inside no other loop is done: the next WHILE finds its own bounds.
            If Not isInWhile Or firstP_W = firstP_W_in Then firstP_W = 0 : firstP_W_in = 0 : end_W = 0 : end_W_in = 0
            ' Zero means the scan found no matching END, so the run is stopped.
            If loopNb = 0 Then MsgBox("END" & DoN & "不存在！", , "数控车模拟精灵提示：") : frmMain.ext() : Exit Sub
            If Line_GSK980New.M98 Then
                frmMain.clsRunPrg_sub.runNumber = loopNb
            Else
                frmMain.clsRunPrg1.runNumber = loopNb
            End If
            ' Leaving an inner loop clears isInWhile and sets isLoop, so the next DoEndW goes back
            ' to the outer start.
            If isInWhile Then
                isInWhile = False
                isLoop = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans forward from the current line, which is the WHILE itself. Nested WHILEs at 5 and 7
    ''' with ENDs at 9 and 12 give firstP_W_in 7, end_W_in 9 and end_W 12. A single WHILE at 5 with
    ''' END at 8 gives firstP_W_in 5 and end_W_in 8.
    ''' </summary>
    Private Shared Sub findWhileEnd()
        Dim isWhile As Boolean
        ' The local array shadows the shared cmdLine, so scanning leaves the words of the current
        ' line intact.
        Dim cmdLine() As String
        Dim idx As Short
        Dim prgLines() As String
        If Line_GSK980New.M98 Then
            prgLines = frmMain.clsRunPrg_sub.prgLns
            idx = frmMain.clsRunPrg_sub.runNumber
        Else
            prgLines = frmMain.clsRunPrg1.prgLns
            idx = frmMain.clsRunPrg1.runNumber
        End If

        Dim i, j As Short
        ' If no END is reached, the end markers keep their previous values.
        For i = idx To UBound(prgLines)
            cmdLine = Split(prgLines(i), " ")

            For j = 0 To UBound(cmdLine)
                If cmdLine(j) = "WHILE" Then
                    firstP_W_in = i
                    isWhile = True
                End If
                ' Only END, END1 and END2 count. Once a WHILE has been seen, the first END goes to
                ' end_W_in and the second to end_W; with no other WHILE before it, the first END
                ' closes the loop being started. Only one level of nesting is recorded.
                If cmdLine(j) = "END" Or cmdLine(j) = "END1" Or cmdLine(j) = "END2" Then
                    If isWhile Then
                        If end_W_in = 0 Then
                            end_W_in = i
                            If firstP_W_in = idx Then Exit Sub
                        Else
                            end_W = i
                            Exit Sub
                        End If
                    Else
                        end_W = i
                        Exit Sub
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' At an END line, when isLoop is set, runNumber is put one below the inner or outer WHILE
    ''' line.
    ''' </summary>
    Public Shared Sub DoEndW()
        If isLoop Then
            If isInWhile Then
                If Line_GSK980New.M98 Then
                    frmMain.clsRunPrg_sub.runNumber = firstP_W_in - 1
                Else
                    frmMain.clsRunPrg1.runNumber = firstP_W_in - 1
                End If
            Else
                If Line_GSK980New.M98 Then
                    frmMain.clsRunPrg_sub.runNumber = firstP_W - 1
                Else
                    frmMain.clsRunPrg1.runNumber = firstP_W - 1
                End If
                ' Only firstP_W is cleared; end_W stays, so DoWhile skips the rescan and reuses
                ' the same end.
                firstP_W = 0
            End If
            isLoop = False
        End If
    End Sub

    'IF 
    Public Shared firstP, secondP As Short

    ''' <summary>
    ''' Reads "IF cond GOTO n", "IF cond GOTOn" or "IF cond THEN cmd". Words after THEN are joined
    ''' without spaces, so "THEN #1 = 5" becomes "#1=5".
    ''' </summary>
    Public Shared Sub DoIf(ByVal strLine As String)
        cmdLine = Split(strLine, " ")
        Dim strExpr, lqCmd, GNum, thenCmd As String
        strExpr = ""
        lqCmd = ""
        GNum = ""
        Dim i, j, k As Short
        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "IF" Then
                For j = i + 1 To UBound(cmdLine)
                    If cmdLine(j) = "GOTO" Then
                        lqCmd = "GOTO"
                        GNum = cmdLine(j + 1)
                        Exit For
                    ElseIf Left(cmdLine(j), 4) = "GOTO" Then
                        lqCmd = "GOTO"
                        GNum = Right(cmdLine(j), cmdLine(j).Length - 4)
                        Exit For
                    ElseIf cmdLine(j) = "THEN" Then
                        lqCmd = "THEN"
                        For k = j + 1 To UBound(cmdLine)
                            thenCmd &= cmdLine(k)
                        Next
                        Exit For
                    Else
                        strExpr &= " " & cmdLine(j)
                    End If
                Next
                Exit For
            End If
        Next

        strExpr = Trim(strExpr)
        If Left(strExpr, 1) = "[" And Right(strExpr, 1) = "]" Then
            strExpr = myCal_2010.offOutGH(strExpr)
        End If
        If IfExpr(strExpr) Then
            Select Case lqCmd
                Case "GOTO"
                    ' The target is looked up as an N word through lineAll.findN, with True for
                    ' the subprogram. runNumber is set one below the line that findN returns.
                    GNum = "N" & GNum
                    If Line_GSK980New.M98 Then
                        frmMain.clsRunPrg_sub.runNumber = (lineAll.findN(GNum, True) - 1)
                    Else
                        frmMain.clsRunPrg1.runNumber = (lineAll.findN(GNum, False) - 1)
                    End If
                Case "THEN"
                    ' The THEN part is run as its own program line through line_FanucNew.
                    Dim cx As New line_FanucNew(thenCmd)
                    cx.Main()
                    'THEN A=B+10X1
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Expects exactly three space-separated words: left formula, operator, right formula. "#1 LT
    ''' 10" evaluates both sides and compares them with LT.
    ''' </summary>
    Public Shared Function IfExpr(ByVal strExpr As String) As Boolean
        Dim fmlA, fmlB As String
        strExpr = Trim(strExpr)
        Dim ifx() As String = Split(strExpr, " ")
        fmlA = ifx(0)
        fmlB = ifx(2)
        compMark = ifx(1)
        Dim cA, cB As Double
        cA = calFml(fmlA)
        cB = calFml(fmlB)

        Return doComp(cA, cB, compMark)

    End Function

    ''' <summary>
    ''' Supports GT, GE, LT, LE, EQ and NE. Any other operator shows a message and sets dataErr, and
    ''' the function then returns its default value, False.
    ''' </summary>
    Public Shared Function doComp(ByVal a As Double, ByVal b As Double, ByVal mk As String) As Boolean
        Select Case mk
            Case "GT"
                If a > b Then Return True Else Return False
            Case "GE"
                If a >= b Then Return True Else Return False
            Case "LT"
                If a < b Then Return True Else Return False
            Case "LE"
                If a <= b Then Return True Else Return False
            Case "EQ"
                If a = b Then Return True Else Return False
            Case "NE"
                If a <> b Then Return True Else Return False
            Case Else
                MsgBox("FANUC系统比较运算符没有" & mk)
                dataErr = True
        End Select
    End Function

    ''' <summary>
    ''' Takes everything after the first four characters as the line number, so "GOTO25" searches
    ''' for "N25". Jumps like DoIf's GOTO.
    ''' </summary>
    Public Shared Sub doGOTO(ByVal strLn As String)
        Dim GNum As String = Right(strLn, strLn.Length - 4)
        GNum = "N" & GNum
        If Line_GSK980New.M98 Then
            frmMain.clsRunPrg_sub.runNumber = (lineAll.findN(GNum, True) - 1)
        Else
            frmMain.clsRunPrg1.runNumber = (lineAll.findN(GNum, False) - 1)
        End If
    End Sub
End Class
