' Two canned cycles that override runG71 and turn the contour in G71Data_1 into moves. Each move
' is made by setting moveType's mvType, Dnext, Lnext and sometimes Rc or Fm0, then calling main(),
' so those fields must be set before every call. ClsG72 makes roughing passes across D, stepping
' along L, and then follows the contour once. ClsG73 repeats the whole contour at shrinking
' offsets. Both read D0, L0, U1, U2, W1, W2, R1, reset and endN, and both end by setting runNumber
' to endN.
Option Strict Off
Option Explicit On

Public Class ClsG72
    Inherits ClsG71
    Public Overrides Sub runG71()
        Dim i As Short
        Dim LEnd As Single
        Dim LD As Single

        LEnd = G71Data_1(0).Ln + W2

        moveType.Dnow = D0 : moveType.Lnow = L0

        ' Inside is True when D does not fall from the first contour point to the last.
        If G71Data_1(0).Dn > G71Data_1(UBound(G71Data_1)).Dn Then Inside = False Else Inside = True

        ' Each pass works at LD + W2, with LD stepping by -W1 until it passes LEnd. For example,
        ' L0 = 0, W1 = 2, W2 = 0.5 and a first Ln of -10 give LEnd = -9.5 and passes at L = -2,
        ' -4, -6 and -8.
        For LD = L0 - W1 - W2 To LEnd Step -W1
            moveType.mvType = "00" : moveType.Dnext = D0 : moveType.Lnext = LD + W2
            moveType.main()
            ' The feed in D stops at the contour's D at LD plus the allowance U2, and the next
            ' move feeds R1 further along L.
            moveType.mvType = "01" : moveType.Dnext = calD(LD) + U2
            moveType.main()
            moveType.mvType = "01" : moveType.Lnext = LD + W2 + R1
            moveType.main()
            moveType.mvType = "00" : moveType.Dnext = D0
            moveType.main()

            ' reset is checked once per pass, after all four moves have been issued.
            If reset Then Exit Sub
        Next LD

        For i = 0 To UBound(G71Data_1)
            moveType.mvType = G71Data_1(i).Gcd
            moveType.Dnext = G71Data_1(i).Dn + U2
            moveType.Lnext = G71Data_1(i).Ln + W2
            moveType.Rc = G71Data_1(i).Rn
            ' The contour's own feed is used only when both finishing allowances are zero.
            If U2 = 0 And W2 = 0 Then moveType.Fm0 = G71Data_1(i).Fn
            moveType.main()
            If reset Then Exit Sub

        Next i
        moveType.mvType = 0
        moveType.Dnext = D0
        moveType.Lnext = L0
        moveType.main()
        ' Jumps execution, in the subprogram under M98, to endN so the contour block is not run
        ' again as ordinary moves.
        If Line_GSK980New.M98 Then frmMain.clsRunPrg_sub.runNumber = endN Else frmMain.clsRunPrg1.runNumber = endN
        ' outG72 is set only on a full run; exits taken on reset leave it unchanged.
        outG72 = True
    End Sub


    ''' <summary>
    ''' Returns the contour's D at L from the first point whose Ln is at or above L. It returns 0
    ''' when no segment matches.
    ''' </summary>
    Function calD(ByVal L As Single) As Single

        If L > G71Data_1(UBound(G71Data_1)).Ln Then
            calD = G71Data_1(UBound(G71Data_1)).Dn
            Exit Function
        End If

        For i As Short = 0 To UBound(G71Data_1)
            If L <= G71Data_1(i).Ln Then
                Select Case G71Data_1(i).Gcd
                    Case "00", "01"
                        If i > 0 Then
                            ' Segments with no length in L are skipped, so the search goes on to
                            ' the next point.
                            If G71Data_1(i).Ln = G71Data_1(i - 1).Ln Then Continue For
                            If G71Data_1(i).Dn = G71Data_1(i - 1).Dn Then calD = G71Data_1(i).Dn : Exit Function
                            Dim del As Single
                            ' del is half the D change per unit of L. With a previous point at (D
                            ' 20, L -10), a current point at (D 40, L 0) and L = -5, del = 1 and
                            ' calD = 40 - 5*1*2 = 30.
                            del = (G71Data_1(i).Dn - G71Data_1(i - 1).Dn) / 2 / (G71Data_1(i).Ln - G71Data_1(i - 1).Ln)
                            calD = G71Data_1(i).Dn - (G71Data_1(i).Ln - L) * del * 2
                            Exit Function
                        End If
                    Case "03", "02"
                        Dim L_Yy As Single
                        Dim Nk(3) As Single
                        Dim Q_RC As Single
                        Q_RC = G71Data_1(i).Rn

                        If G71Data_1(i).Gcd = "03" Then Nk = calC.calCircle(G71Data_1(i - 1).Dn, G71Data_1(i).Dn, G71Data_1(i - 1).Ln, G71Data_1(i).Ln, Q_RC, 3)
                        If G71Data_1(i).Gcd = "02" Then Nk = calC.calCircle(G71Data_1(i - 1).Dn, G71Data_1(i).Dn, G71Data_1(i - 1).Ln, G71Data_1(i).Ln, Q_RC, 2)

                        ' L_Yy is the offset from Nk(1) on the circle at L. The result is doubled
                        ' to the D scale, taking the lower side for "03" and the upper side for
                        ' "02" when the angle tests hold. Otherwise the search continues.
                        L_Yy = Math.Sqrt(Math.Abs(Q_RC * Q_RC - (L - Nk(0)) ^ 2))
                        moveType.startA = Nk(2) : moveType.endA = Nk(3)
                        If G71Data_1(i).Gcd = "03" And moveType.startA >= CSng(Math.PI / 2) Then calD = (Nk(1) - L_Yy) * 2 : Exit Function
                        If G71Data_1(i).Gcd = "02" And moveType.startA <= CSng(Math.PI / 2) Then calD = (Nk(1) + L_Yy) * 2 : Exit Function
                        If G71Data_1(i).Gcd = "02" And moveType.endA >= CSng(Math.PI / 2) Then calD = (Nk(1) + L_Yy) * 2 : Exit Function
                End Select
            End If
        Next

    End Function

