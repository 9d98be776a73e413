''' <summary>
''' Arcs (calC.calCircle, Adr through moveType.drawR) and the roughing engine ClsG71_2010 as the
''' GSK980 and HNC cycles use it, run through the main window.
''' </summary>
Public Class GeometryTests

    ''' <summary>Stands in for frmMain.clstool1 during a run and keeps every point the tool is drawn at (X = D, Y = L).</summary>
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

    ''' <summary>Runs the program with the cycle-start button and returns the points drawn.</summary>
    Private Shared Function Traced(ncType As Short, program As String) As List(Of PointF)
        TestStart.Open(ncType, program)
        Dim oldTool As Object = TestStart.Main.clstool1
        Dim tr As New ToolTrace
        TestStart.Main.clstool1 = tr
        Try
            TestStart.Main.Command4.PerformClick()
        Finally
            TestStart.Main.clstool1 = oldTool
        End Try
        Return tr.Pts
    End Function

    Private Shared Function Has(pts As List(Of PointF), d As Single, l1 As Single, l2 As Single) As Boolean
        Return pts.Exists(Function(p) Math.Abs(p.X - d) < 0.05 And p.Y <= l1 And p.Y >= l2)
    End Function

    ''' <summary>
    ''' No point lies below partD(L), the largest part diameter at L (0.02 of slack in both axes); for
    ''' a bore (inside) no point lies above it, the smallest bore diameter at L.
    ''' </summary>
    Private Shared Sub AssertNotBelow(pts As List(Of PointF), partD As Func(Of Single, Single), Optional inside As Boolean = False)
        For Each p As PointF In pts
            If inside Then
                Dim lim As Single = Math.Max(partD(p.Y - 0.02F), partD(p.Y + 0.02F))
                Assert.True(p.X <= lim + 0.02F, "cut beyond the bore at D" & p.X & " L" & p.Y)
            Else
                Dim lim As Single = Math.Min(partD(p.Y - 0.02F), partD(p.Y + 0.02F))
                Assert.True(p.X >= lim - 0.02F, "cut below the contour at D" & p.X & " L" & p.Y)
            End If
        Next
    End Sub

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
    End Sub

    <Fact>
    Public Sub Gsk980ArcsFollowTheirCirclesAndEndAtTheirPoints()
        Dim pts = Traced(0, TestStart.Prg("G98 G00 X20 Z2", "G01 Z0 F300", "G03 X30 Z-5 R5", "G01 Z-10", "G02 X40 Z-15 R5", "M30"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(40, -15)
        ' Middles of the arcs: G03 at (D27.07, L-1.46), G02 at (D32.93, L-13.54); the chords would
        ' pass through (D25, L-2.5) and (D35, L-12.5).
        Assert.Contains(pts, Function(p) Math.Abs(p.X - 27.07) < 0.3 And Math.Abs(p.Y + 1.46) < 0.3)
        Assert.Contains(pts, Function(p) Math.Abs(p.X - 32.93) < 0.3 And Math.Abs(p.Y + 13.54) < 0.3)
    End Sub

    <Fact>
    Public Sub Gsk980ArcWithTooSmallARadiusShowsTheMessageAndStops()
        TestStart.Run(0, TestStart.Prg("G98 G00 X20 Z0", "G02 X20 Z-10 R1 F300", "G00 X60 Z10", "M30"))
        Assert.Contains(TestStart.Boxes, Function(b) b.Contains("圆弧半径太小"))
        Assert.True(MdlVar.dataErr)
        Assert.Equal(20.0F, moveType.Dnow)
        Assert.Equal(0.0F, moveType.Lnow)
        Assert.DoesNotContain("程序运行结束！", TestStart.Main.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub Gsk980G71RoughsAStepAndARoundToTheAllowanceAndReturns()
        Dim pts = Traced(0, TestStart.Prg("G98 G00 X50 Z2", "G71 U2 R0.5 F300", "G71 P10 Q20 U0.5 W0.2",
            "N10 G00 X20", "G01 Z-10", "X30", "Z-20", "G03 X40 Z-25 R5", "N20 G01 X50", "M30"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(50, 2)
        AssertNotBelow(pts,
            Function(L As Single)
                Dim z As Single = L - 0.2F
                If z > -10 Then Return 20.5F
                If z > -20 Then Return 30.5F
                If z > -25 Then Return 30.5F + 2 * CSng(Math.Sqrt(25 - (z + 25) ^ 2))
                Return 50.5F
            End Function)
        ' Layers every 4 on the diameter, each reaching along the first step (46 ... 22).
        For d As Single = 46 To 22 Step -4
            Assert.True(Has(pts, d, -5, -9.7F), "no pass at D" & d)
        Next
        Assert.True(Has(pts, 34, -15, -19.7F))
    End Sub

    <Fact>
    Public Sub Gsk980G71InABoreStepsOutward()
        ' Bore X30 to Z-10, X20 to Z-20, from a start inside at X10; U-0.4 leaves 0.2 a side.
        Dim pts = Traced(0, TestStart.Prg("G98 G00 X10 Z2", "G71 U1 R0.5 F300", "G71 P10 Q20 U-0.4 W0",
            "N10 G00 X30", "G01 Z-10", "X20", "Z-20", "N20 X10", "M30"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(10, 2)
        AssertNotBelow(pts,
            Function(z As Single)
                If z > 2 Then Return 1000
                If z > -10 Then Return 29.6F
                If z > -20 Then Return 19.6F
                Return 9.6F
            End Function, True)
        ' Layers every 2 on the diameter: 12 ... 18 reach Z-20, 20 ... 28 the shoulder at Z-10.
        Assert.True(Has(pts, 18, -15, -19.9F))
        Assert.True(Has(pts, 28, -5, -9.9F))
    End Sub

    <Fact>
    Public Sub PauseHoldsTheToolUntilResumed()
        TestStart.Open(0, TestStart.Prg("G98 G00 X50 Z2", "G01 Z-30 F10", "M30"))
        TestStart.Main.sp2.PerformClick()
        Dim held As New List(Of Single)
        Dim n As Integer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                n += 1
                If n = 1 Then TestStart.Main.暂停ToolStripMenuItem.PerformClick()
                If n = 2 Or n = 5 Then held.Add(CSng(TestStart.Main.txtLnow.Text))
                If n = 5 Then TestStart.Main.暂停ToolStripMenuItem.PerformClick() : t.Stop()
            End Sub
        t.Start()
        Try
            TestStart.Main.Command4.PerformClick()
        Finally
            t.Stop()
            TestStart.Main.sp3.PerformClick()
        End Try
        Assert.Equal(2, held.Count)
        Assert.Equal(held(0), held(1))
        ' Held on the way from the reference point (Z50) to Z-30.
        Assert.InRange(held(0), -29.0F, 49.0F)
        TestStart.AssertEnd(50, -30)
        ' A pause still on when a run begins (left by an emergency stop) is cleared, its tick too.
        TestStart.Main.暂停ToolStripMenuItem.PerformClick()
        TestStart.Run(0, TestStart.Prg("G00 X50 Z2", "M30"))
        Assert.False(TestStart.Main.暂停ToolStripMenuItem.Checked)
        TestStart.AssertEnd(50, 2)
    End Sub

    ' The pocket contour: X30 to Z-5, down to X20 at Z-10, Z-15, back up to X30 at Z-20, Z-25, X50.
    Private Shared Function Pocket(L As Single, u As Single, w As Single) As Single
        Dim z As Single = L - w
        If z > -5 Then Return 30 + u
        If z > -10 Then Return 30 + u + (z + 5) * 2
        If z > -15 Then Return 20 + u
        If z > -20 Then Return 20 + u - (z + 15) * 2
        If z > -25 Then Return 30 + u
        Return 50 + u
    End Function

    <Fact>
    Public Sub Gsk980G71WithZOnTheFirstContourBlockRoughsThePocket()
        Dim body() As String = {"G01 Z-5", "X20 Z-10", "Z-15", "X30 Z-20", "Z-25", "N20 X50", "M30"}
        Dim pts = Traced(0, TestStart.Prg({"G98 G00 X50 Z2", "G71 U2 R0.5 F300", "G71 P10 Q20 U0.5 W0", "N10 G00 X30 Z2"}.Concat(body).ToArray()))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(50, 2)
        AssertNotBelow(pts, Function(L) Pocket(L, 0.5, 0))
        ' The pocket floor is roughed at D22 before the pass along the contour at D20.5.
        Assert.True(Has(pts, 22, -11, -14))
        ' Without Z there the passes stop where the contour is first met and leave the pocket.
        pts = Traced(0, TestStart.Prg({"G98 G00 X50 Z2", "G71 U2 R0.5 F300", "G71 P10 Q20 U0.5 W0", "N10 G00 X30"}.Concat(body).ToArray()))
        TestStart.AssertEnd(50, 2)
        Assert.False(Has(pts, 22, -11, -14))
    End Sub

    <Fact>
    Public Sub HncG71WithERoughsThePocketThenRunsTheContour()
        Dim pts = Traced(2, TestStart.Prg("G00 X50 Z2", "G71 U2 R1 P10 Q20 E0.5 Z0.2 F300",
            "N10 G00 X30 Z2", "G01 Z-5", "X20 Z-10", "Z-15", "X30 Z-20", "Z-25", "N20 X50", "M30"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(50, -25)
        AssertNotBelow(pts, Function(L) Pocket(L, 0, 0))
        Assert.True(Has(pts, 22, -11, -14))
    End Sub

    <Fact>
    Public Sub Gsk980G72FacesInLayersAlongZ()
        ' From Z-20 at X60 inward: X40, Z-10, X20, Z0, X0.
        Dim pts = Traced(0, TestStart.Prg("G98 G00 X60 Z2", "G72 W1 R0.5 F300", "G72 P10 Q20 U0.5 W0.2",
            "N10 G00 Z-20", "G01 X40", "Z-10", "X20", "Z0", "N20 X0", "M30"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(60, 2)
        AssertNotBelow(pts,
            Function(L As Single)
                Dim z As Single = L - 0.2F
                If z > 0 Then Return 0
                If z > -10 Then Return 20.5F
                If z > -20 Then Return 40.5F
                Return 60.5F
            End Function)
        ' Layers 1 apart in Z, each feeding in to the step it meets.
        Assert.Contains(pts, Function(p) Math.Abs(p.Y + 5) < 0.01 And p.X < 21.5)
        Assert.Contains(pts, Function(p) Math.Abs(p.Y + 15) < 0.01 And p.X < 41.5)
    End Sub

    ''' <summary>
    ''' Fanuc 0i G71 and G72 (ClsG71, ClsG72): a pass beyond the contour's last point stops at that
    ''' point plus the allowance of its own axis, as the other passes do.
    ''' </summary>
    <Fact>
    Public Sub FanucPassesBeyondTheLastContourPointKeepTheirAllowance()
        ' G71 to the last point X42 Z-10 with W0.2: the pass at D46 ends at Z-9.8.
        Dim pts = Traced(4, TestStart.Prg("G98 G00 X50 Z2", "G71 U2 R0.5 F300", "G71 P10 Q20 U0.4 W0.2",
            "N10 G00 X30", "G01 Z-10", "N20 X42", "M30"))
        TestStart.AssertEnd(50, 2)
        Assert.True(Has(pts, 46, -9.79F, -9.81F))
        ' G72 to the last point X30 Z0 with U0.4: the pass at Z1 goes in to D30.4.
        pts = Traced(4, TestStart.Prg("G98 G00 X50 Z2", "G72 W1 R0.5 F300", "G72 P10 Q20 U0.4 W0.2",
            "N10 G00 Z-5", "G01 X30", "N20 Z0", "M30"))
        TestStart.AssertEnd(50, 2)
        Assert.True(Has(pts, 30.4F, 1.5F, 1.0F))
    End Sub

    ''' <summary>G73 first goes to its start point moved by U (a side) and W, then runs the contour R times.</summary>
    <Fact>
    Public Sub FanucG73GoesToItsOffsetStartPointFirst()
        Dim pts = Traced(4, TestStart.Prg("G98 G00 X50 Z2", "G73 U2 W1 R2 F300", "G73 P10 Q20 U0 W0",
            "N10 G00 X30", "N20 G01 Z-10", "M30"))
        TestStart.AssertEnd(50, 2)
        Assert.Contains(pts, Function(p) Math.Abs(p.X - 54) < 0.05 And Math.Abs(p.Y - 3) < 0.05)
    End Sub
End Class
