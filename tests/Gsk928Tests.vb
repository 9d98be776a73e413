''' <summary>
''' line_Gsk928New (GSK928, and Line_Gsk928TEaNew built on it): programs run through the main
''' window, each ending at its last programmed point.
''' </summary>
Public Class Gsk928Tests

    <Fact>
    Public Sub Gsk928MovesAndCyclesEndAtTheLastPoint()
        TestStart.Run(1, String.Join(vbCrLf, "G50 X" & TestStart.RefD & " Z" & TestStart.RefL, "M03 S2000",
            "G00 X42 Z2", "G01 X38 F300", "G02 X42 Z0 R2", "G90 X36 Z-10 F300", "G94 X20 Z-1 F300",
            "G71 X30 I2 K0.5 L2 F300", "G01 Z-10", "X42",
            "G00 X38 Z2", "G33 Z-8 P2", "G00 X42", "G92 X39 Z-8 P2",
            "G00 Z-12", "G75 X30 Z-15 E3 F300", "G00 X60 Z10", "M02"))
        Assert.Empty(TestStart.Boxes)
        TestStart.AssertEnd(60, 10)
    End Sub

    ''' <summary>A G75 without E to the current Z plunges once there (the run used to never end).</summary>
    <Fact>
    Public Sub G75WithoutEToTheCurrentZPlungesOnce()
        TimeTests.timeOf(String.Join(vbCrLf, "G00 X42 Z-12", "G75 X30 Z-12 F300", "M02"), 1)
        Dim groove As Double = frmTime.allTime
        TimeTests.timeOf(String.Join(vbCrLf, "G00 X42 Z-12", "G01 X30 F300", "G00 X42", "M02"), 1)
        Assert.Equal(frmTime.allTime, groove, 2)
    End Sub

    <Fact>
    Public Sub Gsk928TEaRoughsFinishesAndJumpsOnIf()
        ' If the jump failed, the program would end at the first M02, at the G710 start point.
        TestStart.Run(8, String.Join(vbCrLf, "G00 X42 Z2", "r1=38000", "G01 Xr1 F300",
            "G71 X30 I2 K0.5 P0050 Q0060 F300", "N0050 G01 Z-10", "N0060 X42", "G710 F300",
            "if (r1 > 37000) then P0090", "M02", "N0090 G00 X60 Z10", "M02"))
        TestStart.AssertEnd(60, 10)
    End Sub

    <Fact>
    Public Sub M98RunsItsBlocksLTimesAndM97Jumps()
        ' Two passes of N0100, back after the M98, then over the M02 at N0030.
        TestStart.Run(1, String.Join(vbCrLf, "N0000 G00 X40 Z2", "N0010 M98 P0100 L2", "N0020 M97 P0040",
            "N0030 M02", "N0040 G00 Z10", "N0050 M02", "N0100 G01 U-2 F300", "N0110 M99"))
        TestStart.AssertEnd(36, 10)
    End Sub
End Class
