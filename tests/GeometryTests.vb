''' <summary>
''' Arc geometry (calC.calCircle) and the roughing engine ClsG71_2010.
''' </summary>
Public Class GeometryTests

    ''' <summary>Stands in for frmMain.clstool1 and keeps every point the tool is drawn at (X = D, Y = L).</summary>
    Public Class ToolTrace
        Public Pts As New List(Of PointF)
        Public Sub moveTool(t As Object, D As Object, L As Object)
            Pts.Add(New PointF(CSng(D), CSng(L)))
        End Sub
        Public Sub showTool(t As Object, D As Object, L As Object)
        End Sub
        Public Sub hideTool(t As Object, D As Object, L As Object)
        End Sub
    End Class

    <Fact>
    Public Sub CalCircleGivesCentreAndAnglesForG02AndG03()
        ' (D20, L0) to (D30, L-5), R5. G03: the round bulging toward +L and +radius.
        Dim a() As Single = calC.calCircle(20, 30, 0, -5, 5, 3)
        Assert.Equal(-5.0F, a(0), 3)
        Assert.Equal(10.0F, a(1), 3)
        Assert.Equal(0.0F, a(2), 3)
        Assert.Equal(CSng(Math.PI / 2), a(3), 3)
        ' G02 over the same chord: the fillet, centre on the other side, start at 3π/2, end at π.
        a = calC.calCircle(20, 30, 0, -5, 5, 2)
        Assert.Equal(0.0F, a(0), 3)
        Assert.Equal(15.0F, a(1), 3)
        Assert.Equal(CSng(Math.PI * 3 / 2), a(2), 3)
        Assert.Equal(CSng(Math.PI), a(3), 3)
        Assert.False(MdlVar.dataErr)
    End Sub

    <Fact>
    Public Sub CalCircleRadiusTooSmallShowsTheMessageAndSetsDataErr()
        TestStart.Begin()
        MdlVar.dataErr = False
        TestStart.Boxes.Clear()
        calC.calCircle(20, 20, 0, -10, 1, 2)
        Assert.True(MdlVar.dataErr)
        Assert.Contains(TestStart.Boxes, Function(b) b.Contains("圆弧半径太小"))
        MdlVar.dataErr = False
    End Sub

    Private Shared Function C(g As String, d As Single, l As Single, Optional r As Single = 0) As ClsG71_2010.G71Data
        Dim x As New ClsG71_2010.G71Data
        x.Gcd = g : x.Dn = d : x.Ln = l : x.Rn = r
        Return x
    End Function

    ''' <summary>
    ''' Runs the engine from (d0, l0) with U1 2, R1 0.5, W1 1, allowances U2 0.5 and W2 0.2 and returns
    ''' the drawn points. partD(L) is the largest diameter of the part, allowances included, at L:
    ''' no point may lie below it (0.02 of slack in both axes).
    ''' </summary>
    Private Shared Function Rough(type As String, au As Boolean, d0 As Single, l0 As Single, data() As ClsG71_2010.G71Data, partD As Func(Of Single, Single)) As List(Of PointF)
        TestStart.Begin()
        Dim f = TestStart.Main
        Dim oldTool As Object = f.clstool1
        Dim tr As New ToolTrace
        f.clstool1 = tr
        MdlVar.reset = False : MdlVar.Esp = False : MdlVar.dataErr = False
        moveType.Fm0 = 500
        moveType.Dnow = d0 : moveType.Lnow = l0
        Dim g As New ClsG71_2010
        g.U1 = 2 : g.W1 = 1 : g.R1 = 0.5 : g.U2 = 0.5 : g.W2 = 0.2
        g.D0 = d0 : g.L0 = l0 : g.runType = type : g.G71Au = au
        g.G71Data_1 = data
        Try
            g.main()
        Finally
            f.clstool1 = oldTool
        End Try
        Assert.Equal(d0, moveType.Dnow)
        Assert.Equal(l0, moveType.Lnow)
        For Each p As PointF In tr.Pts
            Dim lim As Single = Math.Min(partD(p.Y - 0.02F), partD(p.Y + 0.02F))
            Assert.True(p.X >= lim - 0.02F, "cut below the contour at D" & p.X & " L" & p.Y)
        Next
        Return tr.Pts
    End Function

    Private Shared Function Has(pts As List(Of PointF), d As Single, l1 As Single, l2 As Single) As Boolean
        Return pts.Exists(Function(p) Math.Abs(p.X - d) < 0.01 And p.Y <= l1 And p.Y >= l2)
    End Function

    <Fact>
    Public Sub G71RoughsAStepAndARoundToTheAllowanceAndReturns()
        ' X20 to Z-10, X30 to Z-20, G03 R5 to X40 Z-25, X50.
        Dim data() = {C("00", 20, 2), C("01", 20, -10), C("01", 30, -10), C("01", 30, -20), C("03", 40, -25, 5), C("01", 50, -25)}
        Dim pts = Rough("71", False, 50, 2, data,
            Function(L As Single)
                Dim z As Single = L - 0.2F
                If z > -10 Then Return 20.5F
                If z > -20 Then Return 30.5F
                If z > -25 Then Return 30.5F + 2 * CSng(Math.Sqrt(25 - (z + 25) ^ 2) - 0)
                Return 50.5F
            End Function)
        ' Layers every 4 on the diameter, each reaching along the first step (46 ... 22).
        For d As Single = 46 To 22 Step -4
            Assert.True(Has(pts, d, -5, -9.7F), "no pass at D" & d)
        Next
        Assert.True(Has(pts, 34, -15, -19.7F))
    End Sub

    <Fact>
    Public Sub G71WithAuRoughsThePocketToo()
        ' Z on the first block; the contour falls from X30 to a pocket at X20 and climbs back.
        Dim data() = {C("00", 30, 2), C("01", 30, -5), C("01", 20, -10), C("01", 20, -15), C("01", 30, -20), C("01", 30, -25), C("01", 50, -25)}
        Dim part As Func(Of Single, Single) =
            Function(L As Single)
                Dim z As Single = L - 0.2F
                If z > -5 Then Return 30.5F
                If z > -10 Then Return 30.5F + (z + 5) * 2
                If z > -15 Then Return 20.5F
                If z > -20 Then Return 20.5F - (z + 15) * 2
                If z > -25 Then Return 30.5F
                Return 50.5F
            End Function
        Dim pts = Rough("71", True, 50, 2, data, part)
        ' The pocket floor is roughed at D22 before the contour pass.
        Assert.True(Has(pts, 22, -11, -14))
        Assert.True(Has(pts, 34, -3, -22))
        ' Without G71Au the passes stop where the contour is first met and leave the pocket.
        pts = Rough("71", False, 50, 2, data, part)
        Assert.False(Has(pts, 22, -11, -14))
    End Sub

    <Fact>
    Public Sub G72FacesStepsAlongZ()
        ' From Z-20 at X60 inward: X40, Z-10, X20, Z0, X0.
        Dim data() = {C("00", 60, -20), C("01", 40, -20), C("01", 40, -10), C("01", 20, -10), C("01", 20, 0), C("01", 0, 0)}
        Dim pts = Rough("72", False, 60, 2, data,
            Function(L As Single)
                Dim z As Single = L - 0.2F
                If z > 0 Then Return 0
                If z > -10 Then Return 20.5F
                If z > -20 Then Return 40.5F
                Return 60.5F
            End Function)
        ' Facing layers 1 apart in Z, each feeding in to the step it meets.
        Assert.True(pts.Exists(Function(p) Math.Abs(p.Y + 5) < 0.01 And p.X < 21.5))
        Assert.True(pts.Exists(Function(p) Math.Abs(p.Y + 15) < 0.01 And p.X < 41.5))
    End Sub
End Class
