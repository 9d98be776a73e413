''' <summary>
''' Runs the macro statements of a program: variable assignment, IF/ELSE/ENDIF and WHILE/ENDW, by
''' moving the active runner's runNumber to the matching line. DoIf and DoWhile take the condition
''' from the words after their keyword and test it with IfExpr, which compares two calFml results in
''' doComp using the word operators GT, GE, LT, LE, EQ and NE. findWord locates ELSE, ENDIF, WHILE
''' and ENDW by searching forward from the current run position. The shared fields firstP, secondP,
''' firstP_W, isLoop and isLoop_If carry those positions and the last condition result from DoIf to
''' DoElse and from DoWhile to DoEndW. line_HncNew.M98 selects the subprogram runner over the main
''' runner.
''' </summary>
Public Class macroHzNew
    Public Shared cmdLine() As String
    Public Shared doneTm As Short
    Public Shared tm As Short
    Public Shared oldRunnumber As Short
    Public Shared newRunnumber As Short

    Private Shared compMark As String = ""
    Private Shared lqMark As String = ""
    Private Shared compA, compB As Single
    Private Shared compare() As String

    Private Shared lqA, lqB As Boolean

    Public Shared firstP As Short
    Public Shared secondP As Short
    Public Shared firstP_W As Short

    Public Shared isLoop As Boolean
    Public Shared isLoop_If As Boolean

    Public Shared Sub getVvalue(ByVal strLine As String)
        Dim Vvalue As String
        Dim a As Short
        Dim valueV As Short

        Dim sb() As String = Split(strLine, " ")

        If Left(sb(0), 1) = "N" Then
            strLine = Trim(Replace(strLine, sb(0), ""))
        End If

        ' Only one assignment is read, and only when the line itself, after any sequence number,
        ' starts with the variable mark.
        If Left(strLine, 1) = myCal_2010.vMark Then
            a = InStr(strLine, "=")
            If a > 0 Then
                ' With V standing for vMark, "V3=V1*2" gives a = 3, index 3 from Left("3=V1*2", 1)
                ' and expression "V1*2" from Right(line, 7 - 3).
                valueV = CInt(Left(strLine.Substring(1), a - 2))
                Vvalue = Right(strLine, strLine.Length - a)
                hzV(valueV) = calFml(Vvalue)
            End If
        End If
    End Sub
    Public Shared Sub DoIf(ByVal strLine As String)
        Dim i As Short
        Dim k As Short
        Dim a As String
        a = ""

        cmdLine = Split(strLine, " ")

        ' Both are the first matches at or after the current run position; findWord leaves 0 when
        ' nothing is found.
        firstP = findWord("ELSE")
        secondP = findWord("ENDIF")

        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "IF" Then
                ' Every word after IF, up to the end of the line, belongs to the condition.
                For k = i + 1 To UBound(cmdLine)
                    a = a & " " & cmdLine(k)
                Next
                Exit For
            End If

        Next
        a = Trim(a)
        ' A condition wrapped in square brackets is passed through myCal_2010.offOutGH before
        ' IfExpr splits it on spaces.
        If Left(a, 1) = "[" And Right(a, 1) = "]" Then
            a = myCal_2010.offOutGH(a)
        End If
        If a <> "" Then
            If Not IfExpr(a) Then
                ' On a false condition the runner goes to ELSE when one lies before ENDIF,
                ' otherwise to ENDIF; for IF at 10, ELSE at 14 and ENDIF at 18 it is set to 14.
                If firstP > 0 And firstP < secondP Then
                    If line_HncNew.M98 Then frmMain.clsRunPrg_sub.runNumber = firstP Else frmMain.clsRunPrg1.runNumber = firstP
                Else
                    If secondP = 0 Then MsgBox("ENDIF不存在！", , "数控车模拟精灵提示：") : frmMain.ext() : Exit Sub
                    If line_HncNew.M98 Then frmMain.clsRunPrg_sub.runNumber = secondP Else frmMain.clsRunPrg1.runNumber = secondP
                End If
                ' isLoop_If records whether the IF branch is being run, which DoElse reads to
                ' decide whether to skip the ELSE branch.
                isLoop_If = False
            Else
                isLoop_If = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the IF branch ran, jumps to the ENDIF position DoIf stored in secondP; otherwise
    ''' nothing happens and the ELSE branch runs.
    ''' </summary>
    Public Shared Sub DoElse()
        If isLoop_If Then
            If secondP = 0 Then MsgBox("ENDIF不存在！", , "数控车模拟精灵提示：") : frmMain.ext() : Exit Sub
            If line_HncNew.M98 Then frmMain.clsRunPrg_sub.runNumber = secondP Else frmMain.clsRunPrg1.runNumber = secondP
        End If
    End Sub

    Public Shared Sub DoWhile(ByVal strLine As String)
        Dim i As Short
        Dim k As Short
        Dim a As String
        cmdLine = Split(strLine, " ")
        ' Searched from the current run position, so it is normally this WHILE line itself, kept
        ' for DoEndW to jump back to.
        firstP_W = findWord("WHILE")
        a = ""

        For i = 0 To UBound(cmdLine)
            If cmdLine(i) = "WHILE" Then
                For k = i + 1 To UBound(cmdLine)
                    ' When ncType is 4 the condition stops at the first word that starts with DO,
                    ' as in "WHILE X LT 5 DO1"; otherwise every later word is taken.
                    If ncType = 4 Then
                        If cmdLine(k) = "DO" Or Left(cmdLine(k), 2) = "DO" Then Exit For
                    End If
                    a = a & " " & cmdLine(k)
                Next
                Exit For
            End If

        Next
        a = Trim(a)
        If Left(a, 1) = "[" And Right(a, 1) = "]" Then
            a = myCal_2010.offOutGH(a)
        End If
        If a <> "" Then
            If IfExpr(a) Then
                isLoop = True
            Else
                isLoop = False
                ' A false condition sends the runner to the first ENDW after the current position,
                ' ending the loop.
                If findWord("ENDW") = 0 Then MsgBox("ENDW不存在！", , "数控车模拟精灵提示：") : frmMain.ext() : Exit Sub
                If line_HncNew.M98 Then frmMain.clsRunPrg_sub.runNumber = findWord("ENDW") Else frmMain.clsRunPrg1.runNumber = findWord("ENDW")
                Exit Sub
            End If
        End If
    End Sub

    Public Shared Sub DoEndW()

        ' isLoop is set only when the WHILE condition held; one before the WHILE line makes WHILE
        ' the next line read, so its condition is tested again.
        If isLoop Then
            If line_HncNew.M98 Then
                frmMain.clsRunPrg_sub.runNumber = firstP_W - 1
            Else
                frmMain.clsRunPrg1.runNumber = firstP_W - 1
            End If
            ' Cleared here and set again by the next DoWhile whose condition holds.
            isLoop = False

        End If
    End Sub

    ''' <summary>
    ''' Same three-word form with word operators, as in "V1 GT 2"; both sides stay Double for
    ''' doComp.
    ''' </summary>
    Public Shared Function IfExpr(ByVal strExpr As String) As Boolean
        Dim a As String
        Dim b As String
        Dim c As String
        Dim d As String
        Dim xx, yy As Double
        Dim strA() As String
        strExpr = Trim(strExpr)

        strA = Split(strExpr, " ")
        a = strA(0)
        d = strA(2)
        compMark = strA(1)
        xx = calFml(a)
        yy = calFml(d)
        IfExpr = doComp(xx, yy, compMark)

    End Function

    Public Shared Function calFml(ByVal Fml As String) As Double
        Fml = trnsMark(Fml)

        Dim calFml1 As New myCal_2010

        calFml1.strFamular = Fml
        calFml1.calMain()
        calFml = calFml1.result

    End Function
    ''' <summary>
    ''' Returns the expression unchanged, so round brackets reach myCal_2010 as written.
    ''' </summary>
    Friend Shared Function trnsMark(ByVal fml As String) As String
        trnsMark = fml
    End Function
    Public Shared Function doComp(ByVal a As Double, ByVal b As Double, ByVal mk As String) As Boolean
        Select Case mk
            Case "GT"
                If a > b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "GE"
                If a >= b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "LT"
                If a < b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "LE"
                If a <= b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "EQ"
                If a = b Then
                    doComp = True
                Else
                    doComp = False
                End If

            Case "NE"
                If a <> b Then
                    doComp = True
                Else
                    doComp = False
                End If
            ' An unknown operator shows a message, sets the shared dataErr flag and leaves the
            ' result False.
            Case Else
                MsgBox("华中系统比较运算符没有" & mk)
                dataErr = True
        End Select

    End Function

    ''' <summary>
    ''' The scan runs from the current run position to the last line, and the result stays 0 when no
    ''' line matches.
    ''' </summary>
    Public Shared Function findWord(ByVal NMark As String) As Short
        Dim i As Short
        Dim sa() As String
        Dim prgL() As String
        Dim a As Short
        prgL = frmMain.clsRunPrg1.prgLns
        If line_HncNew.M98 Then prgL = frmMain.clsRunPrg_sub.prgLns
        If line_HncNew.M98 Then
            a = frmMain.clsRunPrg_sub.runNumber
        Else
            a = frmMain.clsRunPrg1.runNumber
        End If
        For i = a To UBound(prgL)
            sa = Split(prgL(i), " ")
            If sa(0) = NMark Then
                findWord = i
                Exit Function
            End If
            ' A three-character prefix can only equal a mark of three characters or fewer, so
            ' ELSE, ENDIF, WHILE and ENDW need an exact word.
            If Left(sa(0), 3) = NMark Then
                findWord = i
                Exit Function
            End If
            ' A leading N word counts as a sequence number only when another word follows it, and
            ' the same two tests are then applied to that second word.
            If Left(sa(0), 1) = "N" And UBound(sa) > 0 Then
                If sa(1) = NMark Then
                    findWord = i
                    Exit Function
                End If
                If Left(sa(1), 3) = NMark Then
                    findWord = i
                    Exit Function
                End If
            End If
        Next
    End Function

End Class
