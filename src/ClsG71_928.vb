''' <summary>
''' Reads the I, X, K, L and F words of the current program line into cycle parameters, then parses
''' the next L program lines as a contour into G71Data_1 and calls runG71. Each contour line goes
''' through one lineAll instance, and its results are copied from lineAll's shared fields after each
''' doCmdLine_71 call. The contour must be filled before runG71 runs.
''' </summary>
Public Class ClsG71_928
    Inherits ClsG71
    Public Overrides Sub main()
        Dim L As String() = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        D0 = moveType.Dnow
        L0 = moveType.Lnow
        Dim X0 As Single
        Dim Ln As Int16

        For j As Int16 = 0 To UBound(L)
            ' Each word's first character picks the parameter and the rest is its number, so X30.5
            ' sets X0 to 30.5.
            Dim sL As String = L(j).Substring(1)
            Select Case (L(j).Chars(0))
                Case "I"c
                    U1 = CSng(sL) / 2
                Case "X"c
                    X0 = CSng(sL)
                Case "K"c
                    R1 = CSng(sL)
                Case "L"c
                    Ln = CInt(sL)
                Case "F"c
                    ' Under G99 the feed is scaled by mS: F0.2 at S500 gives 100.
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = CSng(sL)
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(sL) * lineAll.mS
                    End If
                    lineAll.mF = CSng(Str(moveType.Fm0))
            End Select
        Next
        Dim l1 As New lineAll
        startN = frmMain.clsRunPrg1.runNumber + 1
        ' With runNumber 10 and L3, the contour lines are 11 to 13.
        endN = startN + Ln - 1

        ' Entry 0 is the G00 start at X0 and current Z.
        ReDim G71Data_1(endN - startN + 1)
        Dim prgL As String() = frmMain.clsRunPrg1.prgLns
        G71Data_1(0).Gcd = "00"
        G71Data_1(0).Dn = X0
        lineAll.mD = X0
        G71Data_1(0).Ln = L0
        Dim G7Xs As String = line_Gsk928New.G7X
        ' G7X is cleared only while contour lines are parsed, then restored.
        line_Gsk928New.G7X = 0
        For k As Int16 = startN To endN
            l1.cmdLine = prgL(k)
            l1.doCmdLine_71()
            G71Data_1(k - startN + 1).Gcd = lineAll.mG_1
            ' G02 and G03 are swapped when stored.
            If lineAll.mG_1 = "02" Then G71Data_1(k - startN + 1).Gcd = "03"
            If lineAll.mG_1 = "03" Then G71Data_1(k - startN + 1).Gcd = "02"
            G71Data_1(k - startN + 1).Dn = lineAll.mD
            G71Data_1(k - startN + 1).Ln = lineAll.mL
            G71Data_1(k - startN + 1).Rn = lineAll.mR
            G71Data_1(k - startN + 1).Fn = lineAll.mF_70
        Next

        line_Gsk928New.G7X = G7Xs
        U2 = 0 : W2 = 0
        runG71()
        ' If reset is set after the cycle, G7X stays cleared instead of keeping the restored
        ' value.
        If reset Then line_Gsk928New.G7X = 0
        l1 = Nothing
        ' mF_70 is shared, so it is zeroed once the cycle ends.
        lineAll.mF_70 = 0

    End Sub
End Class
