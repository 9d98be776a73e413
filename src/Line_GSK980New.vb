''' <summary>
''' Interpreter of the GSK980TDb, and the base of the other controllers' interpreters: the Shared
''' flags below are read and cleared by the cycle, macro and runner classes.
''' </summary>
Public Class Line_GSK980New
    Inherits lineAll
    Public Shared G7X As Short
    Public Shared isG70, M98, isG65, isG65_Oi As Boolean
    Public GOther As String = ""
    Public clsG71_1a As New ClsG71
    Public clsG72_1 As New ClsG72
    Public clsG73_1 As New ClsG73
    ' The G71 or G72 of this run that G70 finishes (ClsG72_980TDb inherits ClsG71_980TDb).
    Private clsG7X_980 As ClsG71_980TDb

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The line is parsed as soon as it is constructed.
    ''' </summary>
    Public Sub New(ByVal _cmdLine As String)
        MyBase.New()
        cmdLine = _cmdLine
        doCmdLine()
    End Sub

    ''' <summary>
    ''' After the words are parsed, the feed of the block is set for moveType: mm/min under G98,
    ''' mm/rev times the spindle speed under G99.
    ''' </summary>
    Public Overrides Sub doCmdLine()
        MyBase.doCmdLine()
        setFm0()
    End Sub

    Protected Sub setFm0()
        If mG_98 = "98" Then
            moveType.Fm0 = mF
        ElseIf mG_98 = "99" Then
            moveType.Fm0 = mF * mS
        End If
    End Sub

    '主程序 GSK980TDb
    Public Overridable Sub Main()
        G90Per = 2 '精度设置
        GOther = "" '功能码置空

        If strM = "98" Then 'call
            Dim sub_O As Int16
            Dim str_O As String = ""
            ' As line_FanucNew: P12 calls O0012 once, P30010 calls O0010 three times.
            Select Case strP.Length
                Case Is > 4
                    sub_O = Left(strP, strP.Length - 4)
                    str_O = "O" & Right(strP, 4)
                Case 1 To 4
                    sub_O = 1
                    str_O = "O" & Right("000" & strP, 4)
            End Select
            doSubPrg(str_O, sub_O)
            Exit Sub
        ElseIf strM = "99" Then
            ' In a subprogram M99 returns at once; in the main program it starts it again.
            If M98 Then
                frmMain.clsRunPrg_sub.runNumber = UBound(frmMain.clsRunPrg_sub.prgLns)
            Else
                frmMain.clsRunPrg1.runNumber = -1
            End If
            Exit Sub
        End If

        If strG = "65" Then
            If strH <> "" Then
                ' G65 H.. P#.. Q.. R..: an operation on variables, or a jump to the N block of P.
                isG65 = True
                Dim clsG65_1 As New ClsG65
                clsG65_1.cmdLine = LineAr
                clsG65_1.doCmdLn()
                clsG65_1.main()
                If clsG65_1.Skip Then
                    ' One before the block found, since the runner steps on after this block.
                    If M98 Then
                        frmMain.clsRunPrg_sub.runNumber = clsG65_1.gotoIndex - 1
                    Else
                        frmMain.clsRunPrg1.runNumber = clsG65_1.gotoIndex - 1
                    End If
                End If
                isG65 = False
            Else
                ' G65 P.. L..: macro call, the arguments stored in hzV as line_FanucNew does.
                Dim str_L As Int16 = 1
                Dim str_L_i As Int16
                Dim strSub, subName As String
                subName = ""
                For i As Int16 = 0 To UBound(LineAr)
                    If LineAr(i) = "" Then Continue For
                    strSub = LineAr(i).Substring(1)
                    Select Case LineAr(i).Chars(0)
                        Case "A"c To "C"c, "M"c, "Q"c, "R"c To "W"c, "X"c, "Y"c, "Z"c
                            str_L_i = Asc(LineAr(i).Chars(0)) - Asc("A"c) + 1
                            hzV(str_L_i) = strSub '变量代换
                        Case "I"c To "K"c
                            str_L_i = Asc(LineAr(i).Chars(0)) - Asc("I"c) + 4
                            hzV(str_L_i) = strSub
                        Case "D"c To "F"c
                            str_L_i = Asc(LineAr(i).Chars(0)) - Asc("D"c) + 7
                            hzV(str_L_i) = strSub
                        Case "H"c
                            hzV(11) = strSub
                        Case "L"c
                            str_L = strSub
                        Case "P"c
                            subName = "O" & strSub
                    End Select
                Next
                isG65_Oi = True
                doSubPrg(subName, str_L)
                isG65_Oi = False
            End If
            Exit Sub
        End If

        If keyWord = "GetV" Then
            Macro980TDb_Elf.getVvalue(cmdLine)
            Exit Sub
        ElseIf keyWord = "IF" Then
            Macro980TDb_Elf.DoIf(cmdLine)
            Exit Sub
        ElseIf keyWord = "WHILE" Then
            Macro980TDb_Elf.DoWhile(cmdLine)
            Exit Sub
        ElseIf Left(keyWord, 4) = "GOTO" Then
            Macro980TDb_Elf.doGOTO(keyWord)
            Exit Sub
        End If
        For k As Int16 = 0 To UBound(LineAr)
            If Left(LineAr(k), 3) = "END" Then
                Macro980TDb_Elf.DoEndW()
                Exit Sub
            End If
        Next

        If strG <> "" Then findG(strG)

        ' X Z U W R F: numbers, #variables or [expressions]. U and W add to X and Z.
        If GOther = "" Then
            If strX <> "" Then moveType.Dnext = lookV(strX) : mD = moveType.Dnext
            If strZ <> "" Then moveType.Lnext = lookV(strZ) : mL = moveType.Lnext
            If strU <> "" Then moveType.Dnext += lookV(strU) : mD = moveType.Dnext
            If strW <> "" Then moveType.Lnext += lookV(strW) : mL = moveType.Lnext
            If strR <> "" Then mR = lookV(strR)
            If strF <> "" And Not IsNumeric(strF) Then mF = lookV(strF) : setFm0()
        End If

        If moveType.Dnow = moveType.Dnext And moveType.Lnow = moveType.Lnext And GOther = "" Then Exit Sub

        If GOther = "" Then
            Select Case mG_1
                Case "00", "01", "02", "03"
                    moveType.mvType = mG_1
                    If strR <> "" Then moveType.Rc = mR
                    moveType.main()
                    mR = 0
                Case "32"
                    ' F is the pitch, I the threads per inch.
                    moveType.Fm = mF
                    If strI <> "" Then moveType.Fm = 25.4 / CSng(strI)
                    moveType.mvType = 4
                    moveType.mS = mS
                    If mS <= 0 Then
                        MsgBox("车螺纹必须有适当的主轴转速。", , "数控车模拟精灵提示：")
                        Exit Sub
                    End If
                    moveType.main()
                Case "90"
                    doG90()
                Case "94"
                    doG94()
                Case "92"
                    Dim sF As Single = mF
                    If strI <> "" Then sF = 25.4 / CSng(strI)
                    If strL <> "" Then mL92 = Val(strL)
                    If mL92 > 1 Then
                        doG92MT(sF, mL92)
                    Else
                        doG92(sF)
                    End If
            End Select
        End If

        Select Case GOther
            Case "28", "30"
                doG28()
            Case "50"
                doG50()
            Case "71", "72"
                ' Two blocks (U R, then P Q U W F); the run goes on after the Q block.
                If G7X = 71 Then clsG7X_980 = New ClsG71_980TDb Else clsG7X_980 = New ClsG72_980TDb
                clsG7X_980.main()
            Case "73"
                clsG73_1.main()
            Case "75", "76"
                ' Two blocks; the second is read by the cycle and skipped here.
                If G7X = 75 Then
                    Dim clsG75_1 As New ClsG75
                    clsG75_1.main()
                Else
                    Dim clsG76_1 As New ClsG76
                    clsG76_1.main()
                End If
                G7X = 0
                If M98 Then
                    frmMain.clsRunPrg_sub.runNumber += 1
                Else
                    frmMain.clsRunPrg1.runNumber += 1
                End If
        End Select

        ' G70 finishes with the roughing cycle G7X still names, then clears both flags.
        If isG70 Then
            If G7X = 71 Or G7X = 72 Then clsG7X_980.G70()
            If G7X = 73 Then clsG73_1.G70()
            G7X = 0
            isG70 = False
        End If
    End Sub

    ''' <summary>
    ''' A number, or a #variable or [expression] worked out by myCal_2010.
    ''' </summary>
    Private Function lookV(ByVal strTmp As String) As Single
        If IsNumeric(strTmp) Then Return CSng(strTmp)
        Dim getUV As New myCal_2010
        getUV.strFamular = strTmp
        getUV.calMain()
        Return getUV.result
    End Function

    Public Overrides Sub findG(ByVal Gcode As String)
        Select Case Gcode
            Case "00", "0"
                mG_1 = "00"
            Case "01", "1"
                mG_1 = "01"
            Case "02", "2"
                mG_1 = "02"
            Case "03", "3"
                mG_1 = "03"
            Case "32", "90", "92", "94"
                mG_1 = Gcode
            Case "98", "99"
                mG_98 = Gcode
            Case "70"
                isG70 = True
                GOther = Gcode
            Case "71", "72", "73", "75", "76"
                G7X = Gcode
                GOther = Gcode
            Case "28", "30", "50", "65"
                GOther = Gcode
        End Select
        ' R is kept only while the modal group is 90, 92 or 94; any other G clears it.
        If mG_1 <> "90" And mG_1 <> "92" And mG_1 <> "94" Then
            mR = 0
        End If
    End Sub

    Friend Overrides Sub setData()
        keyWords = "IF WHILE GOTO"
    End Sub

    ''' <summary>
    ''' G28/G30: rapid through the point the block gives (X Z, or U W from here), then to the
    ''' reference point of the main window.
    ''' </summary>
    Public Sub doG28()
        moveType.Dnext = moveType.Dnow
        moveType.Lnext = moveType.Lnow
        If strX <> "" Then moveType.Dnext = lookV(strX)
        If strZ <> "" Then moveType.Lnext = lookV(strZ)
        If strU <> "" Then moveType.Dnext += lookV(strU)
        If strW <> "" Then moveType.Lnext += lookV(strW)
        moveType.mvType = 0
        moveType.main()
        If Esp Then Exit Sub
        moveType.mvType = 0
        moveType.Dnext = frmMain.refD
        moveType.Lnext = frmMain.refL
        moveType.main()
        mD = moveType.Dnext
        mL = moveType.Lnext
    End Sub

    ''' <summary>
    ''' G50 X Z: the current point takes these coordinates. The tool stays where it is drawn, so
    ''' the Z shift goes into frmMain.offL (Line_Gsk928TEaNew.doG51 takes it back from offL_0), and
    ''' the reference point's Z moves with the frame.
    ''' </summary>
    Public Sub doG50()
        If strX <> "" Then
            moveType.Dnow = lookV(strX)
            moveType.Dnext = moveType.Dnow
            mD = moveType.Dnow
            frmMain.txtDnow.Text = moveType.Dnow
        End If
        If strZ <> "" Then
            Dim tmp As Single = moveType.Lnow - lookV(strZ)
            frmMain.offL = frmMain.offL + tmp
            frmMain.refL = frmMain.refL - tmp
            moveType.Lnow = moveType.Lnow - tmp
            moveType.Lnext = moveType.Lnow
            mL = moveType.Lnow
            frmMain.txtLnow.Text = moveType.Lnow
        End If
    End Sub
End Class
