''' <summary>
''' Adds the estimated time of each motion to moveT and its path length to lTotal, using the start
''' and end positions in moveType. Each Move*_T sets the shared speed in units per second from a
''' per-minute rate, then calls the matching time routine, so speed must be set before lineTime,
''' ArcTime or lineTime_0 runs. Rapid moves time each axis separately and count the slower one.
''' </summary>
Public Class moveTime
    Public Shared moveT As Single = 0
    Public Shared lTotal As Single
    Public Shared speed As Single
    Public Shared speedX As Single

    Public Shared Sub Move0_T()
        speed = frmTime.rapidV / 60
        speedX = frmTime.rapidVx / 60
        Call lineTime_0()
    End Sub
    Public Shared Sub Move1_T()
        speed = moveType.Fm0 / 60
        Call lineTime()
    End Sub
    Public Shared Sub Move2_T()
        speed = moveType.Fm0 / 60
        Call ArcTime()
    End Sub
    Public Shared Sub Move3_T()
        speed = moveType.Fm0 / 60
        Call ArcTime()
    End Sub
    Public Shared Sub Move4_T()
        ' Fm multiplied by mS, then divided by 60 like the other rates.
        speed = moveType.Fm * moveType.mS / 60
        Call lineTime()
    End Sub

    Public Shared Sub lineTime_0()
        Dim lenth0 As Single
        Dim lenth1 As Single
        Dim D As Single
        Dim L As Single
        Dim a As Single
        Dim b As Single
        L = moveType.Lnext - moveType.Lnow
        D = moveType.Dnext - moveType.Dnow
        lenth0 = Math.Abs(L)
        ' Only half of the D change counts as distance: a D change of 20 gives 10.
        lenth1 = Math.Abs(D) / 2
        a = lenth0 / speed
        b = lenth1 / speedX
        ' Both axes move at once, so the slower sets the time: L change 30 at speed 10 takes 3, D
        ' change 20 at speedX 5 takes 2, and 3 is added.
        If a >= b Then
            moveT = moveT + a
        Else
            moveT = moveT + b
        End If
        frmTime.GTimes += 2
    End Sub
    Public Shared Sub lineTime()
        Dim dist As Double
        Dim dist2 As Single
        ' Straight-line distance from half the D change and the full L change; unlike rapids, this
        ' length is added to lTotal.
        dist2 = (moveType.Dnext / 2 - moveType.Dnow / 2) * (moveType.Dnext / 2 - moveType.Dnow / 2)
        dist2 = dist2 + (moveType.Lnext - moveType.Lnow) * (moveType.Lnext - moveType.Lnow)
        dist = System.Math.Sqrt(dist2)
        lTotal += dist

        moveT = moveT + dist / speed
        frmTime.GTimes += 2

    End Sub
    Public Shared Sub ArcTime()
        Dim L As Double
        ' Angle difference times Rc, a length when the angles are in radians: 1.5708 with Rc 10
        ' gives about 15.7.
        L = System.Math.Abs(moveType.startA - moveType.endA)
        L = L * moveType.Rc
        lTotal += L
        moveT = moveT + L / speed
        frmTime.GTimes += 1
    End Sub
End Class
