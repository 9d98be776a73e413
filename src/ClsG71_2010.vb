''' <summary>
''' G71/G72 粗车引擎。ClsG71_980TDb、ClsG72_980TDb、ClsG71_Hnc、ClsG71_Sms 填好参数和精车轨迹
''' G71Data_1（P 到 Q 各段：Gcd、Dn、Ln、Rn）后调用 main()。runType "71" 每刀直径方向切深 U1（单边），
''' "72" 每刀沿 L 切深 W1。U2（直径）、W2 为精车余量，R1 为退刀量。
''' 每刀从起点一侧走到碰到加上余量的轨迹为止，退刀后快速返回；然后沿带余量的轨迹走一遍，最后回到
''' D0、L0。G71Au：轨迹不单调（980TDb 首段带 Z/W，华中用 E），每刀只切轨迹低于该刀的那几段，凹槽也粗车。
''' 遇复位或急停立即退出。runNumber 由调用者处理。
''' </summary>
Public Class ClsG71_2010
    ''' <summary>
    ''' D0 and L0 are the cycle start point, where the tool ends after the finishing pass. U1 and R1
    ''' are single-side values that main doubles for G71, so U1 of 1 gives 2 of diameter per layer.
    ''' </summary>
    Public U1, W1, U2, W2, R1, D0, L0 As Single
    Public G71Au As Boolean
    Public runType As String
    Public Structure G71Data
        Public Gcd As String
        Public Dn, Ln, Rn As Single
    End Structure
    ''' <summary>
    ''' Index 0 is the P point. buildContour uses it only as the start of the first piece, while
    ''' main and findCuts read it to choose the direction and the first cut.
    ''' </summary>
    Public G71Data_1() As G71Data

    ' 带余量轨迹的一小段：直线，或在一个象限之内的圆弧（这样段内 D、L 都单调）。
    Private Structure cPiece
        ''' <summary>
        ''' D values are diameters, while cHD is the centre at radius scale. This is why pointAt
        ''' doubles the radial part.
        ''' </summary>
        Dim D1, L1, D2, L2 As Double
        Dim isArc As Boolean
        Dim cL, cHD, R, A1, A2 As Double        '圆心L、圆心半径、半径、起止角
    End Structure
    Private pcs As New List(Of cPiece)
    Private is72 As Boolean                         ' True: 按 L 分层（G72）；False: 按直径分层（G71）
    Private sg As Short                             ' 分层方向：-1 向小，1 向大

    Public Sub main()
        Dim dv, ret, vStart, pStart, vEnd, v, vPrev As Double
        Dim cuts As List(Of Double)
        Dim openFirst As Boolean

        is72 = (runType = "72")
        buildContour()
        ' buildContour stops at the first bad arc with pcs only partly filled; returning here
        ' keeps any move from using it.
        If MdlVar.dataErr Then Return

        If is72 Then
            ' 端面粗车：每层沿 L 向负方向进 W1，沿直径方向切削，沿 +L 退刀 R1。
            sg = -1
            dv = Math.Abs(W1) : ret = Math.Abs(R1)
            vStart = L0 : pStart = D0
        Else
            ' 外圆：轨迹在起点之下，直径逐层减小；内孔：轨迹在起点之上，直径逐层增大。
            If G71Data_1(0).Dn + U2 < D0 Then sg = -1 Else sg = 1
            dv = Math.Abs(U1) * 2 : ret = Math.Abs(R1) * 2
            vStart = D0 : pStart = L0
        End If

        ' 分层到轨迹的最低（内孔为最高）处为止。
        vEnd = lv(G71Data_1(0).Dn + U2, G71Data_1(0).Ln + W2)
        For Each p As cPiece In pcs
            If (lv(p.D2, p.L2) - vEnd) * sg > 0 Then vEnd = lv(p.D2, p.L2)
        Next

        vPrev = vStart
        v = vStart + sg * dv
        ' Layers stop strictly before vEnd, and dv > 0 keeps a zero depth from looping forever.
        ' Example: start 50, vEnd 20.5, dv 2 cuts layers 48, 46 … 22. At 20 the test (20 - 20.5) *
        ' -1 = 0.5 is not below 0, so the loop ends.
        Do While dv > 0 And (v - vEnd) * sg < 0
            cuts = findCuts(v, pStart, openFirst)
            ' 不是 G71Au：轨迹按单调处理，每刀只切到第一次碰到轨迹处，凹槽留给带余量的精车轨迹。
            If Not G71Au And cuts.Count > 2 Then cuts.RemoveRange(2, cuts.Count - 2)
            ' Without G71Au, a layer whose P point no longer has material in front of it gets no
            ' cut. The empty list then ends roughing at the next line.
            If Not G71Au And Not openFirst Then cuts.Clear()
            If cuts.Count = 0 Then Exit Do
            For j As Integer = 0 To cuts.Count \ 2 - 1
                If j = 0 And openFirst Then
                    ' 第一段从起点一侧开始：快速进到本层。
                    If mvTo(0, v, pStart) Then Return
                Else
                    ' 凹槽：在起点层上方移到槽口，快速下到上一层，再切入本层。
                    If mvTo(0, vStart, curP) Then Return
                    ' The tool goes from the start layer over the groove mouth and drops rapidly
                    ' only to vPrev, the layer cut last time. Only the final step into layer v is
                    ' fed.
                    If mvTo(0, vStart, cuts(2 * j)) Then Return
                    If mvTo(0, vPrev, cuts(2 * j)) Then Return
                    If mvTo(1, v, cuts(2 * j)) Then Return
                End If
                If mvTo(1, v, cuts(2 * j + 1)) Then Return
                ' 退刀
                If mvTo(1, v - sg * ret, cuts(2 * j + 1)) Then Return
            Next
            ' A single pass that began on the start side returns rapidly, at the retracted level,
            ' straight to pStart. After groove passes the tool first rises to vStart so it passes
            ' over the material between grooves.
            If cuts.Count = 2 And openFirst Then
                If mvTo(0, v - sg * ret, pStart) Then Return
            Else
                If mvTo(0, vStart, curP) Then Return
                If mvTo(0, vStart, pStart) Then Return
            End If
            ' vPrev must be set before v advances, because the groove entry of the next layer uses
            ' it.
            vPrev = v
            v += sg * dv
        Loop

        ' 带余量的精车轨迹
        For i As Short = 0 To UBound(G71Data_1)
            ' Finishing segments go through moveType one at a time. The allowances are added
            ' exactly as buildContour added them, so this pass follows the same contour the layers
            ' were cut against.
            moveType.mvType = G71Data_1(i).Gcd
            moveType.Dnext = G71Data_1(i).Dn + U2
            moveType.Lnext = G71Data_1(i).Ln + W2
            moveType.Rc = G71Data_1(i).Rn
            moveType.main()
            If MdlVar.reset Or MdlVar.Esp Then Return
        Next
        moveType.mvType = 0
        moveType.Dnext = D0 : moveType.Lnext = L0
        moveType.main()
    End Sub

    ''' <summary>
    ''' 把 G71Data_1 加上余量，圆弧按象限分段，存入 pcs。圆弧半径有误时 calCircle 置 dataErr。
    ''' </summary>
    Private Sub buildContour()
        Dim p As cPiece
        Dim arrR() As Single
        Dim aList As New List(Of Double)
        Dim a, q As Double
        pcs.Clear()
        ' Pieces join consecutive points, so a lone P point gives no pieces, and findCuts then
        ' measures against that point alone.
        For i As Integer = 1 To UBound(G71Data_1)
            p = New cPiece
            p.D1 = G71Data_1(i - 1).Dn + U2 : p.L1 = G71Data_1(i - 1).Ln + W2
            p.D2 = G71Data_1(i).Dn + U2 : p.L2 = G71Data_1(i).Ln + W2
            Select Case Val(G71Data_1(i).Gcd)
                Case 2, 3
                    arrR = calC.calCircle(p.D1, p.D2, p.L1, p.L2, G71Data_1(i).Rn, Val(G71Data_1(i).Gcd))
                    If MdlVar.dataErr Then Return
                    p.isArc = True
                    p.cL = arrR(0) : p.cHD = arrR(1) : p.R = G71Data_1(i).Rn
                    ' 与 moveType.drawR 相同：G03 向角度增大的方向，G02 向减小的方向。
                    Dim sA As Double = arrR(2), eA As Double = arrR(3)
                    ' These two lines force the sweep to match the G-code: a G03 from 5.5 rad to
                    ' 0.5 rad becomes 5.5 to 6.78, passing through 0, instead of running
                    ' backwards.
                    If Val(G71Data_1(i).Gcd) = 3 And eA < sA Then eA += 2 * Math.PI
                    If Val(G71Data_1(i).Gcd) = 2 And eA > sA Then eA -= 2 * Math.PI
                    aList.Clear()
                    aList.Add(sA)
                    q = Math.PI / 2
                    If eA > sA Then
                        ' Finds the first quadrant boundary strictly past sA. With sA 0.3 and q
                        ' 1.5708, Floor(0.19 + 1) = 1 gives 1.5708. An sA already on a boundary
                        ' moves on to the next one, so no zero-length piece is made.
                        a = Math.Floor(sA / q + 1) * q
                        Do While a < eA
                            aList.Add(a) : a += q
                        Loop
                    Else
                        ' Mirror of the case above for a G02 sweep, taking boundaries downwards.
                        a = Math.Ceiling(sA / q - 1) * q
                        Do While a > eA
                            aList.Add(a) : a -= q
                        Loop
                    End If
                    aList.Add(eA)
                    ' The arc's own end point is kept so the last piece ends on the programmed
                    ' point rather than on one recomputed from the centre.
                    Dim D2 As Double = p.D2, L2 As Double = p.L2
                    For k As Integer = 1 To aList.Count - 1
                        p.A1 = aList(k - 1) : p.A2 = aList(k)
                        ' Each later piece starts where the previous one ended, so the pieces join
                        ' without a gap.
                        If k > 1 Then p.D1 = p.D2 : p.L1 = p.L2
                        If k = aList.Count - 1 Then
                            p.D2 = D2 : p.L2 = L2
                        Else
                            p.D2 = (p.cHD + p.R * Math.Sin(p.A2)) * 2 : p.L2 = p.cL + p.R * Math.Cos(p.A2)
                        End If
                        pcs.Add(p)
                    Next
                Case Else
                    pcs.Add(p)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' 第 v 层上要切的各段，依次为 (开始, 结束) 的切削方向坐标（G71 为 L，G72 为直径）。轨迹在该层
    ''' 之下（内孔为之上；G72 为 L 小于该层）处有余料。P 点已有余料时第一段从起点 pStart 开始
    ''' （openFirst），到轨迹末点仍有余料时最后一段止于末点。
    ''' </summary>
    Private Function findCuts(ByVal v As Double, ByVal pStart As Double, ByRef openFirst As Boolean) As List(Of Double)
        Dim lst As New List(Of Double)
        Dim inM, atEnd As Boolean
        Dim t0, t1, tm, d, l As Double
        ' inM tells whether the point lies past layer v in direction sg, that is, whether material
        ' remains there between the layer and the contour.
        inM = (lv(G71Data_1(0).Dn + U2, G71Data_1(0).Ln + W2) - v) * sg > 0
        openFirst = inM
        If inM Then lst.Add(pStart)
        For Each p As cPiece In pcs
            atEnd = (lv(p.D2, p.L2) - v) * sg > 0
            ' Each piece is monotone in both D and L, so a change of side between its ends means
            ' exactly one crossing of the layer.
            If atEnd <> inM Then
                ' 二分求交点（段内单调）
                t0 = 0 : t1 = 1
                ' Fifty halvings shrink the bracket to 2^-50 of the piece parameter.
                For k As Short = 1 To 50
                    tm = (t0 + t1) / 2
                    pointAt(p, tm, d, l)
                    ' If the midpoint is still on the piece's starting side, the crossing lies
                    ' after it, so t0 moves up; otherwise t1 moves down.
                    If ((lv(d, l) - v) * sg > 0) = inM Then t0 = tm Else t1 = tm
                Next
                pointAt(p, (t0 + t1) / 2, d, l)
                lst.Add(ps(d, l))
                inM = atEnd
            End If
        Next
        ' If the last piece still ends in material, the cut closes at the contour's end point, or
        ' at the P point when there are no pieces.
        If inM Then
            If pcs.Count > 0 Then
                lst.Add(ps(pcs(pcs.Count - 1).D2, pcs(pcs.Count - 1).L2))
            Else
                lst.Add(ps(G71Data_1(0).Dn + U2, G71Data_1(0).Ln + W2))
            End If
        End If
        Return lst
    End Function

    Private Sub pointAt(ByVal p As cPiece, ByVal t As Double, ByRef d As Double, ByRef l As Double)
        If p.isArc Then
            ' Interpolating the angle keeps the point on the circle. A1 to A2 stays within one
            ' quadrant, so d and l change monotonically with t.
            Dim a As Double = p.A1 + (p.A2 - p.A1) * t
            d = (p.cHD + p.R * Math.Sin(a)) * 2
            l = p.cL + p.R * Math.Cos(a)
        Else
            d = p.D1 + (p.D2 - p.D1) * t
            l = p.L1 + (p.L2 - p.L1) * t
        End If
    End Sub

    ' 分层方向的坐标（G71 直径，G72 为 L）
    Private Function lv(ByVal d As Double, ByVal l As Double) As Double
        If is72 Then Return l Else Return d
    End Function

    ' 切削方向的坐标
    Private Function ps(ByVal d As Double, ByVal l As Double) As Double
        If is72 Then Return d Else Return l
    End Function

    ' 刀具当前的切削方向坐标
    Private Function curP() As Double
        ' moveType.Dnow and Lnow hold the tool position after the last move, so this is the
        ' cutting coordinate where the tool stopped.
        Return ps(moveType.Dnow, moveType.Lnow)
    End Function

    ''' <summary>
    ''' 以 mvType t 移到（层坐标 v，切削方向坐标 p）；复位或急停时返回 True。
    ''' </summary>
    Private Function mvTo(ByVal t As Short, ByVal v As Double, ByVal p As Double) As Boolean
        moveType.mvType = t
        If is72 Then
            moveType.Dnext = p : moveType.Lnext = v
        Else
            moveType.Dnext = v : moveType.Lnext = p
        End If
        moveType.main()
        ' The flags are checked after each move so that every caller can Return at once without
        ' issuing another move.
        Return MdlVar.reset Or MdlVar.Esp
    End Function
End Class