End Class

Public Class ClsG73
    Inherits ClsG71
    Public Overrides Sub runG71()
        Dim i As Short
        Dim A As Single, B As Single
        Dim LastY1, LastL1 As Single

        LastY1 = G71Data_1(0).Ln + W2
        moveType.Dnow = D0 : moveType.Lnow = L0

        If U1 > 0 Then Inside = False Else Inside = True

        ' The tool first moves out by the full offsets, 2*U1 in D and W1 in L.
        moveType.mvType = 0 : moveType.Dnext = D0 + 2 * U1 : moveType.Lnext = L0 + W1
        moveType.main()

        A = U1 / R1 : B = W1 / R1

        'FOR CYCLE
        For i = 1 To R1
            ' Each pass shrinks the offset by A and B. For example, U1 = 3 and R1 = 3 give D
            ' offsets of 4, 2 and 0 plus U2, so the last pass lies on the contour plus its
            ' allowance.
            LastY1 = (U1 - A * i) * 2 + U2
            LastL1 = W1 - B * i + W2
            For ii As Short = 0 To UBound(G71Data_1)
                moveType.mvType = G71Data_1(ii).Gcd
                moveType.Dnext = G71Data_1(ii).Dn + LastY1
                moveType.Lnext = G71Data_1(ii).Ln + LastL1
                moveType.Rc = G71Data_1(ii).Rn
                moveType.main()
                If reset Then Exit Sub
                doEsp()
            Next ii
            ' After each pass the tool returns to the start point shifted by that pass's offsets.
            moveType.mvType = 0 : moveType.Dnext = D0 + (U1 - i * A) * 2 : moveType.Lnext = L0 + W1 - i * B
            moveType.main()
        Next i
        moveType.mvType = 0 : moveType.Dnext = D0 : moveType.Lnext = L0
        moveType.main()
        If Line_GSK980New.M98 Then frmMain.clsRunPrg_sub.runNumber = endN Else frmMain.clsRunPrg1.runNumber = endN
    End Sub

End Class
