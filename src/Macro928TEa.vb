Option Explicit On

''' <summary>
''' Splits one space-separated NC line into its G/M word and its X, Z, U, W, R and C values. The
''' object keeps D and L between calls to main, so U, W and incremental X and Z add to the last
''' position.
''' </summary>
Public Class lineCode

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Stores the line and parses it at once, so the fields are ready after construction.
    ''' </summary>
    Sub New(ByVal m_cmdLine As String)
        cmdLine = m_cmdLine
        main()
    End Sub
    Public cmdLine As String
    Public lineA() As String     'G1X100Z200U100W-50F20
    Public D As Single          'X
    Public L As Single          'Z
    Public C As Single          'R
    Public R As Single          'R
    Public GM As String         'G01 or M02
    Public Sub main()
        Dim i As Int16
        Dim s As String

        ' Every token must have at least one character, because its first character picks the
        ' field and the rest is its value.
        lineA = Split(cmdLine, " ")

        ' Only R and C are reset for each line. D, L and GM keep their previous values when the
        ' line does not set them.
        R = 0          '清零
        C = 0

        For i = 0 To UBound(lineA)

            s = lineA(i).Substring(1)
            Select Case lineA(i).Chars(0)  '取字符串的第一個字符
                Case "G"c, "M"c
                    GM = s
                Case "X"c         '判断是 X 要取小数点前的数值
                    ' When ncType is 3 and UW is set, X and Z add to the current value. For
                    ' example, D=40 with token X10 gives D=50.
                    If ncType = 3 And UW Then
                        D += CSng(s)
                    Else
                        D = CSng(s)
                    End If
                Case "Z"c         '判断是 Z 要取小数点前的数值
                    If ncType = 3 And UW Then
                        L += CSng(s)
                    Else
                        L = CSng(s)
                    End If
                Case "U"c
                    D += CSng(s)
                Case "W"c
                    L += CSng(s)
                Case "R"c         '949圆弧指令 G30 R CR=
                    If ncType <> 3 Then
                        R = CSng(s)
                    End If

                Case "C"c
                    If ncType <> 3 Then
                        C = CSng(s)
                    ElseIf Left(lineA(i), 3) = "CR=" Then
                        R = CSng(Right(lineA(i), lineA(i).Length - 3))
                    End If

            End Select
        Next i

    End Sub
