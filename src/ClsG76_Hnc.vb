Public Class ClsG76_Hnc
    Inherits ClsG76
    Public Overrides Sub main()

        Dim prgLns() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        ' Under an M98 call, the current subprogram line is read instead.
        If Line_GSK980New.M98 Then prgLns = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber), " ")

        D0 = Dnow
        L0 = Lnow


        For i As Short = 0 To UBound(prgLns)
            Dim v As String = prgLns(i).Substring(1)
            Select Case prgLns(i)(0)
                Case "C"
                    nn = v
                Case "X"
                    D2 = v
                Case "Z"
                    L2 = v
                Case "I"
                    R2 = v
                Case "K"
                    P2 = v
                Case "U"
                    R1 = v
                Case "V"
                    Q1 = v
                Case "Q"
                    Q2 = v
                Case "F"
                    F2 = v
            End Select
        Next

        CutMin = Q1
        ' Q is per side and doubled for the diameter, so Q0.4 puts the first pass 0.8 below X+2K
        ' on an outside thread.
        firstCut = Q2 * 2
        D0 = Dnow
        L0 = Lnow


        Dim ii As Short = 1
        If D0 > D2 Then
            inSide = False
        Else
            inSide = True
            firstCut = -1 * firstCut
            P2 = -1 * P2
            CutMin = -1 * CutMin
        End If
        Dim cutxx, Rd As Single
        Dim Dox As Single = D2 + 2 * P2
        Dim tempD As Single = Dox
        Dim skipoff As Boolean
        Do
            If ii > 1 And skipoff = False Then
                ' Once a √n step drops below twice V, passes step by 2V; with Q0.4 and V0.1 the
                ' switch comes at the fifth pass.
                If Math.Abs(firstCut * Math.Sqrt(ii) - firstCut * Math.Sqrt(ii - 1)) < Math.Abs(CutMin * 2) Then
                    skipoff = True
                End If
            End If
            If skipoff Then
                Dox = tempD - CutMin * 2
            Else
                cutxx = firstCut * Math.Sqrt(ii)
                Dox = D2 + 2 * P2 - cutxx
            End If

            ii += 1
            tempD = Dox
            mR = R2
            mD = Dox
            mL = L2
            Fm = F2
            moveType.mS = lineAll.mS
            doG92(F2)


            If reset Then
                line_HncNew.G7X = 0
                Exit Sub
            End If

            If inSide Then
                If Dox >= D2 - R1 * 2 Then Exit Do
            Else
                If Dox <= D2 + R1 * 2 Then Exit Do
            End If

        Loop

        ' The C passes share 2U, so C3 with U0.15 gives an Rd of 0.1 and passes at X+0.2, X+0.1
        ' and X.
        Rd = R1 * 2 / nn
        If inSide Then Rd = -1 * Rd
        Dim Rx As Single = D2 + (nn - 1) * Rd
        For i As Short = 1 To nn

            mR = R2
            mD = Rx
            mL = L2
            Fm = F2
            moveType.mS = lineAll.mS
            doG92(F2)

            If reset Then
                line_HncNew.G7X = 0
                Exit Sub
            End If

            Rx -= Rd
        Next

        inSide = False
    End Sub
End Class
