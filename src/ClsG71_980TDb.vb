''' <summary>
''' Reads a G71/G72 cycle call and the contour blocks it names, hands them to a ClsG71_2010 object
''' run as type 71 or 72, and keeps the contour so G70 can replay it later. main parses the current
''' block and the next one (the subprogram's lines while M98 is active) and resolves P and Q to line
''' indexes with findN. It then fills G71Data_1 through getG71Data, copies it into clsG71_2010_1,
''' calls the overridable RunG71_2010, moves the run pointer to the Q block and sets outG71. G70
''' must follow a completed main, since it reads G71Data_1 and then clears it. ClsG72_980TDb changes
''' only the hand-off, and ClsG71_Hnc reads the whole call from one block and picks the run type
''' from line_HncNew.G7X.
''' </summary>
Public Class ClsG71_980TDb
    ''' <summary>
    ''' U1, W1 and R1 come from the cycle's first block, U2 and W2 from its second; each RunG71_2010
    ''' sends only some of them to the generator.
    ''' </summary>
    Public U1, W1, R1, U2, W2 As Single     '外形X起始座標,Z起始座標,餘料,X終點,Z終點                    
    ''' <summary>
    ''' Indexes into the running line array, the subprogram's under M98; the contour covers startN
    ''' to endN inclusive.
    ''' </summary>
    Public startN, endN As Short                           ' 起始行數,終止行數
    Protected Pn, Qn As String                               '外形起始段,結束段行數
    ''' <summary>
    ''' Position taken from moveType.Dnow and moveType.Lnow when main starts; the generator gets it,
    ''' and G70 returns there after the replay.
    ''' </summary>
    Public D0, L0 As Single
    Protected Inside As Boolean                     ' External/Internal contour 
    ''' <summary>
    ''' Shared, so main sets outG71 on one instance and G70 clears both flags for every instance.
    ''' </summary>
    Public Shared outG71, outG72 As Boolean     
    Public clsG71_2010_1 As ClsG71_2010    
    Public Structure G71Data
        Public Gcd As String
        Public Dn, Ln, Rn, Fn As Single
    End Structure
    ''' <summary>
    ''' One entry per contour block from startN to endN; G70 sets it to Nothing when the replay ends
    ''' or is reset.
    ''' </summary>
    Public G71Data_1() As G71Data
    Public Overridable Sub main()
        clsG71_2010_1 = New ClsG71_2010
        Dim lns(), lns_s() As String
        ' lns is the cycle's first block and lns_s the block after it; both are replaced by
        ' subprogram lines when M98 is active.
        lns = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        lns_s = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber + 1), " ")
        If Line_GSK980New.M98 Then
            lns = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber), " ")
            lns_s = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber + 1), " ")
        End If

        Dim i, j, k As Short
        Dim num As String
        D0 = moveType.Dnow : L0 = moveType.Lnow

        For i = 0 To UBound(lns)
            ' A token is one address letter plus its value text, so U1.5 gives letter U and "1.5";
            ' letters not listed below are ignored.
            num = lns(i).Substring(1)

            Select Case lns(i).Chars(0)
                Case "U"
                    U1 = num
                Case "W"
                    W1 = num
                Case "R"
                    R1 = num
                Case "F"
                    ' Under G98 the F word is taken as is; under G99 it is multiplied by the
                    ' spindle speed mS, so F0.2 at mS = 500 gives Fm0 = 100. Any other mode leaves
                    ' Fm0 unchanged.
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = num
                        lineAll.mF = Str(moveType.Fm0)          'force mF to Double type
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(num) * lineAll.mS
                        lineAll.mF = Str(moveType.Fm0)          'force mF to Double type
                    End If
            End Select
        Next

        For j = 0 To UBound(lns_s)                                  '讀取外圍起始、終止行程式長度
            num = lns_s(j).Substring(1)
            Select Case lns_s(j).Chars(0)
                Case "U"
                    U2 = num
                Case "W"
                    W2 = num
                ' P10 and Q20 become "N10" and "N20", the first-token text findN compares each
                ' line against.
                Case "P"
                    Pn = "N" + num
                Case "Q"
                    Qn = "N" + num
                ' This F sets Fm0 but, unlike the first block's, does not refresh lineAll.mF.
                Case "F"
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = num
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(num) * lineAll.mS      
                    End If
            End Select
        Next
        ' A P or Q block that no line carries stops the run after findN's message.
        startN = findN(Pn) : endN = findN(Qn)
        ' A failed findN leaves reset set, so nothing is allocated or generated.
        If reset Then Exit Sub
        ' ReDim takes the upper bound: with P at index 5 and Q at index 12 the array holds 8
        ' entries, 0 to 7.
        ReDim G71Data_1(endN - startN)
        Dim tmpPrg() As String
        Dim aa() As String
        tmpPrg = frmMain.clsRunPrg1.prgLns
        If Line_GSK980New.M98 Then tmpPrg = frmMain.clsRunPrg_sub.prgLns
        ' Only the first contour block is scanned; a Z or W word there sets the generator's G71Au,
        ' otherwise main leaves it untouched.
        aa = Split(tmpPrg(startN), " ")
        For k = 0 To UBound(aa)
            If Microsoft.VisualBasic.Left(aa(k), 1) = "Z" Or Microsoft.VisualBasic.Left(aa(k), 1) = "W" Then
                clsG71_2010_1.G71Au = True
            End If
        Next
        getG71Data(tmpPrg, startN, endN)   '讀取需加工行程式的G-code、座標值、刀號、補償方向；最重要！！
        ' Fn is not copied; the feed of each block stays in G71Data_1 for G70.
        ReDim clsG71_2010_1.G71Data_1(endN - startN)
        For k = 0 To UBound(G71Data_1)
            clsG71_2010_1.G71Data_1(k).Gcd = G71Data_1(k).Gcd
            clsG71_2010_1.G71Data_1(k).Dn = G71Data_1(k).Dn
            clsG71_2010_1.G71Data_1(k).Ln = G71Data_1(k).Ln
            clsG71_2010_1.G71Data_1(k).Rn = G71Data_1(k).Rn
        Next
        ' Dispatches through the override, so a ClsG72_980TDb instance reaches the generator as
        ' type 72.
        RunG71_2010()
        ' Execution resumes from the Q block, in the subprogram under M98, so the contour blocks
        ' are not run again as ordinary moves.
        If Line_GSK980New.M98 Then frmMain.clsRunPrg_sub.runNumber = endN Else frmMain.clsRunPrg1.runNumber = endN
        outG71 = True
        ' A reset or Esp raised while the generator ran clears G7X.
        If reset Or Esp Then Line_GSK980New.G7X = 0
    End Sub

    ''' <summary>
    ''' Each block is parsed by a fresh lineAll with doCmdLine_71, and its result is read back from
    ''' lineAll's shared mG_1, mD, mL, mR and mF_70, so reading must follow that block's parse.
    ''' mF_70 is set back to 0 once the loop ends.
    ''' </summary>
    Public Sub getG71Data(ByVal tmpPrg() As String, ByVal startN As Short, ByVal endN As Short)
        Dim i As Short
        Dim runNumCmd As lineAll
        For i = startN To endN
            If i = startN Then
                G71Data_1(i - startN).Dn = moveType.Dnow : G71Data_1(i - startN).Ln = moveType.Lnow
            Else
                G71Data_1(i - startN).Dn = G71Data_1(i - 1 - startN).Dn : G71Data_1(i - startN).Ln = G71Data_1(i - 1 - startN).Ln
            End If
            runNumCmd = New lineAll : runNumCmd.cmdLine = tmpPrg(i)
            runNumCmd.doCmdLine_71()
            G71Data_1(i - startN).Gcd = lineAll.mG_1
            G71Data_1(i - startN).Dn = lineAll.mD : G71Data_1(i - startN).Ln = lineAll.mL
            G71Data_1(i - startN).Rn = lineAll.mR : G71Data_1(i - startN).Fn = lineAll.mF_70
        Next
        lineAll.mF_70 = 0
    End Sub

    ''' <summary>
    ''' This version sends U1 and not W1; the W1 read from the first block goes nowhere here.
    ''' </summary>
    Public Overridable Sub RunG71_2010()
        clsG71_2010_1.U1 = U1 : clsG71_2010_1.U2 = U2 : clsG71_2010_1.W2 = W2 : clsG71_2010_1.R1 = R1
        clsG71_2010_1.D0 = D0 : clsG71_2010_1.L0 = L0
        clsG71_2010_1.runType = "71"
        clsG71_2010_1.main()
    End Sub

    ''' <summary>
    ''' DoEvents lets pending UI events run, such as a stop button, before dataErr and Esp are
    ''' checked; either one clears g7x and isg70 of the main program's line object.
    ''' </summary>
    Public Shared Sub doEsp()
        Dim k As Short = 0 '若遇空跑check按鈕則跳出G70迴圈
        My.Application.DoEvents()
        If dataErr Or Esp Then
            frmMain.clsRunPrg1.ln.g7x = 0
            frmMain.clsRunPrg1.ln.isg70 = False
        End If
    End Sub

    ''' <summary>
    ''' Each stored block becomes moveType's next move (code, end point, Rn, feed) and is run by
    ''' moveType.main. A reset after any move ends the replay at once with data and flags cleared;
    ''' otherwise doEsp polls the UI.
    ''' </summary>
    Public Sub G70()
        Dim G71Dt_1 As Short
        For G71Dt_1 = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(G71Dt_1).Gcd
            moveType.Dnext = G71Data_1(G71Dt_1).Dn
            moveType.Lnext = G71Data_1(G71Dt_1).Ln
            moveType.Rc = G71Data_1(G71Dt_1).Rn
            moveType.Fm0 = G71Data_1(G71Dt_1).Fn
            moveType.main()
            If reset Then
                G71Data_1 = Nothing
                outG71 = False : outG72 = False
                Line_GSK980New.isG70 = False
                Exit Sub
            Else
                doEsp()
            End If
        Next
        ' After the last block, a type 0 move goes back to D0, L0, the position main started from.
        moveType.mvType = 0 : moveType.Dnext = D0 : moveType.Lnext = L0
        moveType.main()
        Line_GSK980New.isG70 = False
        ' With the array released, another G70 needs a fresh main first, since UBound of Nothing
        ' throws.
        G71Data_1 = Nothing     ' Release array variable
        outG71 = False : outG72 = False
    End Sub

    ''' <summary>
    ''' The search runs on the subprogram lines while M98 is active. Only a block's first token is
    ''' compared, and the first match wins. A block that no line carries shows a message, once, and
    ''' stops the run.
    ''' </summary>
    Public Shared Function findN(ByVal NMark As String) As Short
        Dim runPrg() As String = frmMain.clsRunPrg1.prgLns
        If Line_GSK980New.M98 Then
            runPrg = frmMain.clsRunPrg_sub.prgLns
        End If
        Dim F_prg As Short

        For F_prg = 0 To UBound(runPrg)
            Dim aa() As String = Split(runPrg(F_prg), " ")
            If aa(0) = NMark Then
                findN = F_prg
                Exit Function
            End If
        Next
        ' Under reset no message is shown and the result is 0, the default for Short; callers
        ' check reset before using it.
        If Not reset Then MsgBox("程序段" & NMark & "不存在！", , "数控车模拟精灵提示：") : frmMain.ext()
    End Function

End Class

''' <summary>
''' Inherits all parsing and replay; RunG71_2010 sends W1 instead of U1, runs type 72 and forces
''' G71Au False, overriding what main set from the first contour block.
''' </summary>
Public Class ClsG72_980TDb
    Inherits ClsG71_980TDb
    Public Overrides Sub RunG71_2010()
        clsG71_2010_1.W1 = W1 : clsG71_2010_1.U2 = U2 : clsG71_2010_1.W2 = W2 : clsG71_2010_1.R1 = R1
        clsG71_2010_1.D0 = D0 : clsG71_2010_1.L0 = L0
        clsG71_2010_1.runType = "72"
        clsG71_2010_1.G71Au = False
        clsG71_2010_1.main()
    End Sub
End Class



Public Class ClsG71_Hnc
    Inherits ClsG71
    ''' <summary>
    ''' Set only by an X word (False) or an E word (True); with neither it keeps its current value.
    ''' </summary>
    Public G71Au As Boolean                                 '判斷是否是單邊切削 gsk980TDa
    Public reachY, lastReachY As Short					' G7x移動時是否遇到超程邊界
    Public reachYR, lastreachYR As Short				' G7x移動時是否遇到超程邊界
    Protected lastD, lastL, lastR As Single								' 上一段數據
    Protected lastD_L, lastL_L As Single								' 上一段數據
    Protected firstCut As Boolean
    Private G71Data_Au() As G71Data
    Private dMax As Single
    Private markAu() As Short
    Sub New()
        reachY = 0 : lastReachY = 0
    End Sub
    Public Overrides Sub main()   'Route main
        Dim i, k As Short
        Dim num As String
        Dim lns() As String
        Dim clsG71_2010_1 As ClsG71_2010       ' G71 line object
        Dim runNumCmd As lineAll
        Dim tmpPrg() As String

        ' Only the current block is read; every cycle parameter must be on it.
        lns = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")       ' Get the G code of current line
        If Line_GSK980New.M98 Then lns = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber), " ")
        D0 = moveType.Dnow : L0 = moveType.Lnow

        For i = 0 To UBound(lns)                                        ' Depart the G71 line into segments
            num = lns(i).Substring(1)
            Select Case lns(i).Chars(0)
                Case "U"
                    U1 = num
                Case "W"
                    W1 = num
                Case "X"
                    U2 = num
                    G71Au = False
                Case "E"
                    U2 = num
                    G71Au = True
                Case "Z"
                    W2 = num
                Case "R"
                    R1 = num
                Case "P"
                    Pn = "N" + num
                Case "Q"
                    Qn = "N" + num
                Case "F"
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = num
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(num) * lineAll.mS                         ' adapt to the new line program
                    End If
                    ' mF is refreshed even when mG_98 is neither mode, from the unchanged Fm0.
                    lineAll.mF = Str(moveType.Fm0)          'force mF to Double type
                Case "T"
                Case "S"
                    ' A non-numeric S value leaves mS unchanged.
                    If IsNumeric(num) Then lineAll.mS = CSng(num)
            End Select
        Next
        startN = findN(Pn) : endN = findN(Qn)   ' Get the start and end step number of G71
        If reset Then Exit Sub
        tmpPrg = frmMain.clsRunPrg1.prgLns
        If Line_GSK980New.M98 Then tmpPrg = frmMain.clsRunPrg_sub.prgLns
        ReDim G71Data_1(endN - startN)                               ' G71 data

        ' One lineAll is reused for every block, unlike getG71Data.
        runNumCmd = New lineAll

        For i = startN To endN                                          ' Run from start step N to end step N 
            runNumCmd.cmdLine = tmpPrg(i)
            runNumCmd.doCmdLine_71()

            G71Data_1(i - startN).Gcd = lineAll.mG_1
            G71Data_1(i - startN).Dn = lineAll.mD : G71Data_1(i - startN).Ln = lineAll.mL
            G71Data_1(i - startN).Rn = lineAll.mR : G71Data_1(i - startN).Fn = lineAll.mF_70

            ' On the first contour block a zero on the cycle's axis is replaced by the start
            ' position: for G71 with L0 = 2, an Ln of 0 becomes 2; for G72 a zero Dn becomes D0.
            If i = startN Then
                If line_HncNew.G7X = 72 And G71Data_1(i - startN).Dn = 0 Then       ' 若D軸移動量為零則改給初始值;最重要!
                    G71Data_1(i - startN).Dn = D0
                End If
                If line_HncNew.G7X = 71 And G71Data_1(i - startN).Ln = 0 Then
                    G71Data_1(i - startN).Ln = L0
                End If
            End If
        Next
        clsG71_2010_1 = New ClsG71_2010
        clsG71_2010_1.U1 = U1 : clsG71_2010_1.U2 = U2 : clsG71_2010_1.G71Au = G71Au
        clsG71_2010_1.R1 = R1
        clsG71_2010_1.D0 = D0
        clsG71_2010_1.L0 = L0
        clsG71_2010_1.W1 = W1 : clsG71_2010_1.W2 = W2
        ReDim clsG71_2010_1.G71Data_1(endN - startN)
        For k = 0 To UBound(G71Data_1)
            clsG71_2010_1.G71Data_1(k).Gcd = G71Data_1(k).Gcd
            clsG71_2010_1.G71Data_1(k).Dn = G71Data_1(k).Dn
            clsG71_2010_1.G71Data_1(k).Ln = G71Data_1(k).Ln
            clsG71_2010_1.G71Data_1(k).Rn = G71Data_1(k).Rn
        Next
        ' A G7X other than 71 or 72 leaves runType as the generator has it.
        Select Case line_HncNew.G7X
            Case 71
                clsG71_2010_1.runType = "71"
            Case 72
                clsG71_2010_1.runType = "72"
        End Select
        clsG71_2010_1.main()

        ' Unlike the base main, Esp is not checked here and the run pointer is not moved to the Q
        ' block.
        If reset Then
            line_HncNew.G7X = 0
        End If

        runNumCmd = Nothing
        lineAll.mF_70 = 0
        clsG71_2010_1 = Nothing
    End Sub

End Class
