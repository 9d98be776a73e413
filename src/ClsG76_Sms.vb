' Runs a multi-pass cut using the hzV parameter array. Each move is issued by setting targets on
' the shared moveType object and calling its main method. A pass rapids to a start diameter at L0,
' feeds along to L2 at feed P2 (mvType 4), retracts clear, then rapids back to L0. Depth grows
' with the square root of the pass number, and one extra final pass goes to full depth. The cycle
' stops early whenever reset is raised after a move.
Imports System.Math

Public Class ClsG76_Sms : Inherits ClsG76

    Public Overrides Sub main()

        ' The depth of each pass scales with its square root: with hzV(111)=1, hzV(106)=0.1 and
        ' hzV(113)=4, firstCut = 0.9/2 = 0.45. Pass i reaches 0.45·√i, so pass 4 reaches 0.9 and
        ' leaves 0.1 for the extra pass.
        firstCut = (hzV(111) - hzV(106)) / Sqrt(hzV(113))

        L0 = hzV(101) + hzV(109)
        D0 = moveType.Dnow
        D2 = hzV(102)
        L2 = hzV(103) - hzV(110)
        R2 = (hzV(102) - hzV(100)) / 2
        P2 = hzV(104)
        ' Only 1 (outside) and 2 (inside) are accepted; any other value keeps the previous inSide
        ' value.
        If hzV(105) = 1 Then inSide = False Else If hzV(105) = 2 Then inSide = True Else MsgBox("R105取值错误！")


        Dim dOne As Single = hzV(102)
        Dim dTwo As Single = hzV(100)

        moveType.Lnext = L0
        If inSide Then
            moveType.Dnext = dTwo - 2
        Else
            moveType.Dnext = dTwo + 2
        End If
        moveType.mvType = 0
        moveType.main()


        ' The loop runs one pass beyond hzV(113); on that pass the depth is forced to the full
        ' hzV(111) instead of the square-root formula.
        For i As Short = 1 To hzV(113) + 1

            If inSide Then
                moveType.Dnext = dTwo + 2 * (firstCut * Sqrt(i))
            Else
                moveType.Dnext = dTwo - 2 * (firstCut * Sqrt(i))
            End If

            If i = hzV(113) + 1 Then
                If inSide Then
                    moveType.Dnext = dTwo + 2.0! * hzV(111)
                Else
                    moveType.Dnext = dTwo - 2.0! * hzV(111)
                End If

            End If

            moveType.main()
            '==b
            If inSide Then
                moveType.Dnext = dOne + 2 * (firstCut * Sqrt(i))
            Else
                moveType.Dnext = dOne - 2 * (firstCut * Sqrt(i))
            End If

            If i = hzV(113) + 1 Then
                If inSide Then
                    moveType.Dnext = dOne + 2.0! * hzV(111)
                Else
                    moveType.Dnext = dOne - 2.0! * hzV(111)
                End If

            End If

            moveType.Lnext = L2
            moveType.Fm = P2
            moveType.mS = lineAll.mS
            moveType.mvType = 4
            moveType.main()

            If reset Then Line_GSK980New.G7X = 0 : Exit Sub

            ' The retract clears the larger (outside) or smaller (inside) of the two diameters, so the
            ' return to L0 stays clear of a taper.
            If inSide Then
                moveType.Dnext = Min(dOne, dTwo) - 2
            Else
                moveType.Dnext = Max(dOne, dTwo) + 2
            End If

            moveType.mvType = 0
            moveType.main()

            If reset Then Line_GSK980New.G7X = 0 : Exit Sub

            moveType.Lnext = L0
            moveType.mvType = 0
            moveType.main()
            If reset Then Line_GSK980New.G7X = 0 : Exit Sub

        Next


        ' Restores the outside default so a later call with a bad hzV(105) does not inherit an
        ' inside setting.
        inSide = False


    End Sub


End Class
