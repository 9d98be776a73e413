''' <summary>
''' Performs the same facing roughing setup as ClsG72_928, except that the contour lies between the
''' P and Q labels rather than following a line count, and arc codes are stored unchanged. Row 0 is
''' a rapid to the Z word at the current diameter. G7X is zeroed while the contour is parsed and
''' restored before runG71.
''' </summary>
Public Class ClsG72_928TEa
    Inherits ClsG72
    Public Shared Zmin As Single


    Public Overrides Sub main()

        Dim L As String() = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        D0 = moveType.Dnow
        L0 = moveType.Lnow
        For j As Int16 = 0 To UBound(L)
            Dim sL As String = L(j).Substring(1)
            Select Case (L(j).Chars(0))
                Case "I"c
                    W1 = CSng(sL)
                Case "Z"c
                    Zmin = CSng(sL)
                Case "K"c
                    R1 = CSng(sL)
                Case "P"c
                    ' P and Q values become labels such as "N100", which findN turns into line
                    ' indices.
                    Pn = "N" + sL
                Case "Q"c
                    Qn = "N" + sL
                Case "F"c
                    If lineAll.mG_98 = "98" Then
                        moveType.Fm0 = CSng(sL)
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(sL) * lineAll.mS
                    End If
                    lineAll.mF = CSng(Str(moveType.Fm0))
            End Select
        Next
        Dim l1 As New lineAll

        startN = findN(Pn)
        endN = findN(Qn)
        ' When reset is set after the label lookups, the cycle stops before G71Data_1 is sized or
        ' filled.
        If reset Then Exit Sub
        ReDim G71Data_1(endN - startN + 1)
        Dim prgL As String() = frmMain.clsRunPrg1.prgLns
        G71Data_1(0).Gcd = "00"
        G71Data_1(0).Ln = Zmin
        lineAll.mL = Zmin
        G71Data_1(0).Dn = D0

        Dim G7Xs As String = line_Gsk928New.G7X
        line_Gsk928New.G7X = 0

        For k As Int16 = startN To endN
            l1.cmdLine = prgL(k)
            l1.doCmdLine_71()
            G71Data_1(k - startN + 1).Gcd = lineAll.mG_1

            G71Data_1(k - startN + 1).Dn = lineAll.mD
            G71Data_1(k - startN + 1).Ln = lineAll.mL
            G71Data_1(k - startN + 1).Rn = lineAll.mR
            G71Data_1(k - startN + 1).Fn = lineAll.mF_70
        Next

        line_Gsk928New.G7X = G7Xs
        ' The finishing allowances U2 and W2 stay zero here, whereas ClsG71_928TEa takes them from
        ' Line_Gsk928TEaNew.
        U2 = 0 : W2 = 0
        runG71()
        If reset Then line_Gsk928New.G7X = 0
        l1 = Nothing
        lineAll.mF_70 = 0

    End Sub
End Class
