''' <summary>
''' Line_GSK980New (GSK980TDb, and the Fanuc 0i class built on it): programs run through the main
''' window, each ending at its last programmed point.
''' </summary>
Public Class Gsk980Tests

    <Fact>
    Public Sub Gsk980MovesAndCyclesEndAtTheLastPoint()
        TestStart.Run(0, TestStart.Prg("G98 M03 S2000", "G00 X42 Z2", "G01 X38 F300", "G02 X42 Z0 R2",
            "G00 Z2", "G90 X36 Z-10 F300", "G94 X20 Z0 F300",
            "G71 U2 R0.5 F300", "G71 P10 Q20 U0.2 W0.1", "N10 G00 X30", "G01 Z-10", "N20 X42", "G70 P10 Q20",
            "G73 U2 W0 R2 F300", "G73 P30 Q40 U0 W0", "N30 G00 X32", "N40 G01 Z-8", "G70 P30 Q40",
            "G00 X42 Z-12", "G75 R0.5", "G75 X30 Z-15 P2000 Q3000 F300",
            "G00 X42 Z2", "G76 P010060 Q100 R0.1", "G76 X38 Z-8 R0 P1000 Q500 F2",
            "G92 X39 Z-8 F2", "G00 X60 Z10", "M30"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(60, 10)
    End Sub

    <Fact>
    Public Sub AThreadWithoutSpindleSpeedShowsItsMessage()
        TestStart.Run(0, TestStart.Prg("G00 X42 Z2", "G92 X39 Z-8 F2", "M30"))
        Assert.Equal({"车螺纹必须有适当的主轴转速。"}, TestStart.Boxes)
    End Sub

    ''' <summary>An inside thread takes the passes of the same thread cut outside.</summary>
    <Fact>
    Public Sub G76CutsAnInsideThreadInTheOutsidePasses()
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500 G00 X42 Z2", "G76 P010060 Q100 R0.1", "G76 X38 Z-8 P1000 Q500 F2", "M30"))
        Dim outside As Long = frmTime.GTimes
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500 G00 X30 Z2", "G76 P010060 Q100 R0.1", "G76 X34 Z-8 P1000 Q500 F2", "M30"))
        Assert.Equal(outside, frmTime.GTimes)
    End Sub

    <Fact>
    Public Sub FanucRoughsFinishesAndJumpsOnIf()
        ' If the jump failed, the program would end at the first M30, at the G70 start point.
        TestStart.Run(4, TestStart.Prg("G98", "G00 X42 Z2", "G71 U1 R0.5 F300", "G71 P10 Q20 U0 W0",
            "N10 G00 X30", "G01 Z-10", "N20 X42", "G70 P10 Q20",
            "#1=5", "IF [#1 GT 3] GOTO50", "M30", "N50 G00 X60 Z10", "M30"))
        TestStart.AssertEnd(60, 10)
    End Sub

    <Fact>
    Public Sub FanucRoughsAgainAfterARunThatStoppedBeforeG70()
        ' A run stopped between G71 and G70 leaves outG71 set; the next run still makes the same moves.
        Dim program As String = TestStart.Prg("G98 G00 X42 Z2", "G71 U1 R0.5 F300", "G71 P10 Q20 U0 W0",
            "N10 G00 X30", "G01 Z-10", "N20 X42", "G70 P10 Q20", "M30")
        ClsG71.outG71 = False
        TimeTests.timeOf(program, 4)
        Dim fresh As Long = frmTime.GTimes
        ClsG71.outG71 = True
        TimeTests.timeOf(program, 4)
        Assert.Equal(fresh, frmTime.GTimes)
    End Sub

    <Fact>
    Public Sub FanucG70FinishesAfterG73AsGsk980Does()
        Dim program As String = TestStart.Prg("G98 G00 X42 Z2", "G73 U2 W0 R2 F300", "G73 P30 Q40 U0 W0",
            "N30 G00 X32", "N40 G01 Z-8", "G70 P30 Q40", "M30")
        TimeTests.timeOf(program, 0)
        Dim gsk As Double = frmTime.allTime
        TimeTests.timeOf(program, 4)
        Assert.Equal(gsk, frmTime.allTime, 2)
    End Sub

    <Fact>
    Public Sub FanucRoughingTakesItsFeedFromTheSecondBlockToo()
        TimeTests.timeOf(TestStart.Prg("G98 G00 X42 Z2", "G71 U1 R0.5 F300", "G71 P10 Q20 U0 W0", "N10 G00 X30", "G01 Z-10", "N20 X42", "M30"), 4)
        Dim t As Double = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("G98 G00 X42 Z2", "G71 U1 R0.5", "G71 P10 Q20 U0 W0 F300", "N10 G00 X30", "G01 Z-10", "N20 X42", "M30"), 4)
        Assert.Equal(t, frmTime.allTime, 2)
        TestStart.Run(4, TestStart.Prg("#1=300", "G98 G00 X42 Z2", "G71 U1 R0.5 F300", "G71 P10 Q20 U0 W0 F#1", "N10 G00 X30", "G01 Z-10", "N20 X42", "M30"))
        TestStart.AssertEnd(42, 2)
    End Sub

    <Fact>
    Public Sub FanucG32TakesItsLeadFromI()
        ' I25.4 threads per inch is a lead of 1 mm, as F1; the earlier feed F0.2 is not the lead.
        TimeTests.timeOf(TestStart.Prg("G99 M03 S500 G01 X20 Z2 F0.2", "G32 Z-48 F1", "M30"), 4)
        Dim f1 As Double = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("G99 M03 S500 G01 X20 Z2 F0.2", "G32 Z-48 I25.4", "M30"), 4)
        Assert.Equal(f1, frmTime.allTime, 2)
    End Sub

    <Fact>
    Public Sub M98RunsTheSubprogramPTimesThenReturns()
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "M98 P20010", "G00 Z10", "M30"),
            New Dictionary(Of String, String) From {{"O0010.CNC", TestStart.Prg("G01 U-2 F300", "M99")}})
        TestStart.AssertEnd(36, 10)
    End Sub

    ''' <summary>A G75 in a subprogram (GSK980, Fanuc) reads its second block from the subprogram.</summary>
    <Fact>
    Public Sub G75InASubprogramGroovesAsInTheMainProgram()
        Dim groove() As String = {"G00 X42 Z-12", "G75 R0.5", "G75 X30 Z-15 P2000 Q3000 F300", "G00 Z2"}
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500", "G00 X42 Z2", String.Join(vbCrLf, groove), "G00 X60 Z10", "M30"))
        Dim direct As Double = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500", "G00 X42 Z2", "M98 P0010", "G00 X60 Z10", "M30"), 0,
            New Dictionary(Of String, String) From {{"O0010.CNC", String.Join(vbCrLf, groove) & vbCrLf & "M99"}})
        Assert.Equal(direct, frmTime.allTime, 2)
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500", "G00 X42 Z2", "M98 P0010", "G00 X60 Z10", "M30"), 4,
            New Dictionary(Of String, String) From {{"O0010", String.Join(vbCrLf, groove) & vbCrLf & "M99"}})
        Assert.Equal(direct, frmTime.allTime, 2)
    End Sub

    ''' <summary>A G76 in a subprogram reads its blocks from the subprogram, HNC's one block too.</summary>
    <Fact>
    Public Sub G76InASubprogramThreadsAsInTheMainProgram()
        Dim thread() As String = {"G76 P010060 Q100 R0.1", "G76 X38 Z-8 P1000 Q500 F2", "G00 X42 Z2"}
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500 G00 X42 Z2", String.Join(vbCrLf, thread), "M30"))
        Dim direct As Double = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500 G00 X42 Z2", "M98 P0010", "M30"), 0,
            New Dictionary(Of String, String) From {{"O0010.CNC", String.Join(vbCrLf, thread) & vbCrLf & "M99"}})
        Assert.Equal(direct, frmTime.allTime, 2)
        TimeTests.timeOf(TestStart.Prg("G98 M03 S500 G00 X42 Z2", "M98 P0010", "M30"), 4,
            New Dictionary(Of String, String) From {{"O0010", String.Join(vbCrLf, thread) & vbCrLf & "M99"}})
        Assert.Equal(direct, frmTime.allTime, 2)
        TimeTests.timeOf(TestStart.Prg("%0001", "M03 S500 G00 X42 Z2", "G76 C1 X38 Z-8 K1 U0.1 V0.1 Q0.5 F2", "M30"), 2)
        direct = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("%0001", "M03 S500 G00 X42 Z2", "M98 P0010", "M30"), 2,
            New Dictionary(Of String, String) From {{"O0010", "G76 C1 X38 Z-8 K1 U0.1 V0.1 Q0.5 F2" & vbCrLf & "M99"}})
        Assert.Equal(direct, frmTime.allTime, 2)
    End Sub

    ''' <summary>
    ''' G71, G72 and G73 in a subprogram read their blocks and contour from the subprogram and go
    ''' on after its Q block, as in the main program: GSK980 (ClsG71_980TDb, ClsG73), Fanuc 0i
    ''' (ClsG71, ClsG72, ClsG73) and HNC (ClsG71_Hnc).
    ''' </summary>
    <Fact>
    Public Sub RoughingCyclesInASubprogramCutAsInTheMainProgram()
        Dim g71() As String = {"G71 U1 R0.5 F300", "G71 P10 Q20 U0.2 W0.1", "N10 G00 X30", "G01 Z-10", "N20 X42", "G70 P10 Q20"}
        Dim g72() As String = {"G72 W1 R0.5 F300", "G72 P10 Q20 U0.4 W0.2", "N10 G00 Z-5", "G01 X30", "N20 Z0", "G70 P10 Q20"}
        Dim g73() As String = {"G73 U2 W0 R2 F300", "G73 P30 Q40 U0 W0", "N30 G00 X32", "N40 G01 Z-8", "G70 P30 Q40"}
        Dim hnc() As String = {"G71 U1 R1 P10 Q20 X0.4 Z0.1 F100", "N10 G00 X30", "G01 Z-10", "N20 X50"}
        For Each c In {Tuple.Create(0S, g71, "O0010.CNC"), Tuple.Create(0S, g73, "O0010.CNC"), Tuple.Create(4S, g71, "O0010"),
                Tuple.Create(4S, g72, "O0010"), Tuple.Create(4S, g73, "O0010"), Tuple.Create(2S, hnc, "O0010")}
            Dim head As String = If(c.Item1 = 2, "%0001" & vbCrLf & "G94", "G98") & " G00 X50 Z2"
            TimeTests.timeOf(TestStart.Prg(head, String.Join(vbCrLf, c.Item2), "G00 X60 Z10", "M30"), c.Item1)
            Dim direct As Double = frmTime.allTime
            TestStart.Boxes.Clear()
            TimeTests.timeOf(TestStart.Prg(head, "M98 P0010", "G00 X60 Z10", "M30"), c.Item1,
                New Dictionary(Of String, String) From {{c.Item3, String.Join(vbCrLf, c.Item2) & vbCrLf & "M99"}})
            Assert.Empty(TestStart.Boxes)
            Assert.Equal(direct, frmTime.allTime, 2)
        Next
    End Sub

    ''' <summary>An explicit Z0 ends the groove at Z0.</summary>
    <Fact>
    Public Sub G75GroovesToAnExplicitZ0()
        TimeTests.timeOf(TestStart.Prg("G98 G00 X42 Z2", "G75 R0.5", "G75 X30 Z0 P2000 Q3000 F300", "M30"))
        Dim groove As Double = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("G98 G00 X42 Z2", "G01 X30 F300", "G00 X42", "G00 Z0", "G01 X30", "G00 X42", "G00 Z2", "M30"))
        Assert.Equal(frmTime.allTime, groove, 2)
    End Sub

    <Fact>
    Public Sub G65JumpsWhileItsConditionHolds()
        ' #100 counts 0, 1, 2: three passes of N20, then H84 (jump if less) falls through.
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "G65 H01 P#100 Q0", "N20 G01 U-2 F300",
            "G65 H02 P#100 Q#100 R1", "G65 H84 P20 Q#100 R3", "G00 Z10", "M30"))
        TestStart.AssertEnd(34, 10)
    End Sub

    <Fact>
    Public Sub GotoJumpsToItsNBlock()
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "GOTO20", "G00 X30", "N20 G00 Z10", "M30"))
        TestStart.AssertEnd(40, 10)
    End Sub

    ''' <summary>A jump to a block that no line carries stops the run, not starts it again.</summary>
    <Fact>
    Public Sub GotoToAMissingBlockStopsTheRun()
        hzV(9) = 0
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "#9=#9+1", "IF [#9 LT 3] GOTO99", "M30"))
        Assert.Equal({"程序段N99不存在！"}, TestStart.Boxes)
        Assert.Equal(1.0F, hzV(9))
        TestStart.Boxes.Clear() : hzV(9) = 0
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "G65 H02 P#109 Q#109 R1", "G65 H84 P99 Q#109 R3", "M30"))
        Assert.Equal({"程序段N99不存在！"}, TestStart.Boxes)
        Assert.Equal(1.0F, hzV(9))
        TestStart.Boxes.Clear()
        TestStart.Run(0, TestStart.Prg("G98 G00 X50 Z2", "G71 U2 R0.5 F300", "G71 P10 Q99 U0.5 W0.2", "N10 G00 X30", "G01 Z-10", "N20 X42", "M30"))
        Assert.Equal({"程序段N99不存在！"}, TestStart.Boxes)
    End Sub

    <Fact>
    Public Sub WhileLeavesAfterItsEndWhenFalse()
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "#1=0", "WHILE [#1 LT 3] DO1", "G01 U-2 F300", "#1=#1+1",
            "END1", "G00 Z10", "M30"))
        TestStart.AssertEnd(34, 10)
    End Sub

    ''' <summary>A false WHILE whose END no line carries stops the run with a message.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(4)>
    Public Sub AFalseWhileWithoutItsEndStopsTheRun(ByVal ncType As Short)
        TestStart.Run(ncType, TestStart.Prg("#1=5", "G00 X40 Z2", "WHILE [#1 LT 3] DO1", "G01 X30 F100", "M30"))
        Assert.Equal({"END1不存在！"}, TestStart.Boxes)
    End Sub

    ''' <summary>A loop after a finished one runs between its own WHILE and END.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(4)>
    Public Sub ASecondWhileAfterAFinishedOneRunsItsOwnLoop(ByVal ncType As Short)
        ' Bounds left by a run reset inside a loop are not this program's.
        Macro980TDb_Elf.end_W = 9 : MacroFnc_Elf.end_W = 9
        TestStart.Run(ncType, TestStart.Prg("G98 G00 X40 Z2", "#1=0", "WHILE [#1 LT 2] DO1", "G01 U-2 F300",
            "#1=#1+1", "END1", "WHILE [#1 LT 4] DO1", "G01 W-2", "#1=#1+1", "END1", "M30"))
        TestStart.AssertEnd(36, -2)
        ' The same after a first loop left by a jump.
        TestStart.Run(ncType, TestStart.Prg("G98 G00 X40 Z2", "#1=0", "WHILE [#1 LT 5] DO1", "G01 U-2 F300", "#1=#1+1",
            "IF [#1 EQ 2] GOTO50", "END1", "N50 #1=0", "WHILE [#1 LT 2] DO1", "G01 W-2", "#1=#1+1", "END1", "M30"))
        TestStart.AssertEnd(36, -2)
    End Sub

    <Fact>
    Public Sub WhileGoesOnAfterTheSubprogramItCalls()
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "#1=0", "WHILE [#1 LT 2] DO1", "M98 P0010", "#1=#1+1", "END1",
            "G00 Z10", "M30"), New Dictionary(Of String, String) From {{"O0010.CNC", TestStart.Prg("G01 U-2 F300", "M99")}})
        TestStart.AssertEnd(36, 10)
    End Sub

    <Fact>
    Public Sub G50SetsTheFrameAndG28ReturnsToTheReferencePoint()
        Try
            Dim offL As Single = TestStart.Main.offL
            ' From the reference point, which becomes Z100: the view shifts by 100 - RefL.
            Dim shift As Single = 100 - TestStart.RefL
            TestStart.Run(0, TestStart.Prg("G50 X" & TestStart.RefD & " Z100", "G00 X60 Z10", "G28 U0 W0", "M30"))
            Assert.Equal(offL - shift, TestStart.Main.offL, 2)
            TestStart.AssertEnd(TestStart.RefD, 100)
        Finally
            TestStart.Main.setBlank()
        End Try
    End Sub
End Class
