''' <summary>
''' Produces a two-line threading cycle as a series of passes through doG92. The first line gives
''' the finishing pass count (the first two digits of P), the minimum cut Q and the finish allowance
''' R. The second gives the end X and Z, taper R, thread height P, first cut depth Q and lead F,
''' with P and Q in thousandths. Roughing passes deepen by firstCut·√n until a step falls below the
''' minimum, then by the minimum, and stop at the allowance; finishing passes then split the
''' allowance evenly. A start diameter not above X is treated as an inside thread.
''' </summary>
Public Class ClsG76
    Protected P1 As String
    Protected Q1 As Single
    Protected R1 As Single
    Protected D2 As Single
    Protected L2 As Single
    Protected R2 As Single
    Protected P2 As Single
    Protected Q2 As Single
    Protected F2 As Single
    Protected D0 As Single
    Protected L0 As Single
    Protected nn As Short
    Protected CutMin As Single
    Protected Hx As Single
    Protected Rd As Single
    Protected firstCut As Single
    Protected Fs As Single
    Protected inSide As Boolean
    Overridable Sub main()
        Dim prgLns() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        Dim prgLns1() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber + 1), " ")
        If Line_GSK980New.M98 Then
            prgLns = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber), " ")
            prgLns1 = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber + 1), " ")
        End If
        Dim skipoff As Boolean

        D0 = Dnow
        L0 = Lnow


        For i As Short = 0 To UBound(prgLns)
            Dim v As String = prgLns(i).Substring(1)
            Select Case prgLns(i)(0)
                Case "P"
                    P1 = v
                Case "Q"
                    Q1 = v
                Case "R"
                    R1 = v
            End Select
        Next

        For i As Short = 0 To UBound(prgLns1)
            Dim v As String = prgLns1(i).Substring(1)
            Select Case prgLns1(i)(0)
                Case "X"
                    D2 = v
                Case "Z"
                    L2 = v
                Case "R"
                    R2 = v
                Case "P"
                    P2 = CSng(v) / 1000
                Case "Q"
                    Q2 = v
                Case "F"
                    F2 = v
            End Select
        Next
        nn = CInt(Left(P1, 2))
        CutMin = Q1 / 1000
        ' Q2 is a depth per side, doubled here into a change of diameter.
        firstCut = Q2 * 2 / 1000
        D0 = Dnow
        L0 = Lnow

        Dim ii As Short = 1
        ' For an inside thread the signs flip, so the passes move outward from the start.
        If D0 > D2 Then
            inSide = False
        Else
            inSide = True
            firstCut = -1 * firstCut
            P2 = -1 * P2
            CutMin = -1 * CutMin
        End If
        Dim cutxx, Rd As Single
        ' Passes are measured from X plus twice the thread height.
        Dim Dox As Single = D2 + 2 * P2
        Dim tempD As Single = Dox
        Do
            If ii > 1 And skipoff = False Then
                ' With firstCut 0.8, the steps are 0.8, 0.33, 0.25, 0.21 and 0.19. Against a
                ' minimum of 0.1 per side (0.2 on diameter), the fifth pass switches to fixed 0.2
                ' steps, which never switch back.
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
                Line_GSK980New.G7X = 0
                Exit Sub
            End If

            ' Checked after the pass, so at least one roughing pass is always cut, and the last
            ' one can go past the allowance line.
            If inSide Then
                If Dox >= D2 - R1 * 2 Then Exit Do
            Else
                If Dox <= D2 + R1 * 2 Then Exit Do
            End If

        Loop

        ' With R1 0.1 and two passes, Rd is 0.1 and the finishing passes cut at X+0.1 and then at
        ' X.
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
                Line_GSK980New.G7X = 0
                Exit Sub
            End If

            Rx -= Rd

        Next
        ' Cleared only on a normal end; a reset exits before this.
        inSide = False

    End Sub

    Public Sub New()
    End Sub
End Class
