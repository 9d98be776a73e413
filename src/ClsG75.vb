''' <summary>
''' Cuts a groove by pecking along Z. G75Data reads the target X (D2), Z (L2), step Q and feed from
''' the cycle's parameter line. main then plunges from the start diameter to D2 and rapids back at
''' each Z from the start down to L2. When the steps do not land on L2, one more plunge is cut
''' there, and the tool finally rapids back to the start Z. A reset stops the moves and clears
''' Line_GSK980New.G7X.
''' </summary>
Public Class ClsG75
    Protected R1 As Single
    Protected R2 As Single
    Protected P2 As Short
    Protected Q2 As Short
    Protected F2 As Short
    Protected D2 As Single
    Protected L2 As Single
    Protected D0 As Single
    Protected L0 As Single
    Protected Inside As Boolean
    Sub main()
        G75Data()

        ' Q is in thousandths: Q2000 gives a step of 2, so from Z0 to Z-5 plunges run at 0, -2 and
        ' -4, then the extra one at -5. A Z above the start skips the loop.
        Dim cutStep As Single = Q2 / 1000
        L0 = Lnow
        D0 = Dnow
        For i As Single = L0 To L2 Step -cutStep

            mvType = "00"

            Dnext = D0
            Lnext = i
            moveType.main()
            If reset Then Exit For

            mvType = "01"
            Dnext = D2
            Lnext = i
            moveType.main()
            If reset Then Exit For

            mvType = "00"

            Dnext = D0
            Lnext = i
            moveType.main()
            If reset Then Exit For

        Next
        If Lnext <> L2 And Not reset Then
            mvType = "00"

            Dnext = D0
            Lnext = L2
            moveType.main()
            If reset Then
                Line_GSK980New.G7X = 0
                Exit Sub
            End If

            mvType = "01"
            Dnext = D2
            Lnext = L2
            moveType.main()
            If reset Then
                Line_GSK980New.G7X = 0
                Exit Sub
            End If

            mvType = "00"

            Dnext = D0
            Lnext = L2
            moveType.main()
            If reset Then
                Line_GSK980New.G7X = 0
                Exit Sub
            End If

        End If
        ' Catches a reset raised in the main loop, which skips the extra plunge.
        If reset Then
            Line_GSK980New.G7X = 0
            Exit Sub
        End If

        mvType = "00"

        Dnext = D0
        Lnext = L0
        moveType.main()

    End Sub
    Overridable Sub G75Data()
        ' Parameters come from the line after the current one, or from the subprogram's next line
        ' when an M98 call is active.
        Dim prgLns() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber + 1), " ")
        If Line_GSK980New.M98 Then
            prgLns = Split(frmMain.clsRunPrg_sub.prgLns(frmMain.clsRunPrg_sub.runNumber + 1), " ")
        End If

        D0 = Dnow
        L0 = Lnow
        ' A missing Z grooves at the current Z only.
        L2 = L0

        For i As Short = 0 To UBound(prgLns)
            Dim v As String = prgLns(i).Substring(1)
            Select Case prgLns(i)(0)
                Case "X"
                    D2 = v
                Case "Z"
                    L2 = v
                Case "P"
                    P2 = CInt(v)
                Case "Q"
                    Q2 = CInt(v)
                Case "F"
                    Fm0 = v

                    mF = v
                    ' Mode 99 scales the feed by lineAll.mS, while other modes keep F as written.
                    If mG_98 = "98" Then
                        Fm0 = v
                        mF = Str(Fm0)
                    ElseIf mG_98 = "99" Then
                        Fm0 = v * lineAll.mS
                        mF = Str(Fm0)
                    End If
            End Select
        Next
        ' A missing Q becomes 1 so the step is never 0, since a zero step would never end the loop.
        If Q2 = 0 Then Q2 = 1
    End Sub

End Class
