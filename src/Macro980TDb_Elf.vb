''' <summary>
''' Interprets the macro statements of a part program: variable assignments, WHILE…DO/END loops,
''' conditional IF…GOTO or IF…THEN, and plain GOTO. Expressions are evaluated through myCal_2010,
''' and control flow works by rewriting runNumber on frmMain.clsRunPrg_sub when Line_GSK980New.M98
''' is set, otherwise on frmMain.clsRunPrg1. Jumps store one less than the target block, so the
''' block after the stored index runs next. DoWhile records the WHILE and END positions in shared
''' fields, calling findWhileEnd on a loop's first entry. DoEndW, run on END, reads isLoop and
''' isInWhile to send control back to the WHILE. Two nesting levels are tracked: an outer loop and
''' one inner loop.
''' </summary>
Public Class Macro980TDb_Elf

    Public Shared cmdLine() As String
    Public Shared doneTm, tm, oldRunnumber, newRunnumber As Int16
    Private Shared compMark As String = ""
    Private Shared compA, compB As Single
    Private Shared compare() As String
    Private Shared lqMark As String = ""
    Private Shared lqA, lqB As Boolean

    '...For DoIf...........................................................
    Public Shared firstP, secondP As Int16
    ''' <summary>
    ''' firstP_W and end_W hold the block indexes of the outer loop's WHILE and END. firstP_W_in and
    ''' end_W_in hold those of the loop findWhileEnd met last. Zero means not recorded.
    ''' </summary>
    Public Shared firstP_W, firstP_W_in, end_W, end_W_in As Int16
    ''' <summary>
    ''' Set when a WHILE test passes, or after an inner loop exits. It tells DoEndW to jump back,
    ''' and DoEndW clears it.
    ''' </summary>
    Public Shared isLoop As Boolean
    Public Shared isLoop_If As Boolean
    ''' <summary>
    ''' Loop number text taken from the DO token. It is used only in the missing-END message.
    ''' </summary>
    Private Shared DoN As String

    ''' <summary>
    ''' True when the loop being run is the one at firstP_W_in. DoWhile and DoEndW then use the _in
    ''' bounds.
    ''' </summary>
    Private Shared isInWhile As Boolean

    ''' <summary>
    ''' Handles an assignment line. A leading N token is removed, and if the line starts with vMark,
    ''' the number before "=" indexes hzV, which receives the evaluated right-hand side.
    ''' </summary>
    Public Shared Sub getVvalue(ByVal strLine As String)
        Dim Aln() As String = Split(strLine, " ")
        If Microsoft.VisualBasic.Left(Aln(0), 1) = "N" Then
            strLine = Trim(Replace(strLine, Aln(0), ""))
        End If

        '....给系统变量赋值的语句
        If Left(strLine, 1) = myCal_2010.vMark Then
            Dim equalP As Int16 = InStr(strLine, "=")
            If equalP > 0 Then
                ' For a line of vMark followed by "12=A", equalP is 4. Substring(1) begins at
                ' "12=", so its first equalP-2 = 2 characters give idx 12, and calStr is "A".
                Dim idx As Int16 = CInt(Microsoft.VisualBasic.Left(strLine.Substring(1), equalP - 2))
                Dim calStr As String = Microsoft.VisualBasic.Right(strLine, strLine.Length - equalP)
                hzV(idx) = calFml(calStr)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Evaluates a formula string by handing it to a new myCal_2010 instance and returning its
    ''' result. IfExpr uses it for both operands.
    ''' </summary>
    Public Shared Function calFml(ByVal Fml As String) As Double
        'Replace mark for math.
        Fml = trnsMark(Fml)

        Dim newFml1 As New myCal_2010

        With newFml1
            .strFamular = Fml
            .calMain()
            calFml = .result
        End With
    End Function

    ''' <summary>
    ''' Returns the formula unchanged, so calFml evaluates the text exactly as given.
    ''' </summary>
    Friend Shared Function trnsMark(ByVal fml As String) As String
        trnsMark = fml
    End Function

    ''' <summary>
    ''' Same WHILE/DO parsing as DoWhile, but on a false test it never clears the recorded bounds.
    ''' Instead it toggles isInWhile after jumping to the END.
    ''' </summary>
    Public Shared Sub DoWhile_old(ByVal strLine As String)
        cmdLine = Split(strLine)


        If firstP_W > 0 Then
            isInWhile = True
        Else
            isInWhile = False
        End If

        '先判断前面是否有WHILE循环,有的话保存第一个WHILE位置;
        If firstP_W = 0 And end_W = 0 Then
            If Line_GSK980New.M98 Then
                firstP_W = frmMain.clsRunPrg_sub.runNumber
            Else
                firstP_W = frmMain.clsRunPrg1.runNumber
            End If
            findWhileEnd()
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
                If firstP_W_in = 0 Then
                    firstP_W_in = frmMain.clsRunPrg_sub.runNumber
                End If
            ElseIf firstP_W_in = 0 Then
                firstP_W_in = frmMain.clsRunPrg1.runNumber
            End If
            isInWhile = True
        End If

        Dim expr As String = ""
        Dim i, j As Int16
        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "WHILE" Then
                'Get expression...
                '----
                For j = i + 1 To UBound(cmdLine)
                    If cmdLine(j) = "DO" Then
                        If UBound(cmdLine) <= j Then
                            Exit For
                        End If
                        DoN = cmdLine(j + 1)
                        Exit For
                    End If
                    If Microsoft.VisualBasic.Left(cmdLine(j), 2) = "DO" And cmdLine(j).Length > 2 Then
                        DoN = cmdLine(j).Substring(2)

                        Exit For
                    End If

                    expr = expr & " " & cmdLine(j)
                Next
                '----
                Exit For
            End If
        Next

        expr = Trim(expr)

        ' Drops the first and last characters whenever the text starts with "[".
        If Left(expr, 1) = "[" Then
            expr = Mid(expr, 2, expr.Length - 2)
        End If

        If Not expr = "" Then

            If IfExpr(expr) Then
                isLoop = True
            Else
                '不成立的话就需要到END的下一行了.
                isLoop = False
                Dim end_W0 As Int16
                If isInWhile Then
                    end_W0 = end_W_in
                Else
                    end_W0 = end_W
                End If

                If Line_GSK980New.M98 Then
                    frmMain.clsRunPrg_sub.runNumber = end_W0
                Else
                    frmMain.clsRunPrg1.runNumber = end_W0
                End If

                If isInWhile Then
                    isInWhile = False
                    isLoop = True
                    Return
                Else
                    isInWhile = True
                End If
                isLoop = True
            End If
        End If
    End Sub

    Public Shared Sub DoWhile(ByVal strLine As String)
        cmdLine = Split(strLine)


        ' A WHILE at neither recorded start begins a new loop: the bounds of a loop that a jump
        ' left are not its own, and a new scan starts outside any loop.
        Dim iW As Integer = If(Line_GSK980New.M98, frmMain.clsRunPrg_sub.runNumber, frmMain.clsRunPrg1.runNumber)
        If firstP_W <> 0 And iW <> firstP_W And iW <> firstP_W_in Then firstP_W = 0 : firstP_W_in = 0 : end_W = 0 : end_W_in = 0
        ' Runs only on a loop's first entry. end_W stays set after DoEndW clears firstP_W, so later
        ' passes re-record only the start block.
        If firstP_W = 0 And end_W = 0 Then
            isInWhile = False
            findWhileEnd()
        End If

        If firstP_W = 0 Then
            If Line_GSK980New.M98 Then
                firstP_W = frmMain.clsRunPrg_sub.runNumber
            Else
                firstP_W = frmMain.clsRunPrg1.runNumber
            End If
        End If

        Dim expr As String
        Dim iR As Int16 = 0
        If Line_GSK980New.M98 Then
            iR = frmMain.clsRunPrg_sub.runNumber
        Else
            iR = frmMain.clsRunPrg1.runNumber
        End If

        ' findWhileEnd leaves firstP_W_in at the last WHILE it met. A match therefore means this
        ' WHILE is the inner loop, or the only loop, in which case firstP_W equals firstP_W_in.
        If iR = firstP_W_in Then
            isInWhile = True
        End If

        expr = ""

        Dim i, j As Int16
        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "WHILE" Then
                'Get expression...
                '----
                For j = i + 1 To UBound(cmdLine)
                    ' Accepts both "DO 1" and the joined form "DO1". Every token between WHILE and
                    ' DO is rejoined with single spaces to form the test.
                    If cmdLine(j) = "DO" Then
                        If UBound(cmdLine) <= j Then
                            Exit For
                        End If
                        DoN = cmdLine(j + 1)
                        Exit For
                    End If
                    If Microsoft.VisualBasic.Left(cmdLine(j), 2) = "DO" And cmdLine(j).Length > 2 Then
                        DoN = cmdLine(j).Substring(2)

                        Exit For
                    End If

                    expr = expr & " " & cmdLine(j)
                Next
                '----
                Exit For
            End If
        Next

        expr = Trim(expr)

        If Left(expr, 1) = "[" And Right(expr, 1) = "]" Then
            expr = myCal_2010.offOutGH(expr)
        End If

        ' With no expression, isLoop and the run pointer are left as they are.
        If Not expr = "" Then

            If IfExpr(expr) Then
                isLoop = True
            Else
                '不成立的话就需要到END的下一行了.
                isLoop = False
                Dim end_W0 As Int16
                If isInWhile Then
                    end_W0 = end_W_in
                Else
                    end_W0 = end_W
                End If
                ' A loop inside no other loop is done: the next WHILE finds its own bounds.
                If Not isInWhile Or firstP_W = firstP_W_in Then firstP_W = 0 : firstP_W_in = 0 : end_W = 0 : end_W_in = 0
                If end_W0 = 0 Then MsgBox("END" & DoN & "不存在！", , "数控车模拟精灵提示：") : frmMain.ext() : Exit Sub

                If Line_GSK980New.M98 Then
                    ' Goes to the END block itself, so running resumes after it and the END does
                    ' not trigger DoEndW.
                    frmMain.clsRunPrg_sub.runNumber = end_W0
                Else
                    frmMain.clsRunPrg1.runNumber = end_W0
                End If

                ' The inner END was skipped, so isLoop is set here. The outer END's DoEndW then
                ' sees isLoop with isInWhile False and loops the outer WHILE again.
                If isInWhile Then
                    isInWhile = False
                    isLoop = True
                    Return
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans forward from the current block, so the WHILE being run is counted too. Each WHILE
    ''' overwrites firstP_W_in. The first END after a WHILE goes to end_W_in and the next END to
    ''' end_W; with no other WHILE before it, the first END closes the loop being started and the
    ''' scan stops. An END seen before any WHILE goes straight to end_W. Only the tokens END, END1
    ''' and END2 are matched.
    ''' </summary>
    Private Shared Sub findWhileEnd()
        Dim Line() As String

        If Line_GSK980New.M98 Then
            Line = frmMain.clsRunPrg_sub.prgLns
        Else
            Line = frmMain.clsRunPrg1.prgLns
        End If

        Dim n As Int16
        If Line_GSK980New.M98 Then
            n = frmMain.clsRunPrg_sub.runNumber
        Else
            n = frmMain.clsRunPrg1.runNumber
        End If

        Dim k, j As Int16
        Dim isFindWhile As Boolean
        ' Trace with WHILE at 10 and 11, END2 at 15, END1 at 20, starting from n = 10: firstP_W_in
        ' becomes 10, then 11. At 15, end_W_in = 15, and since 11 is not 10 the scan goes on. At
        ' 20, end_W = 20 and the scan returns.
        For k = n To UBound(Line)

            Dim Aln() As String = Split(Line(k))

            For j = 0 To UBound(Aln)
                If Aln(j) = "WHILE" Then
                    firstP_W_in = k
                    isFindWhile = True
                End If

                If (Aln(j) = "END" Or Aln(j) = "END1" Or Aln(j) = "END2") Then
                    If isFindWhile Then
                        If end_W_in = 0 Then
                            end_W_in = k
                            ' For a single loop, WHILE at 10 and END at 15, this returns with
                            ' end_W_in 15 and end_W still 0. DoWhile then treats the loop as inner
                            ' because the current block equals firstP_W_in.
                            If firstP_W_in = n Then Return
                        Else
                            end_W = k
                            Return
                        End If
                    Else
                        end_W = k
                        Return
                    End If
                End If
            Next

        Next

    End Sub

    Public Shared Sub DoEndW()


        ' When the last test failed, isLoop is False and nothing happens, so the run continues
        ' past the END.
        If isLoop Then
            If isInWhile Then
                If Line_GSK980New.M98 Then
                    ' One less than the WHILE index, so the WHILE block runs next and its test is
                    ' checked again.
                    frmMain.clsRunPrg_sub.runNumber = firstP_W_in - 1 'While为运行启动块;
                Else
                    frmMain.clsRunPrg1.runNumber = firstP_W_in - 1 'While为运行启动块;
                End If
            Else
                If Line_GSK980New.M98 Then
                    frmMain.clsRunPrg_sub.runNumber = firstP_W - 1 'While为运行启动块;
                Else
                    frmMain.clsRunPrg1.runNumber = firstP_W - 1 'While为运行启动块;
                End If

                ' end_W is kept, so the WHILE rerun skips findWhileEnd and only records firstP_W
                ' again.
                firstP_W = 0
            End If
            isLoop = False
        End If
    End Sub

    ''' <summary>
    ''' Parses IF &lt;test&gt; GOTO n (or GOTOn) or IF &lt;test&gt; THEN &lt;statement&gt;. When the
    ''' test holds, it either jumps or runs the statement as a line through line_FanucNew.
    ''' </summary>
    Public Shared Sub DoIf(ByVal strLine As String)

        Dim tmpStr As String
        Dim expr, if_keyword, goto0 As String
        Dim i, j, k As Int16

        cmdLine = Split(strLine)

        expr = ""
        if_keyword = ""
        goto0 = ""

        Dim myLine As line_FanucNew

        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "IF" Then
                'Get expression...
                '----
                For j = i + 1 To UBound(cmdLine)
                    If cmdLine(j) = "GOTO" Then
                        'Remark:GOTO follows EXPR.
                        if_keyword = "GOTO"
                        goto0 = cmdLine(j + 1)
                        Exit For
                    End If
                    If Microsoft.VisualBasic.Left(cmdLine(j), 4) = "GOTO" Then
                        if_keyword = "GOTO"
                        goto0 = Microsoft.VisualBasic.Right(cmdLine(j), cmdLine(j).Length - 4)
                        Exit For
                    End If

                    If cmdLine(j) = "THEN" Then
                        'Get srcIn'....................
                        if_keyword = "THEN"

                        For k = j + 1 To UBound(cmdLine)

                            ' The statement tokens are joined with no spaces between them.
                            tmpStr = tmpStr & cmdLine(k)

                        Next

                        Exit For
                    End If
                    expr = expr & " " & cmdLine(j)
                Next
                '----
                Exit For
            End If
        Next

        expr = Trim(expr)

        If Left(expr, 1) = "[" And Right(expr, 1) = "]" Then
            expr = myCal_2010.offOutGH(expr)
        End If

        ' With neither GOTO nor THEN, if_keyword stays empty and a true test does nothing.
        If IfExpr(expr) Then
            'Go
            Select Case if_keyword
                Case "GOTO"
                    goto0 = "N" & goto0


                    If Line_GSK980New.M98 Then
                        ' findN locates the block labelled N plus the target number. Subtracting
                        ' one makes that block the next one run.
                        frmMain.clsRunPrg_sub.runNumber = lineAll.findN(goto0, True) - 1
                    Else
                        frmMain.clsRunPrg1.runNumber = lineAll.findN(goto0, False) - 1
                    End If

                Case "THEN"
                    myLine = New line_FanucNew(tmpStr)

                    myLine.Main()
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Compares two operands of the form "a OP b", where OP is GT, GE, LT, LE, EQ or NE. Each
    ''' operand is evaluated with calFml, and the result comes from doComp.
    ''' </summary>
    Public Shared Function IfExpr(ByVal strExpr As String) As Boolean

        Dim Any1, Any2 As String

        strExpr = Trim(strExpr)

        Dim cmdLn() = Split(strExpr)


        Dim any1Val, any2Val As Double

        ' Adds spaces around an operator written without them. Example: "5LT7" has UBound 0; LT is
        ' found at k = 3; "5" before it gives "5 LT7", then "7" after it gives "5 LT 7", which
        ' splits into three tokens.
        If UBound(cmdLn) < 2 Then
            '....Rearrange cmdLn(1)...
            Dim cmpArr() As String = {"GT", "GE", "LT", "LE", "EQ", "NE"}
            Dim i As Int16
            Dim k As Int16
            For i = 0 To UBound(cmpArr)
                k = InStr(strExpr, cmpArr(i))
                If k > 0 Then
                    If Not Mid(strExpr, k - 1, 1) = " " Then
                        strExpr = Replace(strExpr, cmpArr(i), " " & cmpArr(i))
                    End If
                    k = InStr(strExpr, cmpArr(i))
                    If Not Mid(strExpr, k + Len(cmpArr(i)), 1) = " " Then
                        strExpr = Replace(strExpr, cmpArr(i), cmpArr(i) & " ")
                    End If
                End If


            Next
            cmdLn = Split(strExpr)
        End If


        ' Each operand must be one space-free token, with the operator as the second token.
        Any1 = cmdLn(0)
        Any2 = cmdLn(2)

        compMark = cmdLn(1)

        any1Val = calFml(Any1)
        any2Val = calFml(Any2)


        IfExpr = doComp(any1Val, any2Val, compMark)
    End Function

    ''' <summary>
    ''' Returns the comparison for a known mnemonic. For any other mnemonic it shows a message, sets
    ''' dataErr, and returns the default False.
    ''' </summary>
    Public Shared Function doComp(ByVal a As Double, ByVal b As Double, ByVal mk As String) As Boolean

        Select Case mk
            Case "GT"   '....>
                If a > b Then
                    Return True
                Else
                    Return False
                End If
            Case "GE"
                If a >= b Then
                    Return True
                Else
                    Return False
                End If
            Case "LT"
                If a < b Then
                    Return True
                Else
                    Return False
                End If
            Case "LE"
                If a <= b Then
                    Return True
                Else
                    Return False
                End If
            Case "EQ"
                If a = b Then
                    Return True
                Else
                    Return False
                End If
            Case "NE"
                If Not a = b Then
                    Return True
                Else
                    Return False
                End If
            Case Else
                MsgBox("FANUC系统比较运算符没有" & mk)
                dataErr = True
        End Select
    End Function

    ''' <summary>
    ''' Expects strLn to begin with a four-character GOTO. For example, "GOTO20" looks up N20 and
    ''' sets runNumber one before it.
    ''' </summary>
    Public Shared Sub doGOTO(ByVal strLn As String)
        Dim GOTN As String

        GOTN = Microsoft.VisualBasic.Right(strLn, strLn.Length - 4)

        GOTN = "N" & GOTN

        If Line_GSK980New.M98 Then
            frmMain.clsRunPrg_sub.runNumber = lineAll.findN(GOTN, True) - 1
        Else
            frmMain.clsRunPrg1.runNumber = lineAll.findN(GOTN, False) - 1
        End If
    End Sub
End Class
