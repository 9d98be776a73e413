' Evaluates the arithmetic expression held in strFamular and leaves the number in result. calMain
' runs addSpace so each operator, bracket and function name becomes a space-separated token, swaps
' vMark-prefixed tokens for hzV values, then either reduces the flat token array with calN1_in or,
' when square brackets appear, lets calN0 collapse bracket pairs from the inside out. Each
' calN1_in pass applies functions, then multiplication and division through MDcal, then addition
' and subtraction through AddCal_in. Used tokens become empty strings instead of being removed,
' and calA, calB and eR are fields shared by all these steps.
Option Explicit On
Friend Class myCal_2010
    Public Shared vMark As String
    ''' <summary>
    ''' Shared by every instance; calMain sets it to 1, so P is worked out from CLSLoga.ILL only on
    ''' the first call.
    ''' </summary>
    Public Shared P1 As Short = 0
    Public Shared P As Single = 0

    Dim strFml() As String
    Public strFamular As String
    Public result As Double
    ''' <summary>
    ''' Set only by square brackets, so parentheses alone do not route the expression to calN0.
    ''' </summary>
    Dim haveGH As Boolean
    Dim calA, calB As Double
    ''' <summary>
    ''' Set by asmd and Fnct on a zero divisor, an unknown operator or a negative root; MDcal stops
    ''' once it is set.
    ''' </summary>
    Dim eR As Boolean

    Public Sub calMain()
        If Log = False Then
            MsgBox("学习版用户不提供宏程序功能！")
            Esp = True
            Exit Sub
        End If
        ' ILL values 1 to 3 pick bombPer entries 0 to 2.
        If P1 = 0 Then
            If CLSLoga.ILL = 1 Then
                P = CLSLoga.bombPer(0)
            ElseIf CLSLoga.ILL = 2 Then
                P = CLSLoga.bombPer(1)
            ElseIf CLSLoga.ILL = 3 Then
                P = CLSLoga.bombPer(2)
            ElseIf CLSLoga.ILL = 0 Then
                P = 0.0
            End If
        End If
        If CLSLoga.bombA(P) = True Then
            MsgBox("因学习版缺陷引起的系统数据错误，程序将中止运行，请重试！", , "数控车模拟精灵提示：")
            Call frmMain.ext()
        End If
        ' Values under 0.06 become 0 and larger ones are halved, so 0.2 becomes 0.1.
        If P < 0.06 Then
            P = 0
        Else
            P = 0.5 * P
        End If
        P1 = 1
        Call addSpace()
        calA = 0
        strFml = Split(strFamular, " ")
        Dim a As String
        Dim iSub As Short
        Dim i As Short
        For iSub = 0 To UBound(strFml)
            ' A token made of the mark and a number, such as the mark followed by 3, is replaced
            ' by hzV(3).
            If strFml(iSub).Chars(0) = vMark Then
                i = CInt(Strings.Right(strFml(iSub), strFml(iSub).Length - 1))
                strFml(iSub) = hzV(i)
            End If
            ' addSpace leaves a minus attached after an opener, "*" or "/", so a negated reference
            ' arrives as one token and takes the negated value.
            If Strings.Left(strFml(iSub), 2) = "-" & vMark Then
                i = CInt(Strings.Right(strFml(iSub), strFml(iSub).Length - 2))
                strFml(iSub) = -hzV(i)
            End If
            If Strings.Left(strFml(iSub), 3) = "- " & vMark Then
                i = CInt(Strings.Right(strFml(iSub), strFml(iSub).Length - 3))
                strFml(iSub) = -hzV(i)
            End If
        Next
        ' The loop stops at the first bracket, so haveGH ends True; otherwise it keeps the False
        ' from the last token.
        For Each a In strFml
            If a = "[" Or a = "]" Then
                haveGH = True
                Exit For
            Else
                haveGH = False
            End If
        Next
        If haveGH = False Then
            Call calN1_in(strFml)
            ' calN1_in leaves the whole total in element 0.
            result = CDbl(strFml(0))
        Else
            Call calN0()
        End If
    End Sub
    Private Sub calN0()
        Dim iStart, iEnd As Short
        Dim strSamll() As String
        Dim haveStart, haveEnd As Boolean
        Dim j As Short
        Dim i As Short
        Do
            iStart = 0 : iEnd = 0
            haveStart = False : haveEnd = False
            For j = 0 To UBound(strFml)
                ' iStart is overwritten by each opener, so the pair reduced is the last opener
                ' before the first closer, the innermost pair. For "2 * [ 3 + [ 1 + 1 ] ]" the
                ' first pass turns "[ 1 + 1 ]" into 2, the second turns "[ 3 + 2 ]" into 5, and
                ' the final calN1_in gives 10.
                If strFml(j) = "[" Or strFml(j) = "(" Or strFml(j) = "-[" Or strFml(j) = "-(" Then
                    iStart = j : haveStart = True
                End If
                If strFml(j) = "]" Or strFml(j) = ")" Then
                    iEnd = j : haveEnd = True
                    ' A closer with no opener before it ends the scan, and the check below then
                    ' reports unmatched brackets.
                    If iStart >= iEnd Then Exit For
                    ' Holds only the tokens between the brackets; the bounds are excluded.
                    ReDim strSamll(iEnd - iStart - 2)
                    For i = iStart + 1 To iEnd - 1
                        strSamll(i - iStart - 1) = strFml(i)
                    Next
                    Call calN1_in(strSamll)
                    ' The bracket's value, negated after a sign ("-["), replaces the opening
                    ' bracket, and the rest of the span is blanked. Blank tokens are skipped by
                    ' MDcal and AddCal_in, so the array never has to shrink.
                    strFml(iStart) = IIf(strFml(iStart).Chars(0) = "-", -strSamll(0), strSamll(0))
                    For i = iStart + 1 To iEnd
                        strFml(i) = ""
                    Next
                    Exit For
                End If
            Next
            If (haveStart And Not haveEnd) Or (Not haveStart And haveEnd) Then
                MsgBox("计算式错误：括号不成对！")
                Exit Sub
            End If
        Loop Until iEnd <= iStart
        Call calN1_in(strFml)
        result = CDbl(strFml(0))
    End Sub
    ''' <summary>
    ''' Operates on a run of numbers joined by "*" or "/". The first number goes into calA and its
    ''' slot, a, is blanked; each later number is combined with calA, its own slot and the operator
    ''' slot before it are blanked, and the running value is written back to slot a. For "2 * 3 /
    ''' 4", slot 0 holds 6 and then 1.5.
    ''' </summary>
    Public Sub MDcal(ByRef fml() As String)
        Dim a As Short
        Dim e As Short
        Dim n1 As String
        Dim pls As String
        Dim isFirst As Boolean
        For e = 0 To UBound(fml)
            n1 = fml(e)
            If IsNumeric(fml(e)) = True Then
                If isFirst = False Then
                    calA = CDbl(n1)
                    isFirst = True
                    fml(e) = ""
                    a = e
                Else
                    calB = CDbl(n1)
                    If pls = "*" Or pls = "/" Then
                        calA = asmd(calA, calB, pls)
                        If eR Then Exit Sub
                        fml(e) = ""
                        fml(e - 1) = ""
                        fml(a) = calA
                        isFirst = True
                    End If
                End If
            Else
                If n1 = "*" Or n1 = "/" Then
                    pls = n1
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' On a zero divisor or an unknown operator it shows a message, sets eR and returns the default
    ''' 0.
    ''' </summary>
    Public Function asmd(ByVal x1 As Double, ByVal x2 As Double, ByVal mk As String) As Double

        Select Case mk
            Case "+"
                asmd = x1 + x2
            Case "-"
                asmd = x1 - x2
            Case "*"
                asmd = x1 * x2
            Case "/"
                If x2 = 0 Then
                    MsgBox("除数不得为0！")
                    eR = True
                Else
                    asmd = x1 / x2
                End If
            Case Else
                MsgBox("这不是四则运算！")
                eR = True
        End Select
    End Function

    ''' <summary>
    ''' Working buffer for AddCal_in, which reads this field instead of taking a parameter, so
    ''' calN1_in must assign it first.
    ''' </summary>
    Dim strFmlM1() As String
    Private Sub calN1_in(ByRef strFmlM() As String)
        Dim i As Short
        Dim j As Short
        ' Each function token takes the next token as its argument, which must already be a single
        ' number, and that argument slot is blanked.
        For i = 0 To UBound(strFmlM)
            If strFmlM(i) = "SIN" Or strFmlM(i) = "COS" Or strFmlM(i) = "TAN" Or strFmlM(i) = "ATAN" Or strFmlM(i) = "SQRT" Then
                strFmlM(i) = Fnct(strFmlM(i), strFmlM(i + 1))
                strFmlM(i + 1) = ""
            End If
        Next

        Dim strSamll() As String
        Dim a, e As Short
        Dim Isfirst As Boolean
        ' a tracks the last number before the first "*" or "/". The run from a is cut off at the
        ' next "+" or "-", or at the array end, and reduced by MDcal in place. For "1 + 2 * 3 - 4"
        ' the run "2 * 3" becomes "6", "", "" and AddCal_in then gives 3.
        For i = 0 To UBound(strFmlM)
            If Isfirst = False Then
                If IsNumeric(strFmlM(i)) Then
                    a = i
                End If
                If strFmlM(i) = "*" Or strFmlM(i) = "/" Then
                    Isfirst = True
                End If
            End If
            If Isfirst Then
                If strFmlM(i) = "+" Or strFmlM(i) = "-" Then
                    e = i - 1
                    Isfirst = False
                    ReDim strSamll(e - a)
                    For j = 0 To UBound(strSamll)
                        strSamll(j) = strFmlM(j + a)
                    Next
                    Call MDcal(strSamll)
                    For j = a To e
                        strFmlM(j) = strSamll(j - a)
                    Next
                    Isfirst = False
                End If
                If i = UBound(strFmlM) Then
                    e = i
                    Isfirst = False
                    ReDim strSamll(e - a)
                    For j = 0 To UBound(strSamll)
                        strSamll(j) = strFmlM(j + a)
                    Next
                    Call MDcal(strSamll)
                    For j = a To e
                        strFmlM(j) = strSamll(j - a)
                    Next
                    Isfirst = False
                End If
            End If
        Next

        ' Arrays are reference types, so this shares the caller's array, and writing element 0
        ' also updates strFmlM.
        strFmlM1 = strFmlM
        strFmlM1(0) = AddCal_in()
        For i = 1 To UBound(strFmlM1)
            strFmlM1(i) = ""
        Next
        strFmlM = strFmlM1

    End Sub
    ''' <summary>
    ''' Blank tokens are skipped. A non-numeric token becomes the pending operator, and each number
    ''' after the first is combined with calA when that operator is "+" or "-". A signed number is
    ''' still numeric, so "5 - -2" gives 7.
    ''' </summary>
    Private Function AddCal_in() As Double
        Dim e As Short
        Dim Isfirst As Boolean
        Dim n1, mk As String
        ''进行加减运算并记录，检查是否有连续相加相减符号
        If Strings.Left(strFmlM1(0), 2) = "--" Then
            strFmlM1(0) = strFmlM1(0).Substring(2)
        End If
        For e = 0 To UBound(strFmlM1)
            If strFmlM1(e) = "" Then
                GoTo NextE
            Else
                n1 = strFmlM1(e)
                If IsNumeric(n1) Then
                    If Isfirst = False Then
                        calA = CDbl(n1)
                        Isfirst = True
                    Else
                        calB = CDbl(n1)
                        If mk = "+" Or mk = "-" Then
                            calA = asmd(calA, calB, mk)
                            Isfirst = True
                        End If
                    End If
                Else
                    mk = n1
                End If
            End If
