''' <summary>
''' Interprets one parsed block of a lathe program on top of the inherited GSK980 line handler,
''' working from per-address strings (strG, strM, strP, strX, strZ, strU, strW, strR, strF, strI,
''' strL) and the word list LineAr. Main first handles subprogram calls and returns (M98, M99, G65),
''' then hands macro keywords to MacroFnc_Elf, then resolves X/Z as absolute and U/W as incremental
''' targets, and finally runs the move or cycle chosen by mG_1, GOther and G7X. State such as
''' moveType, G7X, isG70, mL92 and the program pointers on frmMain lasts across blocks, so a later
''' G70 block finishes a roughing cycle recorded earlier.
''' </summary>
Public Class line_FanucNew
    Inherits Line_GSK980New
    Public Overrides Sub Main()

        '----- check & exec main pointer setData -------
        Dim k As Int16
        Dim strSub As String


        ' Both are reset for every block; GOther stays empty unless findG below sets it, and the
        ' empty state is what lets axis words and plain moves be processed further down.
        G90Per = 2 '精度设置
        GOther = "" '功能码置空

        If strM = "98" Then 'call

            Dim sub_O As Int16
            Dim str_O As String

            str_O = ""
            ' P with more than four digits holds a repeat count before a four-digit program
            ' number, e.g. P30123 gives count 3 and "O0123". Shorter P is zero-padded to four
            ' digits with count 1, e.g. P12 gives "O0012". An empty P matches no case and passes
            ' "" with count 0.
            Select Case strP.Length
                Case Is > 4 '子程序有行号

                    sub_O = Left(strP, strP.Length - 4)
                    str_O = "O" & Right(strP, 4)
                Case 4
                    sub_O = 1
                    str_O = "O" & strP
                Case 3
                    sub_O = 1
                    str_O = "O0" & strP
                Case 2
                    sub_O = 1
                    str_O = "O00" & strP

                Case 1
                    sub_O = 1
                    str_O = "O000" & strP
            End Select
            doSubPrg(str_O, sub_O)
        ElseIf strM = "99" AndAlso Not M98 Then
            frmMain.clsRunPrg1.runNumber = -1
        End If


        '< ----- doSubPrg -------------------------
        If strG = "65" Then '执行子程序

            Dim str_L As Int16
            Dim subName As String
            Dim str_L_i As Int16
            Dim i As Int16

            str_L = 1
            ' Each G65 argument letter fills a hzV slot: A–C go to 1–3, I–K to 4–6, D–F to 7–9, H
            ' to 11, and M, Q and R–Z to their alphabet position (M is 13, Z is 26). L sets the
            ' repeat count, default 1, and P names the program. G65 P9010 L2 A5 I3 stores "5" in
            ' hzV(1) and "3" in hzV(4), then passes "O9010" and 2 to doSubPrg. Other letters are
            ' ignored.
            For i = 0 To UBound(LineAr)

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
                        ' An F argument (slot 9) also sets mF to 0.15.
                        If str_L_i = 9 Then mF = 0.15
                    Case "H"c
                        str_L_i = 11
                        hzV(str_L_i) = strSub
                    Case "L"c
                        str_L = strSub
                    Case "P"c '5555
                        subName = "O" & strSub
                End Select
            Next

            doSubPrg(subName, str_L)

        End If
        If strG <> "" Then
            findG(strG)
        End If

        ' Macro statements are handled entirely by MacroFnc_Elf and end processing of the block.
        If keyWord = "GetV" Then
            MacroFnc_Elf.getVvalue(cmdLine)
            Exit Sub
        End If

        If keyWord = "IF" Then
            MacroFnc_Elf.DoIf(cmdLine)
            Exit Sub
        ElseIf keyWord = "WHILE" Then
            MacroFnc_Elf.DoWhile(cmdLine)
            Exit Sub
        End If

        ' Every word beginning with END becomes keyWord and triggers MacroFnc_Elf.DoEndW. If the
        ' resulting keyWord is exactly ENDW, macroHzNew.DoEndW also runs and the block stops.
        For k = 0 To UBound(LineAr)
            If LineAr(k).Length >= 3 AndAlso Left(LineAr(k), 3) = "END" Then
                keyWord = LineAr(k)
                MacroFnc_Elf.DoEndW()
            End If
        Next

        If keyWord = "ENDW" Then
            macroHzNew.DoEndW()
            Exit Sub
        End If


        ' G65 is excluded because its letters are macro arguments, not coordinates. Each address
        ' accepts a number, a bracketed expression, or #var / -#var; the last two go through
        ' lookV. U and W are added after X and Z, so X30 U2 with no other words gives a target of
        ' 32.
        If GOther = "" And strG <> "65" Then
            '1111111111111111111111111111111111
            If strX <> "" And IsNumeric(strX) Then '1112 X
                moveType.Dnext = strX
                mD = strX
            End If
            If Left(strX, 1) = "[" And Right(strX, 1) = "]" Then
                moveType.Dnext = lookV(strX)
                mD = lookV(strX)
            End If
            If Left(strX, 1) = "#" Or Left(strX, 2) = "-#" Then
                moveType.Dnext = lookV(strX)
                mD = lookV(strX)
            End If
            '2222222222222222222222222222222222
            If strZ <> "" And IsNumeric(strZ) Then '1112 Z
                moveType.Lnext = strZ
                mL = strZ
            End If
            If Left(strZ, 1) = "[" And Right(strZ, 1) = "]" Then
                moveType.Lnext = lookV(strZ)
                mL = lookV(strZ)
            End If
            If Left(strZ, 1) = "#" Or Left(strZ, 2) = "-#" Then
                moveType.Lnext = lookV(strZ)
                mL = lookV(strZ)
            End If
            '3333333333333333333333333333333333
            If strU <> "" And IsNumeric(strU) Then '1112 u
                ' Incremental: if Dnext was 40, U-2 makes both Dnext and mD 38.
                moveType.Dnext += CSng(strU)
                mD = moveType.Dnext
            End If
            If Left(strU, 1) = "[" And Right(strU, 1) = "]" Then
                moveType.Dnext += lookV(strU)
                mD = moveType.Dnext
            End If
            If Left(strU, 1) = "#" Or Left(strU, 2) = "-#" Then
                moveType.Dnext += lookV(strU)
                mD = moveType.Dnext
            End If
            '4444444444444444444444444444444444
            If strW <> "" And IsNumeric(strW) Then '1112 W
                moveType.Lnext += CSng(strW)
                mL = moveType.Lnext
            End If
            If Left(strW, 1) = "[" And Right(strW, 1) = "]" Then
                moveType.Lnext += lookV(strW)
                mL = moveType.Lnext
            End If
            If Left(strW, 1) = "#" Or Left(strW, 2) = "-#" Then
                moveType.Lnext += lookV(strW)
                mL = moveType.Lnext
            End If
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If strR <> "" And IsNumeric(strR) Then '1112 R
                ' mR holds the arc radius until a G00–G03 move consumes it.
                mR = strR
            End If
            If Left(strR, 1) = "[" And Right(strR, 1) = "]" Then
                mR = lookV(strR)
            End If
            If Left(strR, 1) = "#" Or Left(strR, 2) = "-#" Then
                mR = lookV(strR)
            End If
            ' Only a variable or negated-variable F is evaluated here, after which setFm0 is
            ' called.
            If Left(strF, 1) = "#" Or Left(strF, 2) = "-#" Then
                mF = lookV(strF) : setFm0()
            End If
        End If
        '================================================================================================


        If moveType.Dnow = moveType.Dnext And moveType.Lnow = moveType.Lnext And GOther = "" Then
            Exit Sub
        End If

        If GOther = "" Then
            Select Case mG_1
                ' Rc is passed only when this block wrote R. mR is then zeroed so the radius does
                ' not carry into the next arc.
                Case "00", "01", "02", "03"
                    moveType.mvType = mG_1
                    If strR <> "" Then moveType.Rc = mR
                    moveType.main()
                    mR = 0
                Case "32"
                    moveType.Fm = mF
                    If strI <> "" Then
                        moveType.Fm = 25.4 / CSng(strI) 'dia or rad
                    End If
                    moveType.mvType = 4
                    moveType.mS = mS
                    ' Threading is refused and the block abandoned when the spindle speed is zero
                    ' or negative.
                    If mS <= 0 Then
                        MsgBox("车螺纹必须有适当的主轴转速。")
                        Exit Sub
                    End If
                    moveType.main()
                Case "90"
                    doG90()
                Case "94"
                    doG94()
                Case "92"
                    Dim sF As Single
                    sF = mF
                    If strI <> "" Then
                        sF = 25.4 / CSng(strI)
                    End If
                    ' mL92 is not reset per block, so an L count stays in force for later G92
                    ' blocks until another L replaces it.
                    If strL <> "" Then
                        mL92 = Val(strL)
                    End If
                    If mL92 > 1 Then
                        doG92MT(sF, mL92)
                    Else
                        doG92(sF)
                    End If
            End Select
        End If

        ' G28/G30 and G50 end the block. Any other value falls through to the canned cycle
        ' recorded in G7X.
        Select Case GOther
            Case "28", "30" 'Elf_GOThers
                doG28()
                Exit Sub
            Case "50" '设置主轴最大
                doG50()
                Exit Sub
            Case Else
                Select Case G7X
                    Case 71
                        ' Roughing runs only when this is not the G70 finishing block and the
                        ' cycle's out flag on ClsG71 is not set.
                        If Not isG70 And Not ClsG71.outG71 Then
                            clsG71_1a.main()
                        End If

                    Case 72
                        If Not isG70 And Not ClsG71.outG72 Then clsG72_1.main()

                    Case 73
                        ' G73 runs on its own block only; G7X stays 73 for the G70 that finishes it.
                        If Not isG70 And GOther = "73" Then
                            clsG73_1.main()

                        End If
                    Case 75
                        ' A fresh cycle object is created each time, and G7X is cleared so the
                        ' cycle runs once.
                        Dim clsG75_1 = New ClsG75
                        clsG75_1.main()
                        G7X = 0

                        ' G75 and G76 step the program pointer past their second block themselves;
                        ' inside a subprogram, the subprogram's pointer.
                        If Not M98 Then frmMain.clsRunPrg1.runNumber += 1
                        If M98 Then frmMain.clsRunPrg_sub.runNumber += 1

                    Case 76
                        Dim clsG76_1 = New ClsG76
                        clsG76_1.main()
                        G7X = 0

                        If Not M98 Then frmMain.clsRunPrg1.runNumber += 1
                        If M98 Then frmMain.clsRunPrg_sub.runNumber += 1

                End Select
        End Select

        ' Finishes whichever of G71, G72 or G73 is still recorded in G7X, then clears both G7X and
        ' the flag so the finish is not repeated.
        If isG70 Then
            If G7X = "71" Then clsG71_1a.G70()
            If G7X = "72" Then clsG72_1.G70()
            If G7X = "73" Then clsG73_1.G70()
            G7X = 0
            isG70 = False
        End If
    End Sub

    ''' <summary>
    ''' Strips one outer bracket pair, e.g. "[#110]" becomes "#110". Unbracketed text such as "-#5"
    ''' is passed unchanged to myCal_2010, whose result is returned.
    ''' </summary>
    Private Function lookV(ByVal strTmp As String) As Single
        Dim strV_0 As String

        If Left(strTmp, 1) = "[" And Right(strTmp, 1) = "]" Then
            strV_0 = Mid(strTmp, 2, (strTmp.Length - 2))                '去参数外面的[]――[#110]
        Else
            strV_0 = strTmp                                             '原数返回
        End If

        Dim getUV As New myCal_2010
        getUV.strFamular = strV_0
        getUV.calMain()
        lookV = getUV.result

    End Function
    ''' <summary>
    ''' Replaces the keyword list with IF and WHILE only.
    ''' </summary>
    Friend Overrides Sub setData()

        keyWords = "IF WHILE"

    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' cmdLine must be stored before doCmdLine is called, because doCmdLine runs on the new
    ''' instance straight away.
    ''' </summary>
    Public Sub New(ByVal _cmdLine As String)
        MyBase.New()
        cmdLine = _cmdLine

        '--04-01-17------------------
        doCmdLine()

    End Sub
End Class
