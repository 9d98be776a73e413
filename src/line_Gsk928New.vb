''' <summary>
''' Interpreter of the GSK928; Line_Gsk928TEaNew adds its variables and if to it.
''' </summary>
Public Class line_Gsk928New
    Inherits Line_GSK980New

    ' M98 of the 928: the block after the M98, the first block of the called part and the passes
    ' still to run.
    Private retN, subN, subTimes As Short

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal _cmdLine As String)
        MyBase.New()
        cmdLine = _cmdLine
        doCmdLine()
    End Sub

    '主程序 GSK928
    Public Overrides Sub Main()
        G90Per = 1
        GOther = ""

        If strM = "98" Or strM = "97" Or strM = "99" Then
            M9897()
            Exit Sub
        End If

        If strG <> "" Then findG(strG)
        If GOther = "" Then
            If strX <> "" And IsNumeric(strX) Then
                moveType.Dnext = strX
                mD = strX
            End If
            If strZ <> "" And IsNumeric(strZ) Then
                moveType.Lnext = strZ
                mL = strZ
            End If
            If strU <> "" And IsNumeric(strU) Then
                moveType.Dnext += strU
                mD = moveType.Dnext
            End If
            If strW <> "" And IsNumeric(strW) Then
                moveType.Lnext += strW
                mL = moveType.Lnext
            End If
            If strR <> "" And IsNumeric(strR) Then
                mR = strR
            End If
        End If

        If moveType.Dnow = moveType.Dnext And moveType.Lnow = moveType.Lnext And GOther = "" Then Exit Sub

        If GOther = "" Then
            Select Case mG_1
                Case "00", "01", "02", "03"
                    moveType.mvType = CShort(mG_1)
                    If strR <> "" Then moveType.Rc = mR
                    moveType.main()
                    mR = 0
                Case "33"
                    ' P is the pitch; E, threads per inch, overrides it.
                    If strP <> "" Then moveType.Fm = strP
                    If strE <> "" Then moveType.Fm = 25.4 / strE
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
                    Dim fm92 As Single
                    If strP <> "" Then fm92 = strP
                    If strE <> "" Then fm92 = 25.4 / strE
                    If strL <> "" Then mL92 = Val(strL)
                    If mL92 > 1 Then
                        doG92MT(fm92, mL92)
                    Else
                        doG92(fm92)
                    End If
            End Select
        End If

        Select Case GOther
            Case "28", "30"
                doG28()
                Exit Sub
            Case "50"
                doG50()
        End Select

        ' G71 and G72 take the L blocks after them as the contour and go on after it.
        Select Case G7X
            Case 71
                Dim g71 As New ClsG71_928
                g71.main()
                G7X = 0
            Case 72
                Dim g72 As New ClsG72_928
                g72.main()
                G7X = 0
            Case 75
                Dim g75 As New ClsG75_928
                g75.main()
                G7X = 0
        End Select
    End Sub

    ''' <summary>
    ''' M98 P(block number) L(count): runs from that N block to its M99 count times, then goes on
    ''' after the M98. M99 outside a call ends the program. M97 P(block number) jumps there.
    ''' </summary>
    Public Sub M9897()
        Select Case strM
            Case "97"
                frmMain.clsRunPrg1.runNumber = findN("N" & strP, False) - 1
            Case "98"
                retN = frmMain.clsRunPrg1.runNumber
                subN = findN("N" & strP, False)
                subTimes = 1
                If strL <> "" Then subTimes = Val(strL)
                frmMain.clsRunPrg1.runNumber = subN - 1
            Case "99"
                If subTimes > 0 Then
                    subTimes -= 1
                    If subTimes > 0 Then
                        frmMain.clsRunPrg1.runNumber = subN - 1
                    Else
                        frmMain.clsRunPrg1.runNumber = retN
                    End If
                Else
                    endPrg = True
                End If
        End Select
    End Sub

    ' The 928 family's keyword is lineAll's: Line_Gsk928TEaNew runs its if blocks.
    Friend Overrides Sub setData()
        keyWords = "if"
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
            Case "32", "33", "90", "92", "94"
                mG_1 = Gcode
            Case "98", "99"
                mG_98 = Gcode
            Case "71", "72", "73", "75", "76", "710", "720"
                G7X = Gcode
                GOther = Gcode
            Case "28", "30"
                GOther = "28"
            Case "50", "51"
                GOther = Gcode
        End Select
        ' R is kept only while the modal group is 90, 92 or 94; any other G clears it.
        If mG_1 <> "90" And mG_1 <> "92" And mG_1 <> "94" Then
            mR = 0
        End If
    End Sub
End Class
