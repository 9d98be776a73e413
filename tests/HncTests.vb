''' <summary>
''' line_HncNew (controller 2, 华中世纪星) run through the main window and ClsRunPrg.
''' </summary>
Public Class HncTests

    Private Shared Sub RunHnc(ByVal prg As String, Optional ByVal subFiles As Dictionary(Of String, String) = Nothing)
        TestStart.Begin()
        TestStart.Run(2, prg, subFiles)
    End Sub

    <Fact>
    Public Sub ProgramWithCyclesArcsSubprogramAndG91EndsAtItsLastPoint()
        Dim subs As New Dictionary(Of String, String)
        subs("O1001") = "%1001" & vbCrLf & "G91 G01 X-1 F100" & vbCrLf & "M99"
        RunHnc(String.Join(vbCrLf, {
            "%1234", "T0101", "M03 S500", "G94 G00 X52 Z2",
            "G71 U1 R1 P10 Q20 X0.4 Z0.1 F100",
            "N10 G00 X20", "G01 Z-10 F80", "G03 X30 Z-15 R5", "G01 X40 Z-25", "N20 G01 X52",
            "G00 X52 Z2",
            "G71 U1 R1 P30 Q40 E0.4 Z0.1 F100",
            "N30 G00 X30", "G01 Z-10", "G01 X20 Z-20", "G01 Z-30", "G01 X40 Z-40", "N40 G01 X52",
            "G00 X52 Z2",
            "G80 X48 Z-30 I-1 F100", "G81 X20 Z-1 F80", "G82 X47 Z-20 F2",
            "G76 C2 R-3 E1.3 A60 X45.4 Z-20 K1.3 U0.1 V0.1 Q0.6 F2",
            "M98 P1001 L2", "G91 G01 X-3 Z-2", "M30"}), subs)
        TestStart.AssertEnd(47, 0)
    End Sub

    ''' <summary>An inside G76 thread takes the passes of the same thread cut outside.</summary>
    <Fact>
    Public Sub G76CutsAnInsideThreadInTheOutsidePasses()
        TimeTests.timeOf(TestStart.Prg("%0001", "M03 S500 G00 X42 Z2", "G76 C1 X38 Z-8 K1 U0.1 V0.1 Q0.5 F2", "M30"), 2)
        Dim outside As Long = frmTime.GTimes
        TimeTests.timeOf(TestStart.Prg("%0001", "M03 S500 G00 X30 Z2", "G76 C1 X34 Z-8 K1 U0.1 V0.1 Q0.5 F2", "M30"), 2)
        Assert.Equal(outside, frmTime.GTimes)
    End Sub

    ''' <summary>
    ''' G71's R is the retract after each pass in mm, fractions too: R0.5 adds half the time R1 adds.
    ''' </summary>
    <Fact>
    Public Sub G71RetractsByAFractionalR()
        Dim t(2) As Double
        For i As Integer = 0 To 2
            TimeTests.timeOf(TestStart.Prg("%0001", "G94 G00 X50 Z2", "G71 U2 R" & {"0", "0.5", "1"}(i) & " P10 Q20 X0.4 Z0.1 F100",
                "N10 G00 X30", "G01 Z-10", "N20 X50", "M30"), 2)
            t(i) = frmTime.allTime
        Next
        Assert.Equal((t(0) + t(2)) / 2, t(1), 2)
        ' An S given by a variable is passed over, as lineAll does.
        TestStart.Run(2, TestStart.Prg("%0001", "#1=500", "G94 G00 X50 Z2", "G71 U2 R1 P10 Q20 X0.4 Z0.1 F100 S#1",
            "N10 G00 X30", "G01 Z-10", "N20 X50", "M30"))
        TestStart.AssertEnd(50, -10)
    End Sub

    ''' <summary>
    ''' A true IF runs its branch and jumps from ELSE to ENDIF; a false one goes to the line after ELSE.
    ''' </summary>
    <Theory>
    <InlineData(1, 40, 5)>
    <InlineData(2, 30, 8)>
    Public Sub IfRunsOneBranchAndElseSkipsToEndif(ByVal v As Integer, ByVal d As Single, ByVal l As Single)
        RunHnc(String.Join(vbCrLf, {
            "%0002", "G00 X52 Z10", "#1=" & v, "IF [#1 EQ 1]", "G00 X40 Z5", "ELSE", "G00 X30 Z8", "ENDIF", "M30"}))
        TestStart.AssertEnd(d, l)
    End Sub

    ''' <summary>
    ''' ENDW goes back to WHILE, whose condition is tested again; a false one jumps past ENDW.
    ''' </summary>
    <Fact>
    Public Sub EndwReturnsToWhileUntilItsConditionFails()
        RunHnc(String.Join(vbCrLf, {
            "%0003", "#1=0", "G00 X40 Z2", "WHILE [#1 LT 3]", "G91 G01 Z-2 F100", "#1=#1+1", "ENDW",
            "G90 G00 X[#1*10]", "M30"}))
        TestStart.AssertEnd(30, -4)
    End Sub

    ''' <summary>
    ''' Loops and IF blocks one after another each go to their own ENDW, ELSE and ENDIF; the search
    ''' passes over a line of only a block number.
    ''' </summary>
    <Fact>
    Public Sub LoopsAndIfBlocksOneAfterAnotherKeepToTheirOwnEnds()
        RunHnc(TestStart.Prg("%0005", "#1=0", "G00 X40 Z2", "WHILE [#1 LT 2]", "G91 G01 X-2 F100", "#1=#1+1", "ENDW",
            "WHILE [#1 LT 4]", "N10", "G91 G01 Z-2 F100", "#1=#1+1", "ENDW", "G90",
            "IF [#1 EQ 4]", "G00 X30", "ENDIF", "IF [#1 EQ 1]", "G00 X20", "ELSE", "G00 Z8", "ENDIF", "M30"))
        TestStart.AssertEnd(30, 8)
    End Sub

    ''' <summary>
    ''' A false WHILE or IF, or the ELSE after a true IF, whose ENDW or ENDIF no line carries stops
    ''' the run with a message.
    ''' </summary>
    <Fact>
    Public Sub AFalseWhileOrIfWithoutItsEndStopsTheRun()
        RunHnc(TestStart.Prg("%0006", "#1=5", "G00 X40 Z2", "WHILE [#1 LT 3]", "G01 X30 F100", "M30"))
        Assert.Equal({"ENDW不存在！"}, TestStart.Boxes)
        RunHnc(TestStart.Prg("%0007", "#1=5", "G00 X40 Z2", "IF [#1 EQ 1]", "G00 Z5", "M30"))
        Assert.Equal({"ENDIF不存在！"}, TestStart.Boxes)
        RunHnc(TestStart.Prg("%0008", "#1=1", "G00 X40 Z2", "IF [#1 EQ 1]", "G00 Z5", "ELSE", "G00 X20", "M30"))
        Assert.Equal({"ENDIF不存在！"}, TestStart.Boxes)
    End Sub

    ''' <summary>A false WHILE and a false IF in a subprogram jump to its own ENDW and ELSE.</summary>
    <Fact>
    Public Sub FalseWhileAndIfInASubprogramJumpWithinIt()
        Dim subs As New Dictionary(Of String, String)
        subs("O1001") = TestStart.Prg("%1001", "WHILE [#1 LT 3]", "G01 X30 F100", "ENDW",
            "IF [#1 EQ 1]", "G00 Z5", "ELSE", "G00 X20", "ENDIF", "M99")
        RunHnc(TestStart.Prg("%0004", "#1=5", "G00 X40 Z2", "M98 P1001", "G00 Z10", "M30"), subs)
        TestStart.AssertEnd(20, 10)
    End Sub

    ''' <summary>
    ''' Under G91, G28 X0 Z0 goes to the reference point straight from where the tool is.
    ''' </summary>
    <Fact>
    Public Sub G28UnderG91GoesStraightToTheReferencePoint()
        TimeTests.timeOf(TestStart.Prg("%0001", "G00 X40 Z2", "G28", "M30"), 2)
        Dim direct As Double = frmTime.allTime
        TimeTests.timeOf(TestStart.Prg("%0001", "G00 X40 Z2", "G91 G28 X0 Z0", "G90", "M30"), 2)
        Assert.Equal(direct, frmTime.allTime, 2)
    End Sub
End Class
