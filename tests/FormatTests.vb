''' <summary>
''' ClsFmtAll and its controller classes: the program window spaces and checks the program it opens,
''' and what runs is the text it saved.
''' </summary>
Public Class FormatTests

    <Fact>
    Public Sub OpenedProgramComesBackSpacedAndRunsAsSaved()
        ' Unspaced, the WHILE, IF and move blocks would not run: the run ends at X60 Z10 only if the
        ' loop made three passes (X34) and the IF jumped past the first M30. LE is spaced after WHILE,
        ' which holds the same two letters.
        Dim file As String = TestStart.Run(4, TestStart.Prg("O0001", "G0X40Z2", "#1=0", "WHILE[#1LE2]DO1", "G0U-2",
            "#1=#1+1", "END1", "IF[#1EQ3]GOTO50", "M30", "N50G0X60Z10", "M30"))
        Assert.Equal(TestStart.Prg("O0001", "G0 X40 Z2", "#1=0", "WHILE [#1 LE 2] DO 1", "G0 U-2",
            "#1=#1+1", "END1", "IF [#1 EQ 3] GOTO 50", "M30", "N50 G0 X60 Z10", "M30"), IO.File.ReadAllText(file))
        Assert.Equal(60.0, moveType.Dnow, 2)
        Assert.Equal(10.0, moveType.Lnow, 2)
        Assert.Contains("程序运行结束！", TestStart.Main.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub DoSpaceSpacesAddressesAfterNumbersAndKeepsShortBlocks()
        ' A block of one or two characters kept its last one twice ("M5" became "M55"), and a
        ' block ending in ";" lost its spaces.
        TestStart.Begin()
        Dim f As New ClsFmt980(TestStart.Prg("G1X2Z3", "M5", "%", "G0X#1Z[#2+1];", "(G1X2)"))
        Assert.Equal(TestStart.Prg("G1 X2 Z3", "M5", "%", "G0 X#1 Z[#2+1] ;", "(G1X2)"), f.main())
        Assert.False(f.checkErr)
        ' Every opened program passes here: one of over 32767 characters must not overflow.
        Dim longPrg As String = String.Join(vbCrLf, Enumerable.Repeat("G1X20Z-5F0.1", 3000))
        Assert.Equal(String.Join(vbCrLf, Enumerable.Repeat("G1 X20 Z-5 F0.1", 3000)), New ClsFmt980(longPrg).main())
        ' doSpace1, which packs the lines, had the same three faults.
        Assert.Equal(TestStart.Prg("G1 X2 Z3", "M5", "G0 X#1 Z[#2+1] ;"), f.doSpace1(TestStart.Prg("G1X2Z3", "", "M5", "G0X#1Z[#2+1];")))
        Assert.Equal(String.Join(vbCrLf, Enumerable.Repeat("G1 X20 Z-5 F0.1", 3000)), f.doSpace1(longPrg))
    End Sub

    <Fact>
    Public Sub MacroWordsAreSpacedAndSignsJoinedForEachController()
        ' Both words of WHILE .. DO and IF .. GOTO are spaced; IF inside ENDIF and LE inside WHILE
        ' are left alone; Siemens and GSK928TEa compare with signs, not in the line after an if. A
        ' Siemens label is no error.
        TestStart.Begin()
        TestStart.Boxes.Clear()
        Assert.Equal(TestStart.Prg("WHILE [#1 LT 10] DO 1", "#3=#3+1", "IF [#1 GT #2] THEN #3=5"),
            New ClsFmtFanuc(TestStart.Prg("WHILE[#1LT10]DO1", "#3 = #3 + 1", "IF[#1GT#2]THEN#3=5")).main())
        Assert.Equal(TestStart.Prg("IF [#1 EQ 1]", "ELSE", "ENDIF", "N10 WHILE [#1 LE 5]", "ENDW"),
            New ClsFmtHnc(TestStart.Prg("IF[#1EQ1]", "ELSE", "ENDIF", "N10 WHILE [#1 LE 5]", "ENDW")).main())
        Assert.Equal(TestStart.Prg("MA1:", "IF R1 >= 10 GOTOB MA1", "R1=R1+1", "G1 X20 Z-5"),
            New ClsFmtSms(TestStart.Prg("MA1:", "IF R1>=10 GOTOB MA1", "R1 = R1 + 1", "G1X20Z-5")).main())
        Assert.Equal(TestStart.Prg("if (r1 > 5) then P20", "r102=r1+1000"),
            New ClsFmt928TEa(TestStart.Prg("if (r1>5) then P20", "r102=r1+1000")).main())
        Assert.Empty(TestStart.Boxes)
    End Sub

    <Fact>
    Public Sub CheckReportsInvalidCodesWithTheirLineAndOnlyWarnsOfIgnoredOnes()
        TestStart.Begin()
        TestStart.Boxes.Clear()
        Dim f As ClsFmtAll = New ClsFmtHnc(TestStart.Prg("G00X40Z2", "G200X30", "G01 X20 O5"))
        f.main()
        Assert.True(f.checkErr)
        Assert.Equal({"无效G指令：G200；第2行，第1个字段处", "错误！未知代码：第3行，第3个字段处：O5"}, TestStart.Boxes)

        TestStart.Boxes.Clear()
        f = New ClsFmt928(TestStart.Prg("G00 X40 Z2", "G74 X20 Z-10 K2"))
        f.main()
        Assert.False(f.checkErr)
        Assert.Equal({"本模拟系统目前不支持:G74，程序可以运行，该指令将被忽略"}, TestStart.Boxes)
    End Sub
End Class
