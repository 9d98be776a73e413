''' <summary>
''' Parses one space-separated NC program block into shared address strings and numbers, then drives
''' the simulated lathe by setting fields of moveType and calling moveType.main once per leg of a
''' move. Most parsed values are Shared, so each doCmdLine run clears and overwrites what the
''' previous block left, while mF, mS, mD, mL and mR carry over between blocks. doCmdLine_71 fills
''' mD, mL and mR, which the G90, G94 and G92 cycle methods then read. Those cycle methods stop
''' after any leg once Esp becomes True. specialLine, setData, doSubPrg, findG and doCmdLine are
''' Overridable hooks that derived classes replace with their own keyword sets and G-code handling.
''' </summary>
Public Class lineAll
    Public cmdLine As String
    Public LineAr() As String
    ''' <summary>
    ''' mF and mS keep the last numeric F and S values. doCmdLine never clears them, so a block
    ''' without F or S still uses the earlier feed and spindle speed.
    ''' </summary>
    Public Shared mF As Single, mS As Short
    ''' <summary>
    ''' Holds the two-character tool number asked for by the current block. It is compared with
    ''' moveType.mT so that a change is only made when the tool really differs.
    ''' </summary>
    Public Tnext As String = "01"
    ''' <summary>
    ''' Each string holds the text after its address letter, such as "20.5" for X20.5. doCmdLine
    ''' empties them at the start of every block, so an empty string means the word was absent from
    ''' this block.
    ''' </summary>
    Public Shared strG As String, strM As String, strF As String, strX As String, strZ As String, strU As String, strW As String, strR As String, strT As String, strP As String, strQ As String, strL As String, strE As String, strH As String
    Public Shared strJ As String, strI As String, strN As String, strC As String, strK As String
    ''' <summary>
    ''' Filled by doCmdLine_71. X and Z set mD and mL outright, while U and W add to their current
    ''' values, and mR is the taper amount used by the cycles.
    ''' </summary>
    Public Shared mD As Single, mL As Single, mR As Single
    Public mL92 As Short
    ''' <summary>
    ''' True when the block is a single word, or an N word plus one other word.
    ''' </summary>
    Public Shared isSingle As Boolean
    Friend keyWords As String
    Public keyWord As String

    ''' <summary>
    ''' Factor applied to R when doG90, doG92 and doG92MT work out the start diameter of a taper
    ''' cycle.
    ''' </summary>
    Public Shared G90Per As Single
    ''' <summary>
    ''' Compared with "98" and "99" to choose feed per minute (F as given) or feed per revolution (F
    ''' times spindle speed).
    ''' </summary>
    Public Shared mG_98 As String
    Public Shared mG_1 As String = "00", mF_70 As Single = 0

    Sub New()
    End Sub

    ''' <summary>
    ''' Parses the line at once. In VB the base constructor runs before a derived class's field
    ''' initializers, so an overriding doCmdLine cannot rely on those fields yet.
    ''' </summary>
    Sub New(ByVal _cmdLine As String)
        cmdLine = _cmdLine
        doCmdLine()
    End Sub

    ''' <summary>
    ''' Example: "G01 X20.5 Z-3 F0.2" gives strG="01", strX="20.5", strZ="-3" and mF=0.2. Each
    ''' word's first character picks the address and the rest becomes v.
    ''' </summary>
    Public Overridable Sub doCmdLine()
        Dim cc As Single
        strG = "" : strM = "" : strX = "" : strZ = "" : strU = "" : strW = "" : strR = "" : strP = "" : strQ = "" : strL = "" : strE = ""
        strJ = "" : strI = "" : strN = "" : strC = "" : strT = "" : strK = ""
        '5.10d
        isSingle = False
        '  5.10d


        '  0.9 
        keyWord = ""
        ' 0.9 

        '4.8 
        strH = "" : strF = ""
        '  4.8 
        '4.8d 
        LineAr = Split(cmdLine, " ")
        '  4.8d 
        For m As Short = 0 To UBound(LineAr)
            ' Double spaces leave empty entries. Substring(1) and Chars(0) would throw on "", so
            ' these entries are skipped.
            If LineAr(m) = "" Then Continue For '4.9a
            Dim v As String
            v = LineAr(m).Substring(1)

            '    " " > 变量
            '4.8d
            Dim isValue As Boolean = True
            ' A word counts as a value only if its rest is numeric or starts with the variable
            ' mark, "-", "[" or "=". For example, "GOTO5" gives "OTO5" and fails the test, so it
            ' only reaches specialLine.
            If Not IsNumeric(v) Then
                If Not Left(v, 1) = myCal_2010.vMark And Not Left(v, 1) = "-" _
                   And Not Left(v, 1) = "[" And Not Left(v, 1) = "=" Then isValue = False
            End If
            '  4.8d

            If isValue Then
                ' Only letters listed below store anything. A word with any other first letter is
                ' ignored here but still passes on to specialLine.
                Select Case LineAr(m).Chars(0)
                    Case "G"
                        strG = v
                        '5.10p
                        If Left(strG, 1) = "7" Then
                            ' For G7x codes, when the program is not registered and Log is False,
                            ' going past firstTimes uses shows a message that the learning edition
                            ' lacks the code and ends the program through frmMain.ext.
                            If CLSLoga.isReged = False And Log = False Then
                                If My.Settings.usedTimes > CLSLoga.firstTimes Then
                                    MsgBox("学习版用户不提供G" & strG & "功能！", , "数控车模拟精灵提示：")
                                    Call frmMain.ext()
                                End If
                            End If
                        End If
                        If strG = "71" Then
                            ' The ILL level 1 to 3 picks a value from bombPer, and level 0 gives
                            ' 0. When bombA returns True for that value, an error message is shown
                            ' and the program ends.
                            If CLSLoga.ILL = 1 Then cc = CLSLoga.bombPer(1)
                            If CLSLoga.ILL = 2 Then cc = CLSLoga.bombPer(2)
                            If CLSLoga.ILL = 3 Then cc = CLSLoga.bombPer(3)
                            If CLSLoga.ILL = 0 Then cc = 0
                            If CLSLoga.bombA(cc) = True Then
                                MsgBox("因学习版缺陷引起的系统数据错误，程序将中止运行，请重试！", , "数控车模拟精灵提示：")
                                Call frmMain.ext()
                            End If
                        End If
                        '5.10p
                        If strG = "02" Or strG = "03" Or strG = "2" Or strG = "3" Then
                            ' Static locals survive between calls; in a non-Shared method VB keeps
                            ' one copy per instance. k records that delT has already been chosen.
                            Static k As Short
                            Static delT As Single
                            If k = 0 Then
                                If CLSLoga.ILL = 1 Then delT = CLSLoga.bombPer(1)
                                If CLSLoga.ILL = 2 Then delT = CLSLoga.bombPer(2)
                                If CLSLoga.ILL = 3 Then delT = CLSLoga.bombPer(3)
                                If CLSLoga.ILL = 0 Then delT = 0
                            End If
                            If CLSLoga.bombA(delT) = True Then
                                MsgBox("因学习版缺陷引起的系统数据错误，程序将中止运行，请重试！", , "数控车模拟精灵提示：")
                                Call frmMain.ext()
                            End If
                            ' After each check delT is halved, or set to 0 once it falls below
                            ' 0.06. Starting from 0.2, it goes 0.1, then 0.05, then 0.
                            If delT < 0.06 Then
                                delT = 0
                            Else
                                delT = 0.5 * delT
                            End If
                            k = 1
                        End If
                        If strG = "01" Or strG = "1" Then
                            Static k2 As Short
                            Static delT2 As Single
                            If k2 = 0 Then
                                ' At level 1 the value 0.04 is already below 0.06, so delT2 drops
                                ' to 0 after the first check.
                                If CLSLoga.ILL = 1 Then delT2 = 0.04
                                If CLSLoga.ILL = 2 Then delT2 = CLSLoga.bombPer(0)
                                If CLSLoga.ILL = 3 Then delT2 = CLSLoga.bombPer(1)
                                If CLSLoga.ILL = 0 Then delT2 = 0
                            End If
                            If CLSLoga.bombA(delT2) = True Then
                                MsgBox("因学习版缺陷引起的系统数据错误，程序将中止运行，请重试！", , "数控车模拟精灵提示：")
                                Call frmMain.ext()
                            End If
                            If delT2 < 0.06 Then
                                delT2 = 0
                            Else
                                delT2 = 0.5 * delT2
                            End If
                            k2 = 1
                        End If

                        '8.31z# 
                        Call findG(strG)
                        '  8.31z#
                        '5.10n
                        '5.10o
                    Case "T" '11-12
                        ' For example, T0303 gives Tnext "03". A value of 1 to 3 digits uses only
                        ' its first digit, so T1, T12 and T123 give "01". Lengths of 0 or above 4
                        ' leave Tnext unchanged.
                        strT = v

                        '5.10p#
                        If frmToolsType.toolsType = 2 Then
                            ' In tool mode 2 the last digit picks the tool, except when ncType is
                            ' "3". In that case the D word selects the tool instead.
                            If ncType <> "3" Then
                                Tnext = "0" & Strings.Right(v, 1)
                            End If
                        Else
                            '5.10p#
                            Select Case v.Length
                                Case 4
                                    Tnext = Strings.Left(v, 2)
                                Case 1, 2, 3
                                    Tnext = "0" & Strings.Left(v, 1)
                            End Select
                        End If

                        ' Repeating the active tool's T word triggers no change, so it is not
                        ' counted as one either.
                        If Tnext <> moveType.mT Then
                            Call changeTool(Tnext)
                        End If
                        '  5.10o 
                    Case "D" '5.10p# 
                        ' For example, D2 asks for tool "02", but only when ncType is "3" and the
                        ' tool mode is 2.
                        If ncType = "3" Then
                            If frmToolsType.toolsType = 2 Then
                                Tnext = "0" & v
                                If Tnext <> moveType.mT Then
                                    Call changeTool(Tnext)
                                End If
                            End If
                        End If
                        '  5.10p# 
                    Case "X" : strX = v
                    Case "Z" : strZ = v
                    Case "R" : strR = v
                    Case "U" : strU = v
                    Case "W" : strW = v
                    Case "P" : strP = v
                    Case "Q" : strQ = v
                    Case "L" : strL = v
                    Case "H" : strH = v
                    Case "E" : strE = v
                    Case "J" : strJ = v
                    Case "I" : strI = v
                    Case "C" : strC = v
                    Case "K" : strK = v
                    Case "M" : strM = v
                        ' Ending codes set endPrg and leave at once. Later words go unparsed,
                        ' specialLine is not called, and isSingle is not updated.
                        If LineAr(m) = "M30" Or LineAr(m) = "M02" Or LineAr(m) = "M2" Then
                            endPrg = True
                            Exit Sub
                        End If
                    ' A numeric value goes into a Short; a variable or expression leaves mS as it
                    ' was.
                    Case "S"
                        ' A numeric value goes into a Short; a variable or expression leaves mS as it was.
                        If IsNumeric(v) Then mS = CInt(v)
                    ' An F value starting with "#" keeps strF. It skips the numeric feed update
                    ' and the keyword check for this word.
                    Case "F" : strF = v
                        '五.242 
                        If Left(strF, 1) = "#" Then Continue For
                        '  五.  242 
                        If IsNumeric(v) Then
                            mF = CSng(v)
                        End If
                        '5.10j
                        If mG_1 = "32" Or mG_1 = "92" Or mG_1 = "82" Or mG_1 = "33" Or strG = "65" Or strM = "98" Then
                            If mG_98 = "98" Then
                                moveType.Fm0 = mF
                            ElseIf mG_98 = "99" Then
                                moveType.Fm0 = mF * mS
                            End If
                        End If
                        '  5.10j
                    Case "N"
                        strN = v
                End Select
            End If
            ' Keyword detection stops at the first keyword found in the block. Until then, every
            ' word, value or not, is offered to specialLine.
            If keyWord = "" Then specialLine(LineAr(m))
        Next

        '5.10d
        If UBound(LineAr) = 0 Then
            isSingle = True
        End If
        ' A block like "N10 G00" still counts as single, because the N word is not counted.
        If UBound(LineAr) = 1 And strN <> "" Then
            isSingle = True
        End If
        '  5.10d
    End Sub


    ' 0.9 
    Friend Overridable Sub specialLine(ByVal wd As String)
        ' Called on every word so that an overriding setData fills keyWords before the split. The
        ' base list holds only "if".
        setData()
        Dim wa() As String = Split(keyWords)
        For i As Short = 0 To UBound(wa)
            ' Matching is exact and case-sensitive, and the first exact match ends the search. A
            ' word starting with GOTO, such as "GOTO10", is stored whole, and the loop goes on so
            ' a later exact match can replace it.
            If wd = wa(i) Then
                keyWord = wa(i)
                Exit Sub
            ElseIf wa(i) = "GOTO" Then
                If Left(wd, 4) = wa(i) Then keyWord = wd
            End If
        Next
        ' A word starting with the variable mark and followed by a digit, in a block that contains
        ' "=", is treated as an assignment.
        If Left(wd, 1) = myCal_2010.vMark And InStr(cmdLine, "=") > 0 AndAlso IsNumeric(Strings.Left(wd.Substring(1), 1)) Then
            keyWord = "GetV"
        End If
    End Sub

    Friend Overridable Sub setData()
        keyWords = "if"
    End Sub
    ' 0.9 

    Public Sub doCmdLine_71()
        ' X and Z set values while U and W add to them, so word order matters: in "U2 X30" the X
        ' wins. CSng throws on any text that is not a number.
        LineAr = Split(cmdLine, " ")
        ' Seeds the cycle feed from moveType.Fm0 only while it is still 0.
        If mF_70 = 0 Then mF_70 = moveType.Fm0
        For m As Short = 0 To UBound(LineAr)
            If LineAr(m) = "" Then Continue For '4.9a
            Dim v As String
            v = LineAr(m).Substring(1)

            Select Case LineAr(m).Chars(0)
                Case "G" : mG_1 = v
                Case "X"
                    mD = CSng(v)
                Case "Z"
                    mL = CSng(v)
                Case "R"
                    mR = CSng(v)
                Case "U"
                    mD = mD + CSng(v)
                Case "W"
                    mL = mL + CSng(v)
                Case "F"
                    ' When mG_98 is neither "98" nor "99", an F word leaves mF_70 unchanged.
                    If mG_98 = "98" Then
                        mF_70 = CSng(v)
                    ElseIf mG_98 = "99" Then
                        mF_70 = CSng(v) * mS
                    End If
            End Select
        Next
    End Sub

    Public Sub changeTool(ByVal t As String)
        ' Mode 0 erases the old tool image and draws the new one at the current position. Mode 1
        ' swaps the tool in place, and mode 2 only changes a setting.
        If frmToolsType.toolsType = 0 Then
            frmMain.clstool1.hideTool(moveType.mT, moveType.Dnow, moveType.Lnow)
            moveType.mT = t
            frmMain.clstool1.showTool(moveType.mT, moveType.Dnow, moveType.Lnow)

            '5.10m
            If Not highSpeed Then frmMain.PictureBox1.Refresh()
            '  5.10m 
        ElseIf frmToolsType.toolsType = 1 Then
            ' mT takes Tnext here. When changeTool is called from doCmdLine, Tnext equals t.
            frmMain.clstool1.rovtool(t, moveType.Dnow, moveType.Lnow)
            '5.10m
            If Not highSpeed Then frmMain.PictureBox1.Refresh()
            '  5.10m 
            moveType.mT = Tnext
        ElseIf frmToolsType.toolsType = 2 Then
            frmMain.clstool1.changePD(t)
            moveType.mT = t
        End If

        ' Tool changes are counted only in time-estimate mode.
        If frmTime.onlyTime = True Then
            frmTime.changeToolTimes = frmTime.changeToolTimes + 1
        End If
        ' Val compares tool numbers as numbers. For example, "05" beats "03", and Tmax then
        ' becomes "05".
        If Val(t) > Val(ClsPrj.Tmax) Then ClsPrj.Tmax = t
    End Sub

    Public Sub doG90()
        ' For a Single, Nothing is 0, so R0 and a missing R both keep the start diameter the
        ' caller set. For example, mD=30, mR=-2 and G90Per=2 give a start diameter of 26.
        If mR <> Nothing Then moveType.Dnext = mD + mR * G90Per
        ' The start point is saved before any move so that the last two legs can return to it.
        Dim dd As Single = moveType.Dnow, ll As Single = moveType.Lnow
        moveType.mvType = 0
        moveType.Lnext = moveType.Lnow
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 1
        moveType.Lnext = mL
        moveType.Dnext = mD
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 1
        moveType.Dnext = dd
        ' mD is reset to the start diameter, so a following U word adds to that value.
        mD = dd
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 0
        moveType.Lnext = ll
        Call moveType.main()
        If Esp = True Then Exit Sub
    End Sub

    Public Sub doG94()
        ' Here R shifts the start length directly, with no G90Per factor.
        If mR <> Nothing Then moveType.Lnext = mL + mR
        Dim dd As Single = moveType.Dnow, ll As Single = moveType.Lnow
        ' The legs are: a rapid along L at the current diameter, a feed to (mD, mL), a feed back
        ' to the start length, and a rapid back to the start diameter.
        moveType.mvType = 0
        moveType.Dnext = moveType.Dnow
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 1
        moveType.Dnext = mD
        moveType.Lnext = mL
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 1
        moveType.Lnext = ll
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 0
        moveType.Dnext = dd
        Call moveType.main()
        If Esp = True Then Exit Sub
    End Sub

    Public Shared Sub doG92(ByVal fm As Single)
        ' A positive fm becomes the thread lead in moveType.Fm. Zero or less keeps the previous
        ' lead.
        If fm > 0 Then moveType.Fm = fm
        If mR <> Nothing Then
            moveType.Dnext = mD + mR * G90Per
        Else
            moveType.Dnext = mD
        End If
        Dim dd As Single = moveType.Dnow, ll As Single = moveType.Lnow
        moveType.mvType = 0
        moveType.Lnext = moveType.Lnow
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 4
        moveType.mS = mS '5.10d 
        ' This check runs after the approach rapid, so with no spindle speed the tool stays at the
        ' start diameter and does not return.
        If mS <= 0 Then MsgBox("车螺纹必须有适当的主轴转速。", , "数控车模拟精灵提示：") : Exit Sub '5.10d 

        moveType.Lnext = mL
        moveType.Dnext = mD
        Call moveType.main()
        If Esp = True Then Exit Sub
        ' Unlike G90, both return legs are rapids.
        moveType.mvType = 0
        moveType.Dnext = dd
        Call moveType.main()
        If Esp = True Then Exit Sub
        moveType.mvType = 0
        moveType.Lnext = ll
        Call moveType.main()

    End Sub

    Public Sub doG92MT(ByVal fm As Single, ByVal ln As Short)
        If fm > 0 Then moveType.Fm = fm
        Dim ll As Single = moveType.Lnow
        ' With ln of 0 or less, the loop does not run and nothing moves.
        For t2 As Short = 1 To ln
            If mR <> Nothing Then
                moveType.Dnext = mD + mR * G90Per
            Else
                moveType.Dnext = mD
            End If
            Dim dd As Single = moveType.Dnow, ll2 As Single = moveType.Lnow
            moveType.mvType = 0
            moveType.Lnext = moveType.Lnow
            moveType.main()
            If Esp = True Then Exit Sub
            ' Each start is offset by lead divided by starts, by setting Lnow directly without a
            ' move. For example, Fm=6 and ln=3 give starts at ll, ll-2 and ll-4.
            moveType.Lnow = ll - (t2 - 1) * moveType.Fm / ln '5.10e
            moveType.mvType = 4
            moveType.mS = mS '5.10d
            If mS <= 0 Then MsgBox("车螺纹必须有适当的主轴转速。", , "数控车模拟精灵提示：") : Exit Sub '5.10d

            moveType.Lnext = mL
            moveType.Dnext = mD
            moveType.main()
            If Esp = True Then Exit Sub
            moveType.mvType = 0
            moveType.Dnext = dd
            moveType.main()
            If Esp = True Then Exit Sub
            moveType.mvType = 0
            ' Returns to the length this pass began at, which is ll again after the first pass.
            moveType.Lnext = ll2
            moveType.main()
        Next
    End Sub

    Public Sub G01_c(ByVal cf As Single)
        Dim p As Single, p2 As Single
        ' The next program line is parsed to find the direction after the corner. The cases work
        ' from moveType.Dnext and Lnext as they stand, so those must already hold this block's end
        ' point.
        Dim st As String = frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber + 1)
        Dim cLine As New lineCode(st)
        p = cLine.D
        p2 = cLine.L
        ' Each case first shortens the move by cf, doubled on the diameter axis, then feeds
        ' diagonally to the corner. For example, with Dnext 20 and cf 1, the tool feeds to 18,
        ' then to 20 while stepping L back by 1. When no case matches, no move is made.
        If mD > moveType.Dnow Then
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext - cf * 2
            moveType.main()
            moveType.mvType = 1
            moveType.Dnext = mD
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
        ElseIf mD = moveType.Dnow And mL < moveType.Lnow And p > mD Then
            moveType.mvType = 1
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext + cf * 2
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
            '-------------------------------

        ElseIf mD < moveType.Dnow And mL = moveType.Lnow And p2 < mL Then
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext + cf * 2
            moveType.main()
            moveType.mvType = 1
            moveType.Dnext = mD
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
        ElseIf mD = moveType.Dnow And mL < moveType.Lnow And p < mD Then
            moveType.mvType = 1
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext - cf * 2
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
            '-------------------------
        ElseIf mD = moveType.Dnow And mL > moveType.Lnow And p < mD Then
            moveType.mvType = 1
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext - cf * 2
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
            '-------------------------------------
        ElseIf mD < moveType.Dnow And mL = moveType.Lnow And p2 > mL Then

            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext + cf * 2
            moveType.main()
            moveType.mvType = 1
            moveType.Dnext = mD
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
        End If

    End Sub

    Public Sub G01_r(ByVal cf As Single)
        Dim p As Single, p2 As Single
        Dim st As String = frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber + 1)
        Dim cLine As New lineCode(st)
        p = cLine.D
        p2 = cLine.L
        ' Same cases as G01_c, but the second leg is an arc of radius cf. Type 2 or 3 is chosen
        ' per case to suit the turn direction.
        If mD > moveType.Dnow Then
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext - cf * 2
            moveType.main()
            moveType.mvType = 3
            moveType.Rc = cf
            moveType.Dnext = mD
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
        ElseIf mD = moveType.Dnow And mL < moveType.Lnow And p > mD Then
            moveType.mvType = 1
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
            moveType.mvType = 2
            moveType.Rc = cf
            moveType.Dnext = moveType.Dnext + cf * 2
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
            '-------------------------------

        ElseIf mD < moveType.Dnow And mL = moveType.Lnow And p2 < mL Then
            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext + cf * 2
            moveType.main()
            moveType.mvType = 2
            moveType.Rc = cf
            moveType.Dnext = mD
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
        ElseIf mD = moveType.Dnow And mL < moveType.Lnow And p < mD Then
            moveType.mvType = 1
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
            moveType.mvType = 3
            moveType.Rc = cf
            moveType.Dnext = moveType.Dnext - cf * 2
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
            '-------------------------
        ElseIf mD = moveType.Dnow And mL > moveType.Lnow And p < mD Then
            moveType.mvType = 1
            moveType.Lnext = moveType.Lnext - cf
            moveType.main()
            moveType.mvType = 2
            moveType.Rc = cf
            moveType.Dnext = moveType.Dnext - cf * 2
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
            '-------------------------------------
        ElseIf mD < moveType.Dnow And mL = moveType.Lnow And p2 > mL Then

            moveType.mvType = 1
            moveType.Dnext = moveType.Dnext + cf * 2
            moveType.main()
            moveType.mvType = 3
            moveType.Rc = cf
            moveType.Dnext = mD
            moveType.Lnext = moveType.Lnext + cf
            moveType.main()
        End If
    End Sub

    ''' <summary>
    ''' Matches whole words exactly, so NMark must be written as in the program. A jump to a block
    ''' that no line carries shows a message and stops the run (frmMain.ext); findN is then 0.
    ''' </summary>
    Public Shared Function findN(ByVal NMark As String, isSubPrg As Boolean) As Short
        ' The main program is searched unless isSubPrg is set. The index returned is that of the
        ' first line holding the word.
        Dim prgs() As String = frmMain.clsRunPrg1.prgLns
        If isSubPrg = True Then prgs = frmMain.clsRunPrg_sub.prgLns
        For n As Short = 0 To UBound(prgs)
            Dim wds() As String = Split(prgs(n), " ")
            For w As Short = 0 To UBound(wds)
                If wds(w) = NMark Then
                    findN = n
                    Exit Function
                End If
            Next
        Next
        MsgBox("程序段" & NMark & "不存在！", , "数控车模拟精灵提示：") : frmMain.ext()
        findN = 0
    End Function

    Friend Overridable Sub doSubPrg(ByVal prgName As String, ByVal prgTimes As Short)
        ' Subprograms are looked up in the main program's folder. The bare name is tried first,
        ' then ".CNC" for ncType 0 or ".SPF" for ncType 3.
        Dim prg As String = frmMain.frmPrg1.prgFileName
        Dim file As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(prg)
        Dim patx As String = file.DirectoryName
        Dim prgPath As String
        prgPath = patx & "\" & prgName
        If Not IO.File.Exists(prgPath) Then
            If ncType = 0 Then prgPath = prgPath & ".CNC"
            If ncType = 3 Then prgPath = prgPath & ".SPF"
        End If
        If Not IO.File.Exists(prgPath) Then MsgBox("子程序" & prgPath & "不存在！", , "数控车模拟精灵提示：") : Exit Sub
        ClsPrj.subPrgName = prgPath
        frmMain.clsRunPrg_sub = New ClsRunPrg(prgPath)
        ' M98 stays True while the subprogram runs prgTimes times. A reset clears the flag and
        ' returns, leaving clsRunPrg_sub in place.
        Line_GSK980New.M98 = True
        For i2 As Short = 1 To prgTimes
            frmMain.clsRunPrg_sub.runPrg()
            If reset = True Then Line_GSK980New.M98 = False : Exit Sub
        Next

        '5.10d
        frmMain.clsRunPrg_sub = Nothing
        Line_GSK980New.M98 = False
        '  5.10d
    End Sub

    ''' <summary>
    ''' Empty in this class. doCmdLine calls it for every accepted G word, so derived classes add
    ''' their G-code handling here.
    ''' </summary>
    Public Overridable Sub findG(ByVal Gcode As String)

    End Sub
End Class
