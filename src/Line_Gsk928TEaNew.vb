' Runs one parsed block of a turning-lathe program. Main goes in a fixed order: M97/M98/M99 codes,
' the GetV and if keywords, the G word through findG, then the X/Z/U/W/R words, the motion or
' thread dispatch on the modal code, then G28/G50/G51, and last the G7X cycles. Values are written
' into the shared lineAll and moveType objects, so a code set in one block stays active for later
' blocks. Words written as "r" plus a number are read from the hzV table through lookV and scaled
' by 1/1000.
Imports rifle.MotionCard
Public Class Line_Gsk928TEaNew
    Inherits line_Gsk928New

    ''' <summary>
    ''' Set by getUW from the U and W words of a short G71 block and kept in shared fields.
    ''' </summary>
    Public Shared G71U2 As Single = 0
    Public Shared G71W2 As Single = 0

    Public Sub New()

    End Sub

    Public Sub New(_cmdLine As String)
        cmdLine = _cmdLine
        doCmdLine()
    End Sub

    '主程序
    Public Overrides Sub Main()
        lineAll.G90Per = 1

        ' GOther is cleared on every block so a G28/G50/G51 or cycle code from the block before
        ' cannot run again.
        GOther = ""
        '先判断M97、98、99

        If lineAll.strM = "98" Or lineAll.strM = "97" Or lineAll.strM = "99" Then
            M9897()
            Exit Sub
        End If
        '先判断G代码
        If keyWord = "GetV" Then
            getVvalue(cmdLine)
            Exit Sub
        ElseIf keyWord = "if" Then
            DoIf_928TEa(cmdLine)
            Exit Sub
        End If

        ' findG may set GOther; when it does, the coordinate words below are ignored because they
        ' belong to that code.
        If lineAll.strG <> "" Then findG(lineAll.strG)
        If GOther = "" Then
            '取XZUWR后面数字（一般为G00,G01,G02,G03,G33,G92命令执行）
            If lineAll.strX <> "" And IsNumeric(lineAll.strX) Then
                ' Absolute X/Z replace the target, and incremental U/W are added to it afterwards,
                ' so X20 U2 gives a target of 22.
                moveType.Dnext = lineAll.strX
                lineAll.mD = lineAll.strX
            End If
            If Left(lineAll.strX, 1) = "r" Then
                moveType.Dnext = lookV(lineAll.strX) / 1000
                lineAll.mD = lookV(lineAll.strX) / 1000
            End If

            If lineAll.strZ <> "" And IsNumeric(lineAll.strZ) Then
                moveType.Lnext = lineAll.strZ
                lineAll.mL = lineAll.strZ
            End If
            If Left(lineAll.strZ, 1) = "r" Then
                moveType.Lnext = lookV(lineAll.strZ) / 1000
                lineAll.mL = lookV(lineAll.strZ) / 1000
            End If

            If lineAll.strU <> "" And IsNumeric(lineAll.strU) Then
                moveType.Dnext += lineAll.strU
                lineAll.mD = moveType.Dnext
            End If
            If Left(lineAll.strU, 1) = "r" Then
                moveType.Dnext += lookV(lineAll.strU) / 1000
                lineAll.mD = moveType.Dnext
            End If

            If lineAll.strW <> "" And IsNumeric(lineAll.strW) Then
                moveType.Lnext += lineAll.strW
                lineAll.mL = moveType.Lnext
            End If
            If Left(lineAll.strW, 1) = "r" Then
                moveType.Lnext += lookV(lineAll.strW) / 1000
                lineAll.mL = moveType.Lnext
            End If

            If lineAll.strR <> "" And IsNumeric(lineAll.strR) Then
                lineAll.mR = lineAll.strR
            End If
            If Left(lineAll.strR, 1) = "r" Then
                lineAll.mR = lookV(lineAll.strR) / 1000
            End If
        End If

        ' When the target equals the current position and no other code is pending, there is
        ' nothing to move.
        If moveType.Dnow = moveType.Dnext And moveType.Lnow = moveType.Lnext And GOther = "" Then Exit Sub

        If GOther = "" Then
            Select Case lineAll.mG_1
                Case "00", "01", "02", "03"
                    moveType.mvType = CShort(lineAll.mG_1)
                    ' Rc is changed only when the block has an R word; mR is then zeroed after the
                    ' move so that an arc radius does not carry into the next block.
                    If lineAll.strR <> "" Then moveType.Rc = lineAll.mR
                    moveType.main()
                    lineAll.mR = 0
                Case "33"
                    If lineAll.strP <> "" Then
                        If IsNumeric(lineAll.strP) Then moveType.Fm = lineAll.strP
                        If Left(lineAll.strP, 1) = "r" Then moveType.Fm = lookV(lineAll.strP) / 1000
                    End If
                    ' E gives threads per inch and turns it into a pitch in mm, so E8 gives 25.4/8
                    ' = 3.175; it is checked after P, so E wins when both are present.
                    If lineAll.strE <> "" Then moveType.Fm = 25.4 / lineAll.strE
                    moveType.mvType = 4
                    moveType.mS = lineAll.mS
                    ' Threading needs a positive spindle speed, so the block is stopped with a
                    ' message before any motion.
                    If lineAll.mS <= 0 Then
                        MsgBox("车螺纹必须有适当的主轴转速。")
                        Exit Sub
                    End If
                    moveType.main()
                Case "90"
                    doG90()
                Case "94"
                    doG94()
                Case "92"
                    Dim fm92 As Single
                    If lineAll.strP <> "" Then
                        If IsNumeric(lineAll.strP) Then fm92 = lineAll.strP
                        If Left(lineAll.strP, 1) = "r" Then fm92 = lookV(lineAll.strP) / 1000
                    End If
                    If lineAll.strE <> "" Then fm92 = 25.4 / lineAll.strE
                    ' mL92 is only assigned when L is present, so a start count from an earlier
                    ' block stays in use; a value above 1 selects the multi-start routine.
                    If lineAll.strL <> "" Then mL92 = Val(lineAll.strL)
                    If mL92 > 1 Then
                        doG92MT(fm92, mL92)
                    Else
                        lineAll.doG92(fm92)
                    End If
                Case Else

            End Select
        End If

        '最后判断其他命令(G28、G50、G51、G7X)
        Select Case GOther
            ' G28 and G30 both arrive as "28" from findG; this path leaves Main, so a cycle code
            ' is not handled in the same block.
            Case "28", "30"
                doG28()
                Exit Sub
            Case "50"
                doG50()
            Case "51"
                doG51()
        End Select

        If G7X > 0 Then
            Select Case G7X
                Case 71
                    ' A G71 block with fewer than five words only stores the U and W values; a
                    ' longer block runs the roughing cycle and clears G7X.
                    If UBound(LineAr) < 4 Then
                        getUW()
                    Else
                        Dim g71newG As New ClsG71_928TEa
                        g71newG.main()
                        G7X = 0
                    End If
                Case 72
                    Dim g72newG As New ClsG72_928TEa
                    g72newG.main()
                    G7X = 0
                Case 75
                    Dim g75new As New ClsG75_928
                    g75new.main()
                    G7X = 0
                Case 710
                    ' G710 first loads its feed from the F word and then runs the G710 pass.
                    get710F()
                    Dim g71newG2 As New ClsG71_928TEa
                    g71newG2.G710()
                    G7X = 0
            End Select
        End If
    End Sub

    Private Sub getUW()
        For i As Int16 = 0 To UBound(LineAr)
            If Left(LineAr(i), 1) = "U" Then G71U2 = LineAr(i).Substring(1)
            If Left(LineAr(i), 1) = "W" Then G71W2 = LineAr(i).Substring(1)
        Next
    End Sub

    ''' <summary>
    ''' Takes the F word from the block. Under G99 (feed per revolution) it is multiplied by the
    ''' spindle speed, so F0.2 at S500 gives 100; under G98 it is used unchanged.
    ''' </summary>
    Private Sub get710F()
        For i As Int16 = 0 To UBound(LineAr)
            If Left(LineAr(i), 1) = "F" Then
                lineAll.mF = LineAr(i).Substring(1)
                moveType.Fm0 = LineAr(i).Substring(1)
                If lineAll.mG_98 = "98" Then
                    lineAll.mF = LineAr(i).Substring(1)
                    moveType.Fm0 = LineAr(i).Substring(1)
                ElseIf lineAll.mG_98 = "99" Then
                    lineAll.mF = LineAr(i).Substring(1) * lineAll.mS
                    moveType.Fm0 = lineAll.mF
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns the G word into modal state: single-digit motion codes become two digits, G98/G99 set
    ''' the feed mode, cycle codes set both G7X and GOther, and G28/G30/G50/G51 set only GOther.
    ''' </summary>
    Public Overrides Sub findG(ByVal Gcode As String)
        Select Case Gcode
            Case "00", "0"
                lineAll.mG_1 = "00"
            Case "01", "1"
                lineAll.mG_1 = "01"
            Case "02", "2"
                lineAll.mG_1 = "02"
            Case "03", "3"
                lineAll.mG_1 = "03"
            Case "32", "33", "90", "92", "94"
                lineAll.mG_1 = Gcode
            Case "98", "99"
                lineAll.mG_98 = Gcode
            Case "71", "72", "73", "75", "76", "710", "720"
                G7X = Gcode
                GOther = Gcode
            Case 28, 30
                GOther = "28"
            Case 50, 51
                GOther = Gcode
        End Select
        ' R is kept only for the G90/G92/G94 cycles; for any other modal code a leftover R is
        ' zeroed.
        If lineAll.mG_1 <> "90" And lineAll.mG_1 <> "92" And lineAll.mG_1 <> "94" Then
            lineAll.mR = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 for any text that does not start with "r"; otherwise the digits after "r" index
    ''' hzV.
    ''' </summary>
    Private Function lookV(ByVal strTmp As String) As Single
        Dim varTmp As Single
        If Left(strTmp, 1) = "r" Then
            Dim r928T_N As Int16
            r928T_N = strTmp.Substring(1)
            varTmp = hzV(r928T_N)
        End If
        Return varTmp
    End Function

    ''' <summary>
    ''' Restores the Z offset to offL_0 and shifts every stored Z value by the same difference. For
    ''' example, offL_0 = 10 and offL = 4 give tmp = 6, so the displayed position, refL, Lnow and
    ''' Lnext each drop by 6.
    ''' </summary>
    Private Sub doG51()
        Dim tmp As Double
        tmp = frmMain.offL_0 - frmMain.offL
        frmMain.txtLnow.Text = frmMain.txtLnow.Text - tmp
        frmMain.offL = frmMain.offL_0
        frmMain.refL = frmMain.refL - tmp
        moveType.Lnow = moveType.Lnow - tmp
        moveType.Lnext = moveType.Lnext - tmp
    End Sub

End Class
