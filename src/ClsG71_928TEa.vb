''' <summary>
''' Runs a roughing cycle from the current program line. main reads the cycle words, collects the
''' contour lines between the P and Q labels into G71Data_1, and then calls runG71. G710 replays
''' that array as moves. Row 0 is a rapid ("00") to the X word at the starting position. G7X is
''' zeroed while the contour is parsed and restored afterwards.
''' </summary>
Public Class ClsG71_928TEa
    Inherits ClsG71
    Public Overrides Sub main()
        Dim L As String() = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")
        D0 = moveType.Dnow
        L0 = moveType.Lnow
        Dim X0 As Single
        For j As Int16 = 0 To UBound(L)
            Dim sL As String = L(j).Substring(1)
            Select Case (L(j).Chars(0))
                Case "I"c
                    U1 = CSng(sL) / 2
                Case "X"c
                    X0 = CSng(sL)
                Case "K"c
                    R1 = CSng(sL)
                Case "P"c
                    Pn = "N" + sL
                Case "Q"c
                    Qn = "N" + sL
                Case "F"c
                    ' In mode "99" the feed is multiplied by lineAll.mS, so F0.2 with mS 500 gives
                    ' Fm0 = 100. Any other mode leaves both feeds unchanged.
                    If lineAll.mG_98 = "98" Then
                        lineAll.mF = CSng(sL)
                        moveType.Fm0 = CSng(sL)
                    ElseIf lineAll.mG_98 = "99" Then
                        moveType.Fm0 = CSng(sL) * lineAll.mS
                        lineAll.mF = CSng(Str(moveType.Fm0))
                    End If
            End Select
        Next

        Dim l1 As New lineAll

        startN = findN(Pn)
        endN = findN(Qn)
        If reset Then Exit Sub

        ' The upper bound is endN - startN + 1, which gives row 0 plus one row per contour line.
        ' With P at index 10 and Q at 14, this makes rows 0 to 5.
        ReDim G71Data_1(endN - startN + 1)
        Dim prgL As String() = frmMain.clsRunPrg1.prgLns
        G71Data_1(0).Gcd = "00"
        G71Data_1(0).Dn = X0
        lineAll.mD = X0
        G71Data_1(0).Ln = L0
        Dim G7Xs As String = line_Gsk928New.G7X
        line_Gsk928New.G7X = 0
        For k As Int16 = startN To endN
            l1.cmdLine = prgL(k)
            ' doCmdLine_71 leaves its results in shared lineAll fields. They are copied into the
            ' row at once, before the next line overwrites them.
            l1.doCmdLine_71()
            G71Data_1(k - startN + 1).Gcd = lineAll.mG_1
            G71Data_1(k - startN + 1).Dn = lineAll.mD
            G71Data_1(k - startN + 1).Ln = lineAll.mL
            G71Data_1(k - startN + 1).Rn = lineAll.mR
            G71Data_1(k - startN + 1).Fn = lineAll.mF_70
        Next


        line_Gsk928New.G7X = G7Xs
        U2 = 0 : W2 = 0
        U2 = Line_Gsk928TEaNew.G71U2 : W2 = Line_Gsk928TEaNew.G71W2
        runG71()
        If reset Then line_Gsk928New.G7X = 0
        l1 = Nothing
        lineAll.mF_70 = 0

    End Sub
    ''' <summary>
    ''' Feeds each row to moveType in order and runs doEsp after every move. It then makes a rapid
    ''' back to the D0/L0 position saved in main and clears the array and the G70/G71/G72 flags. A
    ''' reset clears the same state but skips the return move.
    ''' </summary>
    Sub G710()
        For i As Int16 = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(i).Gcd
            moveType.Dnext = G71Data_1(i).Dn
            moveType.Lnext = G71Data_1(i).Ln
            moveType.Rc = G71Data_1(i).Rn
            Call moveType.main()
            If reset Then
                G71Data_1 = Nothing
                ClsG71.outG71 = False
                ClsG71.outG72 = False
                Line_GSK980New.isG70 = False
                Exit Sub
            End If

            Call doEsp()

        Next

        moveType.mvType = 0
        moveType.Dnext = D0
        moveType.Lnext = L0
        Call moveType.main()

        Line_GSK980New.isG70 = False
        G71Data_1 = Nothing
        ClsG71.outG71 = False
        ClsG71.outG72 = False

    End Sub
    Public Sub New()

    End Sub

End Class
