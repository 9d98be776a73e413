''' <summary>
''' 华中世纪星: G80/G81/G82 cycles, G90/G91 absolute/incremental, G94/G95 feed modes, G71/G72 and G76
''' each on one block, #-variable macros with IF/ELSE/ENDIF and WHILE/ENDW.
''' </summary>
Public Class line_HncNew
    Inherits Line_GSK980New

    ''' <summary>
    ''' G91 is modal and Shared, so a subprogram run by its own line object keeps it.
    ''' </summary>
    Private Shared isG91 As Boolean

    Public Overrides Sub Main()

        G90Per = 2 '精度设置
        GOther = "" '功能码置空
        If strG <> "" Then findG(strG)

        If strM = "98" Then 'call
            ' M98 P1001 L2 runs the file O1001 beside the program twice.
            Dim sub_L As Int16 = 1
            If strL <> "" Then sub_L = Val(strL)
            doSubPrg("O" & strP, sub_L)
        ElseIf strM = "99" AndAlso Not M98 Then
            frmMain.clsRunPrg1.runNumber = -1
        End If

        If strG = "65" Then '执行宏程序
            Dim str_L As Int16 = 1
            Dim strSub, prgName As String
            Dim str_L_i As Int16
            prgName = ""
            ' Argument letters go to the same hzV slots as in line_FanucNew.
            For i As Int16 = 0 To UBound(LineAr)
                If LineAr(i) = "" Then Continue For
                strSub = LineAr(i).Substring(1)
                Select Case LineAr(i).Chars(0)
                    Case "A"c To "C"c, "M"c, "Q"c, "R"c To "Z"c
                        str_L_i = Asc(LineAr(i).Chars(0)) - Asc("A"c) + 1
                        hzV(str_L_i) = strSub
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
                        prgName = "O" & strSub
                End Select
            Next
            isG65 = True
            doSubPrg(prgName, str_L)
            isG65 = False
            Exit Sub
        End If

        Select Case keyWord
            Case "GetV"
                macroHzNew.getVvalue(cmdLine)
                Exit Sub
            Case "IF"
                macroHzNew.DoIf(cmdLine)
                Exit Sub
            Case "ELSE"
                macroHzNew.DoElse()
                Exit Sub
            Case "ENDIF"
                Exit Sub
            Case "WHILE"
                macroHzNew.DoWhile(cmdLine)
                Exit Sub
            Case "ENDW"
                macroHzNew.DoEndW()
                Exit Sub
        End Select

        ' The cycle blocks carry their own words, so X and Z are only read as an end point here.
        If GOther = "" Then
            If strX <> "" Then
                If isG91 Then
                    moveType.Dnext = moveType.Dnow + lookV(strX)
                Else
                    moveType.Dnext = lookV(strX)
                End If
                mD = moveType.Dnext
            End If
            If strZ <> "" Then
                If isG91 Then
                    moveType.Lnext = moveType.Lnow + lookV(strZ)
                Else
                    moveType.Lnext = lookV(strZ)
                End If
                mL = moveType.Lnext
            End If
            ' R is the arc radius; I (G80, G82) and K (G81) are the taper of the cycles, kept by
            ' the blocks that repeat the cycle without its G code.
            Select Case mG_1
                Case "02", "03"
                    If strR <> "" Then mR = lookV(strR)
                Case "80", "82"
                    If strI <> "" Then mR = lookV(strI) Else If strG <> "" Then mR = 0
                Case "81"
                    If strK <> "" Then mR = lookV(strK) Else If strG <> "" Then mR = 0
            End Select
            If Left(strF, 1) = "#" Or Left(strF, 1) = "[" Then
                mF = lookV(strF) : setFm0()
            End If
        End If

        If moveType.Dnow = moveType.Dnext And moveType.Lnow = moveType.Lnext And GOther = "" Then
            Exit Sub
        End If

        If GOther = "" Then
            Select Case mG_1
                Case "00", "01", "02", "03"
                    moveType.mvType = mG_1
                    If strR <> "" Then moveType.Rc = mR
                    moveType.main()
                    mR = 0
                Case "32"
                    moveType.Fm = mF
                    moveType.mvType = 4
                    moveType.mS = mS
                    If mS <= 0 Then
                        MsgBox("车螺纹必须有适当的主轴转速。", , "数控车模拟精灵提示：")
                        Exit Sub
                    End If
                    moveType.main()
                Case "80"
                    doG90()
                Case "81"
                    doG94()
                Case "82"
                    ' C is the number of starts.
                    Dim nC As Int16 = 1
                    If strC <> "" Then nC = Val(strC)
                    If nC > 1 Then
                        doG92MT(mF, nC)
                    Else
                        doG92(mF)
                    End If
            End Select
        End If

        Select Case GOther
            Case "28"
                ' Under G91 the intermediate point is an increment from here.
                If isG91 Then strU = strX : strW = strZ : strX = "" : strZ = ""
                doG28()
            Case "50"
                doG50()
            Case "71", "72"
                ' The contour blocks that follow are then run as ordinary blocks, the finishing pass.
                Dim clsG71_H As New ClsG71_Hnc
                clsG71_H.main()
                G7X = 0
            Case "76"
                Dim clsG76_H As New ClsG76_Hnc
                clsG76_H.main()
                G7X = 0
        End Select
    End Sub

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
            Case "32", "80", "81", "82"
                mG_1 = Gcode
            Case "90"
                isG91 = False
            Case "91"
                isG91 = True
            Case "94"
                mG_98 = "98"
            Case "95"
                mG_98 = "99"
            Case "71", "72", "76"
                G7X = Gcode
                GOther = Gcode
            Case "28", "30"
                GOther = "28"
            Case "50"
                GOther = "50"
        End Select
    End Sub

    ''' <summary>
    ''' A number, or a #-variable or [ ] expression worked out by macroHzNew.
    ''' </summary>
    Private Function lookV(ByVal strTmp As String) As Single
        If IsNumeric(strTmp) Then Return CSng(strTmp)
        Return macroHzNew.calFml(strTmp)
    End Function

    Friend Overrides Sub setData()
        keyWords = "IF ELSE ENDIF WHILE ENDW"
    End Sub

    ''' <summary>
    ''' A new run starts absolute; the line object of a subprogram (M98 set) keeps the mode.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If Not M98 Then isG91 = False
    End Sub
    Public Sub New(ByVal _cmdLine As String)
        MyBase.New()
        If Not M98 Then isG91 = False
        cmdLine = _cmdLine
        doCmdLine()
    End Sub
End Class
