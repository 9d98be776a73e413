''' <summary>
''' Runs the macro parts of a program line: getVvalue evaluates variable assignments into hzV, and
''' doGoto tests an optional IF condition and then moves the run position to a labelled line for
''' GOTOB or GOTOF. Conditions go through IfExpr, which splits a three-word expression, evaluates
''' both sides with calFml and compares them with doComp using symbol operators. calFml turns round
''' brackets into square ones before the myCal_2010 evaluator sees them. Line_GSK980New.M98 selects
''' the subprogram runner over the main runner, both for the lines gotoMark searches and for the
''' runNumber doGoto sets.
''' </summary>
Public Class MacroSmsNew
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

        ' A first word starting with N is taken as a sequence number and dropped, so the remaining
        ' words start with the statement itself.
        If Left(sb(0), 1) = "N" Then
            strLine = Trim(Replace(strLine, sb(0), ""))
        End If

        Dim s() As String = Split(strLine, " ")
        ' Every word is checked, so one line can carry several assignments, each word starting
        ' with myCal_2010.vMark.
        For i As Short = 0 To UBound(s)
            If Left(s(i), 1) = myCal_2010.vMark Then
                a = InStr(s(i), "=")
                If a > 0 Then
                    ' With V standing for vMark, the word "V12=3+4" gives a = 4, so Left("12=3+4",
                    ' 2) makes the index 12 and Right(word, 7 - 4) makes the expression "3+4".
                    valueV = CInt(Left(s(i).Substring(1), a - 2))
                    Vvalue = Right(s(i), s(i).Length - a)
                    hzV(valueV) = calFml(Vvalue)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each call evaluates with a fresh myCal_2010 instance, so nothing carries over from one
    ''' expression to the next.
    ''' </summary>
    Public Shared Function calFml(ByVal Fml As String) As Double
        Fml = trnsMark(Fml)

        Dim calFml1 As New myCal_2010
        calFml1.strFamular = Fml
        calFml1.calMain()
        calFml = calFml1.result
    End Function
    Public Shared Sub doGoto(ByVal strLine() As String)
        Dim i As Short
        Dim a As String
        Dim s As Short
        Dim mk As String

        ' Words are scanned left to right; a false IF ends the scan before any GOTO after it is
        ' reached.
        For i = 0 To UBound(strLine)
            Select Case strLine(i)
                Case "IF"
                    a = ""
                    ' The condition must be exactly the three words after IF, as in "IF V1 > 5".
                    For s = i + 1 To i + 3
                        a = a & " " & strLine(s)
                    Next
                    If IfExpr(a) Then

                    Else
                        Exit Sub
                    End If
                Case "GOTOB", "GOTOF"
                    mk = strLine(i + 1)
                    ' A label that no line carries stops the run.
                    If gotoMark(mk) < 0 Then MsgBox("跳转标记" & mk & "不存在！", , "数控车模拟精灵提示：") : frmMain.ext() : Exit Sub

                    If Line_GSK980New.M98 Then
                        ' The - 1 makes the label line the next one read.
                        frmMain.clsRunPrg_sub.runNumber = gotoMark(mk) - 1
                    Else
                        frmMain.clsRunPrg1.runNumber = gotoMark(mk) - 1
                    End If

                    ' Only the first jump on a line is taken.
                    Exit Sub

            End Select
        Next
    End Sub

    Friend Shared Function trnsMark(ByVal fml As String) As String
        fml = Replace(fml, "(", "[")
        fml = Replace(fml, ")", "]")
        trnsMark = fml
    End Function

    ''' <summary>
    ''' A label line is one whose first word is the label followed by ":", such as "L1:" for "GOTOF
    ''' L1". Returns -1 when no line carries the label.
    ''' </summary>
    Public Shared Function gotoMark(ByVal mk As String) As Short
        Dim i As Short
        Dim s() As String
        Dim prgL() As String

        prgL = frmMain.clsRunPrg1.prgLns

        ' Searches the subprogram lines while M98 is set, the same runner whose runNumber doGoto
        ' then moves.
        If Line_GSK980New.M98 Then prgL = frmMain.clsRunPrg_sub.prgLns

        gotoMark = -1
        For i = 0 To UBound(prgL)
            s = Split(prgL(i), " ")
            If s(0) = mk & ":" Then
                gotoMark = i
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Expects three words separated by single spaces: the first and third are evaluated by calFml
    ''' and the second is the operator, as in "V1 &gt;= 2.5".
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
        ' Both sides are narrowed to Single, so "==" compares at single precision.
        IfExpr = doComp(CSng(xx), CSng(yy), compMark)

    End Function

    ''' <summary>
    ''' An operator outside the six listed cases leaves the result at its default, False.
    ''' </summary>
    Public Shared Function doComp(ByVal a As Single, ByVal b As Single, ByVal mk As String) As Boolean
        Select Case mk
            Case ">"
                If a > b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case ">="
                If a >= b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "<"
                If a < b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "<="
                If a <= b Then
                    doComp = True
                Else
                    doComp = False
                End If
            Case "=="
                If a = b Then
                    doComp = True
                Else
                    doComp = False
                End If

            Case "<>"
                If a <> b Then
                    doComp = True
                Else
                    doComp = False
                End If
        End Select

    End Function

End Class