NextE:
        Next
        AddCal_in = calA
    End Function
    ''' <summary>
    ''' Angles are in degrees and are converted with pi rounded to Single. TAN 45 and COS 90 are
    ''' forced to exactly 1 and 0 to remove rounding error. ATAN returns degrees. TAN 90 shows a
    ''' warning but still computes.
    ''' </summary>
    Private Function Fnct(ByRef name As String, ByRef vl As Single) As Double
        Select Case name
            Case "TAN"
                If vl = 90 Then
                    MsgBox("正切90度为无穷大！")
                End If
                Fnct = System.Math.Tan(vl * CSng(Math.PI) / 180)
                If vl = 45 Then Fnct = 1
            Case "SIN"
                Fnct = System.Math.Sin(vl * CSng(Math.PI) / 180)
            Case "COS"
                Fnct = System.Math.Cos(vl * CSng(Math.PI) / 180)
                If vl = 90 Then Fnct = 0
            Case "ATAN"
                Fnct = System.Math.Atan(vl) * 180 / CSng(Math.PI)
            Case "SQRT"
                If vl < 0 Then
                    MsgBox("错误：负数开平方！")
                    eR = True
                Else
                    Fnct = System.Math.Sqrt(vl)
                End If
        End Select
    End Function
    ''' <summary>
    ''' Drops a trailing " ;", strips one outer bracket pair when offOutGH allows it, removes all
    ''' spaces and then re-spaces the text. For example, "2*-3+SIN(30)" becomes "2 * -3 + SIN ( 30
    ''' )".
    ''' </summary>
    Private Sub addSpace()
        If Right(strFamular, 2) = " ;" Then strFamular = Left(strFamular, strFamular.Length - 2)
        If Left(strFamular, 1) = "[" And Right(strFamular, 1) = "]" Then strFamular = offOutGH(strFamular)
        Dim Rstr As String
        Rstr = strFamular : strFamular = ""
        Dim Sstr As String : Sstr = ""
        Dim j As Short
        For j = 1 To Len(Rstr)
            If Mid(Rstr, j, 1) <> " " Then Sstr = Sstr & Mid(Rstr, j, 1)
        Next
        Rstr = Sstr : Sstr = ""
        For j = 1 To Len(Rstr)
            If Mid(Rstr, j, 1) = "+" Or Mid(Rstr, j, 1) = "-" Or Mid(Rstr, j, 1) = "*" Or Mid(Rstr, j, 1) = "/" Then
                If j > 1 Then
                    ' A minus right after "[", "(", "*" or "/" stays attached to the next number
                    ' so it is read as a sign, not an operator. For example, "3*-2" becomes "3 *
                    ' -2", not "3 *  - 2".
                    If Mid(Rstr, j, 1) = "-" And (Mid(Rstr, j - 1, 1) = "[" Or Mid(Rstr, j - 1, 1) = "(" Or Mid(Rstr, j - 1, 1) = "*" Or Mid(Rstr, j - 1, 1) = "/") Then
                        Sstr = Sstr & Mid(Rstr, j, 1)
                    Else
                        Sstr = Sstr & " " & Mid(Rstr, j, 1) & " "
                    End If
                Else
                    ' An operator in the first position stays attached, so "-5+1" becomes "-5 +
                    ' 1".
                    Sstr = Sstr & Mid(Rstr, j, 1)
                End If
            ElseIf Mid(Rstr, j, 1) = "[" Or Mid(Rstr, j, 1) = "(" Then
                Sstr = Sstr & Mid(Rstr, j, 1) & " "
            ElseIf Mid(Rstr, j, 1) = "]" Or Mid(Rstr, j, 1) = ")" Then
                Sstr = Sstr & " " & Mid(Rstr, j, 1)
            ElseIf Mid(Rstr, j, 3) = "SIN" Or Mid(Rstr, j, 3) = "COS" Or Mid(Rstr, j, 3) = "TAN" Then
                Sstr = Sstr & Mid(Rstr, j, 3) & " "
                ' Skips the rest of the name; Next adds the last step.
                j = j + 2
            ElseIf Mid(Rstr, j, 4) = "ATAN" Or Mid(Rstr, j, 4) = "SQRT" Then
                Sstr = Sstr & Mid(Rstr, j, 4) & " "
                j = j + 3
            Else
                Sstr = Sstr & Mid(Rstr, j, 1)
            End If
        Next
        strFamular = Sstr
    End Sub
    ''' <summary>
    ''' Strips the outer brackets only when the first "[" pairs with the last "]". "[1+[2]]" becomes
    ''' "1+[2]", while "[1]+[2]" is returned unchanged.
    ''' </summary>
    Public Shared Function offOutGH(ByVal strfml As String) As String
        Dim q(strfml.Length) As Boolean
        Dim i As Short = 0, j As Short
        Dim a As String
        ' Only inner characters are scanned, and i counts the inner brackets still open.
        For j = 2 To strfml.Length - 1
            a = Mid(strfml, j, 1)
            If a = "[" Then
                q(i) = True
                i = i + 1
            End If
            If a = "]" Then
                ' A closer at depth 0 means the first "[" closed before the end.
                If i = 0 Then
                    offOutGH = strfml
                    Exit Function
                End If
                If q(i - 1) = True Then q(i - 1) = False
                i = i - 1
            End If
        Next
        ' The outer pair is stripped only if the first two nesting levels were left closed.
        If q(0) = False And q(1) = False Then
            offOutGH = Mid(strfml, 2, strfml.Length - 2)
        Else
            offOutGH = strfml
        End If
    End Function
End Class