End Class
Module Macro928TEa
    Public cmdLine() As String          '存放每转化一行的数据
    Public doneTm, tm As Int16
    Public oldRunnumber As Short
    Public newRunnumber As Short
    Dim compMark As String = ""
    Dim lqMark As String = ""

    Dim compA, compB As Single
    Dim compare() As String
    Dim lqA, lqB As Boolean
    Public firstP, secondP As Int16
    Public isLoop As Boolean
    ''' <summary>
    ''' Gives a value to an indexed variable from a line of the form
    ''' "V&lt;index&gt;=&lt;formula&gt;". The formula is evaluated by calFml and the result is
    ''' stored in hzV.
    ''' </summary>
    Sub getVvalue(ByVal strLine As String)
        Dim ia, irA As Int16
        Dim s1 As String
        Dim ss() As String
        ss = Split(strLine, " ")                        ' 例： N50 V0 = (25 + 2) * 5.5 + 25
        If Left(ss(0), 1) = "N" Then
            strLine = Trim(Replace(strLine, ss(0), "")) ' 删除行号    V0 = (25 + 2) * 5.5 + 25
        End If
        If Left(strLine, 1) = myCal_2010.vMark Then   '取变量的值：    V=V0.00
            irA = CShort(InStr(strLine, "="))
            If irA > 0 Then
                ' irA is the 1-based position of "=". Cutting the leading mark and taking irA-2
                ' characters gives the index. For "V20=3", irA=4, so the index is "20" and the
                ' formula is "3".
                ia = CInt(Left(strLine.Substring(1), irA - 2))   '变量值 如：20
                s1 = Right(strLine, strLine.Length - irA)          '算式：(25+2)*5.5+25
                hzV(ia) = calFml(s1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The keywords "if", "then" and "else" are found with a case-sensitive InStr, so they must be
    ''' lowercase. The action is picked by its first character, also case-sensitively: "P" is a
    ''' jump, "H" does nothing, "r" is an assignment.
    ''' </summary>
    Sub DoIf_928TEa(ByVal strLine As String)           '  If 比较表达式  Then  指令1  Else  指令2
        Dim ia, ie, it As Short
        Dim ss, s1, sif, selfline, sRest As String
        selfline = ""
        ia = CShort(InStr(strLine, "if"))
        ie = CShort(InStr(strLine, "then"))
        it = CShort(InStr(strLine, "else"))
        ' This takes the text between "if " and " then". For "if x then p5", ia=1 and ie=6, so the
        ' condition is "x".
        ss = Mid(strLine, ia + 3, ie - ia - 4)
        If it > 0 Then                 ' have "else"
            s1 = Mid(strLine, ie + 5, it - ie - 6)
            ' Everything after "else " is the false action. Everything between "then " and " else"
            ' is the true action.
            selfline = Right(strLine, strLine.Length - it - 4)
        Else
            s1 = Right(strLine, strLine.Length - ie - 4)
        End If
        If Left(ss, 1) = "(" And Right(ss, 1) = "(" Then
            ss = Mid(ss, 2, ss.Length - 2)              ' 括号
        End If
        If IfExpr(ss) Then                              ' 判断比较表达式
            sif = Left(s1, 1)
            sRest = s1.Substring(1)
            Select Case sif
                Case "P"                                ' 如 then p501 表达式为真则Goto行号
                    ' The P number is turned into an "N" label for findN. The current line is
                    ' saved in oldRunnumber, and runNumber is set to one less than the index findN
                    ' returns.
                    sRest = "N" + sRest
                    oldRunnumber = frmMain.clsRunPrg1.runNumber   ' 当前执行的行号
                    newRunnumber = ClsG71.findN(sRest) - 1
                    frmMain.clsRunPrg1.runNumber = newRunnumber            ' 判断表达式为真则Goto行号
                Case "H"                                ' 如 then h1 表达式为真则Call子程序的数字
                    Exit Sub
                Case "r"                                ' 表达式为真则变量赋值(例：then r v1=10)
                    ' The whole action text, including its leading "r", is passed to getVvalue.
                    getVvalue(s1)
                Case Else
                    MsgBox("then 后面的执行语句错误！")
                    dataErr = True
                    Exit Sub
            End Select
        Else
            If selfline.Length > 0 Then                    ' 判断表达式为假
                sif = Left(selfline, 1)
                sRest = selfline.Substring(1)
                Select Case sif
                    Case "P"                               ' else p501 表达式为假则Goto行号
                        sRest = "N" + sRest
                        oldRunnumber = frmMain.clsRunPrg1.runNumber   '当前执行的行号
                        newRunnumber = ClsG71.findN(sRest) - 1
                        frmMain.clsRunPrg1.runNumber = newRunnumber        ' 判断表达式为假则Goto行号
                    Case "H"                               ' else h1 表达式为假则Call子程序的数字
                        Exit Sub
                    Case "r"                               ' 表达式为假则变量赋值(例：then r v1=1234.567)
                        getVvalue(selfline)
                    Case Else
                        MsgBox("else 后面的执行语句错误！")
                        dataErr = True
                        Exit Sub
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' One outer pair of parentheses is stripped. The rest must be exactly "left operator right"
    ''' with single spaces between them, so the operands cannot contain spaces. For example, "(v1
    ''' &gt; 10)" gives "v1", "&gt;" and "10".
    ''' </summary>
    Function IfExpr(ByVal strExpr As String) As Boolean    '928TEa软件判斷比较表达式
        Dim ss(), s1, s2 As String
        Dim r1, r2 As Double
        strExpr = Trim(strExpr)
        If Left(strExpr, 1) = "(" Then
            strExpr = Right(strExpr, Len(strExpr) - 1)
        End If
        If Right(strExpr, 1) = ")" Then
            strExpr = Left(strExpr, Len(strExpr) - 1)
        End If
        ss = Split(strExpr, " ")
        s1 = ss(0)                                              ' 取比较表达式的左式
        s2 = ss(2)                                              ' 取比较表达式的右式
        ' The operator is kept in the module field compMark, which holds the operator of the last
        ' comparison.
        compMark = ss(1)                                        ' 比较运算符 <  >  =
        r1 = calFml(s1)
        r2 = calFml(s2)
        IfExpr = doComp(r1, r2, compMark)
    End Function
    ''' <summary>
    ''' A new myCal_2010 is made for each formula. The converted text is set, calMain runs, and
    ''' result is read back.
    ''' </summary>
    Function calFml(ByVal Fml As String) As Double              ' 对数学计算式进行计算的子程序
        Dim xx As myCal_2010
        Fml = trnsMark(Fml)
        xx = New myCal_2010
        xx.strFamular = Fml
        xx.calMain()
        calFml = xx.result
    End Function
    Friend Function trnsMark(ByVal fml As String) As String '转换 sin 为 SIN 等 ，“(” -> “[” ，“) -> ]”
        fml = Replace(fml, "sin", "SIN")
        fml = Replace(fml, "cos", "COS")                    ' 三角函数，必须大些
        ' "atan" must be replaced before "tan". Replace is case-sensitive here, so the "TAN"
        ' inside the new "ATAN" is not changed again.
        fml = Replace(fml, "atan", "ATAN")
        fml = Replace(fml, "tan", "TAN")
        fml = Replace(fml, "sqr", "SQRT")                   ' VB开平方根为 SQR 其他语言为SQRT
        ' Round brackets become square brackets before the formula is handed to myCal_2010.
        fml = Replace(fml, "(", "[")                        ' MyCal计算公式用“[]”
        fml = Replace(fml, ")", "]")
        trnsMark = fml
    End Function
    Function doComp(ByVal a As Double, ByVal b As Double, ByVal mk As String) As Boolean    '大小判定
        Select Case mk
            Case ">"                                        '故意将判定>=写成>
                If a > b Then doComp = True Else doComp = False
            Case "<"
                If a < b Then doComp = True Else doComp = False
            Case "="
                ' "=" compares the two Double values for exact equality.
                If a = b Then doComp = True Else doComp = False
            ' For an operator it does not know, the function returns False and sets dataErr.
            Case Else
                MsgBox("928TEa比较运算只能用 > 、< 、=")
                dataErr = True
        End Select
    End Function
End Module
