''' <summary>
''' Simulates a G71-style rough turning cycle and its G70 finish pass on the machine model in
''' moveType. main reads the cycle's two blocks: the first gives depth of cut, retract and feed, and
''' the second gives the finishing allowances and the P/Q block labels. main then finds those labels
''' with findN and parses every block between them into the shared contour table G71Data_1. runG71
''' cuts passes down to the contour through calZ and do_CalZ, traces the contour shifted by the
''' allowances, and returns to the start point D0, L0. G70 later replays the stored contour without
''' allowances and then clears the table.
''' </summary>
Public Class ClsG71
    Friend Structure G71Data
        Dim Gcd As String
        Dim Dn, Ln, Rn, Fn As Single
    End Structure
    Public U1, W1, R1 As Single
    Public U2, W2 As Single
    Public startN, endN As Short
    Protected Pn, Qn As String
    Public Shared D0, L0 As Single
    Protected Inside As Boolean
    Public Shared outG71, outG72 As Boolean
    Friend Shared G71Data_1() As G71Data
    Public Overridable Sub main()
        Dim cmdLine() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        Dim cmdLine2() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber + 1), " ")
        If Line_GSK980New.M98 Then
            cmdLine = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber), " ")
            cmdLine2 = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber + 1), " ")
        End If
        Dim ln1 As lineAll
        Dim tempStr As String
        Dim prgLns1(), cmd As String
        Dim i As Short
        ' The tool position at the cycle call is kept as the start point for every pass and for
        ' the final return.
        D0 = moveType.Dnow
        L0 = moveType.Lnow
        For i = 0 To UBound(cmdLine)
            cmd = cmdLine(i).Substring(1)
            Select Case cmdLine(i)(0)
                Case "U"c
                    U1 = CSng(cmd)
                Case "W"c
                    W1 = CSng(cmd)
                Case "R"c
                    R1 = CSng(cmd)
                Case "F"c
                    ' Under G98 F is used as given; under G99 it is multiplied by lineAll.mS, so
                    ' F0.2 at mS 500 gives 100. Any other mode keeps the previous Fm0.
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = CSng(cmd)
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(cmd) * lineAll.mS
                    End If

                    lineAll.mF = CSng(Str(moveType.Fm0))
            End Select
        Next
        For i = 0 To UBound(cmdLine2)
            cmd = cmdLine2(i).Substring(1)
            Select Case cmdLine2(i)(0)
                Case "U"c
                    U2 = CSng(cmd)
                Case "W"c
                    W2 = CSng(cmd)
                Case "P"c
                    Pn = "N" & cmd
                Case "Q"c
                    Qn = "N" & cmd
                Case "F"c
                    ' The feed may also stand in the second block, as in G71 P10 Q20 U0.5 W0.1 F150; a
                    ' feed given by a variable there is not read.
                    If Not IsNumeric(cmd) Then Continue For
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = CSng(cmd)
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(cmd) * lineAll.mS
                    End If
                    lineAll.mF = CSng(Str(moveType.Fm0))
            End Select
        Next
        ln1 = New lineAll
        ' findN shows a message and stops the run when a label is missing, so reset is checked
        ' before the table is sized from these indices.
        startN = findN(Pn)
        endN = findN(Qn)
        If reset Then Exit Sub
        ' The table holds one entry per block from the P label through the Q label, so blocks at
        ' indices 10 to 14 fill entries 0 to 4.
        ReDim G71Data_1(endN - startN)
        prgLns1 = frmMain.clsRunPrg1.prgLns
        If Line_GSK980New.M98 Then prgLns1 = frmMain.clsRunPrg_sub.prgLns
        tempStr = Line_GSK980New.G7X
        Line_GSK980New.G7X = 0
        For i = startN To endN
            ln1.cmdLine = prgLns1(i)
            ln1.doCmdLine_71()
            G71Data_1(i - startN).Gcd = lineAll.mG_1
            G71Data_1(i - startN).Dn = lineAll.mD
            G71Data_1(i - startN).Ln = lineAll.mL
            G71Data_1(i - startN).Rn = lineAll.mR
            G71Data_1(i - startN).Fn = lineAll.mF_70
        Next
        Line_GSK980New.G7X = CShort(tempStr)
        runG71()
        If reset Or Esp Then Line_GSK980New.G7X = 0
        ln1 = Nothing
        lineAll.mF_70 = 0
    End Sub
    Public Shared Sub doEsp()
        ' Lets pending UI events run between G70 moves; after a data error or Esp, it clears the
        ' cycle flags on the running program's line object.
        My.Application.DoEvents()
        If dataErr Or Esp Then
            frmMain.clsRunPrg1.ln.g7x = 0
            frmMain.clsRunPrg1.ln.isg70 = False
        End If
    End Sub
    Public Overridable Sub runG71()
        ' The first contour point sets the direction. If its D plus U2 is below D0, the cut is
        ' external, U1 is negated so passes step toward smaller D, and R1 retracts outward.
        ' Otherwise the cut is internal, passes step outward, and R1 is negated to retract inward.
        Dim tempD As Single = G71Data_1(0).Dn + U2
        moveType.Dnow = D0 : moveType.Lnow = L0
        If tempD < D0 Then U1 = -1 * U1 : Inside = False Else R1 = -1 * R1 : Inside = True
        ' Example, external: D0 = 50, U1 = 1 (now -1), U2 = 0.5 and a first Dn of 30 give nine
        ' passes at i = 47.5, 45.5 … 31.5. Each pass rapids to i + U2, feeds along L to calZ(i) +
        ' W2, feeds off by R1 and rapids back to L0.
        For i As Single = D0 + U1 * 2 - U2 To G71Data_1(0).Dn + 0.5 Step U1 * 2
            moveType.mvType = "00"
            moveType.Dnext = i + U2 : moveType.Lnext = L0
            moveType.main()
            If reset Then Return
            moveType.mvType = "01"
            moveType.Lnext = calZ(i) + W2
            moveType.main()
            If reset Then Return
            moveType.mvType = "01"
            moveType.Dnext = i + R1 + U2
            moveType.main()
            If reset Then Return
            moveType.mvType = "00"
            moveType.Lnext = L0
            moveType.main()
            If reset Then Return
        Next i

        ' The contour is then run once, shifted by U2 in D and W2 in L, so the finishing allowance
        ' stays on the part.
        For i As Short = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(i).Gcd
            moveType.Dnext = G71Data_1(i).Dn + U2
            moveType.Lnext = G71Data_1(i).Ln + W2
            moveType.Rc = G71Data_1(i).Rn
            moveType.Fm0 = G71Data_1(i).Fn
            If U2 = 0 And W2 = 0 Then moveType.Fm0 = G71Data_1(i).Fn
            moveType.main()
            If reset Then Return
        Next i
        moveType.mvType = 0
        moveType.Dnext = D0 : moveType.Lnext = L0
        moveType.main()
        ' The program, or the subprogram under M98, jumps past the contour blocks so they do not
        ' run again as ordinary moves.
        If (ncType = 3 = False) And endN > 0 And Not Line_GSK980New.M98 Then frmMain.clsRunPrg1.runNumber = endN
        If (ncType = 3 = False) And endN > 0 And Line_GSK980New.M98 Then frmMain.clsRunPrg_sub.runNumber = endN
        outG71 = True

    End Sub

    ''' <summary>
    ''' Replays the contour left by the last main at its nominal coordinates, without allowances. On
    ''' reset, or after the final return to D0, L0, the table and the outG71, outG72 and isG70 flags
    ''' are cleared.
    ''' </summary>
    Sub G70()
        For i As Short = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(i).Gcd
            moveType.Dnext = G71Data_1(i).Dn
            moveType.Lnext = G71Data_1(i).Ln
            moveType.Rc = G71Data_1(i).Rn
            moveType.Fm0 = G71Data_1(i).Fn
            moveType.main()
            If reset Then
                G71Data_1 = Nothing
                outG71 = False : outG72 = False
                Line_GSK980New.isG70 = False
                Return
            End If
            doEsp()
        Next
        moveType.mvType = 0
        moveType.Dnext = D0 : moveType.Lnext = L0
        moveType.main()
        Line_GSK980New.isG70 = False
        G71Data_1 = Nothing
        outG71 = False : outG72 = False
    End Sub
    ''' <summary>
    ''' A line matches only when its first space-separated token equals NMark exactly; the first
    ''' match is returned, and under M98 the subprogram's lines are searched.
    ''' </summary>
    Public Shared Function findN(ByVal NMark As String) As Short
        Dim strTemp(), prgLines() As String
        Dim i As Short
        prgLines = frmMain.clsRunPrg1.prgLns

        If Line_GSK980New.M98 = True Then prgLines = frmMain.clsRunPrg_sub.prgLns
        For i = 0 To UBound(prgLines)
            strTemp = Split(prgLines(i), " ")
            If strTemp(0) = NMark Then
                findN = i
                Exit Function
            End If
        Next
        ' A block that no line carries shows a message, once, and stops the run; findN is then 0.
        If Not reset Then MsgBox("程序段" & NMark & "不存在！", , "数控车模拟精灵提示：") : frmMain.ext()
    End Function
    ''' <summary>
    ''' Gives the L at which the contour reaches D = y. It takes the first point from index 1 whose
    ''' D has reached y in the cut direction, skipping points whose D equals the previous point's,
    ''' and interpolates on the segment ending there; if no point qualifies, the result is 0.
    ''' </summary>
    Public Overridable Function calZ(ByVal y As Single) As Single
        ' A diameter beyond the last contour point gets that point's length; the caller adds W2.
        If (y < G71Data_1(UBound(G71Data_1)).Dn And Inside) Or (y > G71Data_1(UBound(G71Data_1)).Dn And Not Inside) Then
            calZ = G71Data_1(UBound(G71Data_1)).Ln
            Exit Function
        End If
        For [IN] As Short = 1 To UBound(G71Data_1)
            If (y >= G71Data_1([IN]).Dn And Inside) Or (y <= G71Data_1([IN]).Dn And Not Inside) Then
                If G71Data_1([IN]).Dn = G71Data_1([IN] - 1).Dn Then Continue For

                calZ = do_CalZ(y, [IN])
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Segment i runs from point i - 1 to point i; calZ never passes 0.
    ''' </summary>
    Public Function do_CalZ(ByVal y As Single, ByVal i As Short)
        Dim ansZ, k, rr, rr1 As Single
        Dim ansLst() As Single
        Select Case G71Data_1(i).Gcd
            Case "00", "01"
                If i > 0 Then
                    If G71Data_1(i).Ln = G71Data_1(i - 1).Ln Then
                        Return G71Data_1(i).Ln
                    End If
                    ' For a straight segment, k is the slope of half-D over L. From (D 20, L 0) to
                    ' (D 40, L -10), k = 10 / -10 = -1, and y = 30 gives -10 - (40 - 30) / 2 / -1
                    ' = -5; the equal-L case returns first, so this never divides by zero.
                    k = (G71Data_1(i).Dn - G71Data_1(i - 1).Dn) / 2 / (G71Data_1(i).Ln - G71Data_1(i - 1).Ln)
                    ansZ = G71Data_1(i).Ln - (G71Data_1(i).Dn - y) / 2 / k
                    Return ansZ
                End If
            Case "03", "02"
                ReDim ansLst(3)
                rr = G71Data_1(i).Rn

                If G71Data_1(i).Gcd = "03" Then
                    ansLst = calC.calCircle(G71Data_1(i - 1).Dn, G71Data_1(i).Dn, G71Data_1(i - 1).Ln, G71Data_1(i).Ln, rr, 3)
                End If
                If G71Data_1(i).Gcd = "02" Then
                    ansLst = calC.calCircle(G71Data_1(i - 1).Dn, G71Data_1(i).Dn, G71Data_1(i - 1).Ln, G71Data_1(i).Ln, rr, 2)
                End If
                ' For arcs, calCircle's elements 0 and 1 act as the centre's L and half-D, and rr1
                ' is the L distance from the centre at y/2. Abs keeps the root real when y/2 falls
                ' just outside the radius, and elements 2 and 3 are compared with angles in
                ' radians to pick the side.
                rr1 = CSng(Math.Sqrt(Math.Abs(rr * rr - (y / 2 - ansLst(1)) ^ 2)))
                If G71Data_1(i).Gcd = "03" And ansLst(3) <= CSng(Math.PI / 2) Then
                    Return ansLst(0) + rr1
                Else
                    If G71Data_1(i).Gcd = "03" And ansLst(2) >= CSng(Math.PI / 2) Then Return ansLst(0) - rr1
                    If G71Data_1(i).Gcd = "02" And ansLst(3) >= CSng(Math.PI * 3 / 2) Then
                        Return ansLst(0) + rr1

                    ElseIf G71Data_1(i).Gcd = "02" And ansLst(3) < CSng(Math.PI * 3 / 2) Then
                        Return ansLst(0) - rr1

                    End If
                End If


            ' An unknown move code shows a message, and the function returns 0.
            Case Else
                MsgBox("精车轨迹代码错误！")
        End Select
        Return ansZ
    End Function
End Class
