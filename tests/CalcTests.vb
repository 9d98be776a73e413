''' <summary>
''' The expression and macro rules the macro dialects rest on: myCal_2010 (bracketed expressions of
''' X/Z words and macro statements) and ClsG65's H codes.
''' </summary>
Public Class CalcTests

    Private Shared Function calc(ByVal f As String) As Double
        TestStart.Begin()
        myCal_2010.vMark = "#"
        Dim c As New myCal_2010
        c.strFamular = f
        c.calMain()
        Return c.result
    End Function

    <Fact>
    Public Sub PrecedenceBracketsFunctionsAndVariables()
        Assert.Equal(14.0, calc("2+3*4"), 4)
        Assert.Equal(20.0, calc("[2+3]*4"), 4)
        Assert.Equal(6.0, calc("3*-2+12"), 4)
        Assert.Equal(2.0, calc("[1+SIN[30]*2]"), 4)
        Assert.Equal(0.0, calc("COS[90]"), 4)
        Assert.Equal(5.0, calc("SQRT[9]+2"), 4)
        hzV(3) = 7
        Assert.Equal(14.0, calc("#3*2"), 4)
    End Sub

    <Fact>
    Public Sub SignAfterBracketNegatedNegativeVariableAndDeepBrackets()
        ' A minus after "[" left an empty token, "-#3" of a negative #3 gave "--3", and three
        ' bracket levels inside the outer pair ran past offOutGH's two slots. A sign before a
        ' bracket left "-[" unread as a bracket.
        Assert.Equal(4.0, calc("[-2+3]*4"), 4)
        hzV(3) = -3
        Assert.Equal(6.0, calc("2*-#3"), 4)
        Assert.Equal(10.0, calc("[[[[1+1]*2]+1]*2]"), 4)
        Assert.Equal(-3.0, calc("2*-[1+2]+3"), 4)
    End Sub

    <Fact>
    Public Sub ZeroDivisorAndUnpairedBracketAreReported()
        TestStart.Boxes.Clear()
        calc("4/0")
        Assert.Contains("除数不得为0！", TestStart.Boxes)
        calc("[2+3*4")
        Assert.Contains("计算式错误：括号不成对！", TestStart.Boxes)
    End Sub

    Private Shared Function g65(ByVal block As String) As ClsG65
        TestStart.Begin()
        Dim g As New ClsG65
        g.cmdLine = Split(block, " ")
        g.doCmdLn()
        g.main()
        Return g
    End Function

    <Fact>
    Public Sub G65ArithmeticCodesWriteTheVariable()
        hzV(2) = 6
        g65("G65 H01 P#101 Q5")
        Assert.Equal(5.0F, hzV(1))
        g65("G65 H02 P#103 Q#101 R#102")
        Assert.Equal(11.0F, hzV(3))
        g65("G65 H04 P#104 Q#103 R-2")
        Assert.Equal(-22.0F, hzV(4))
        g65("G65 H31 P#105 Q10 R30")
        Assert.Equal(5.0F, hzV(5), 4)
    End Sub

    <Fact>
    Public Sub G65ConditionalJumpAndZeroDivisor()
        TestStart.Run(0, "N10 G00 X30 Z2" & vbCrLf & "N20 M30")
        Dim g As ClsG65 = g65("G65 H84 P20 Q1 R2")
        Assert.True(g.Skip)
        Assert.Equal(1S, g.gotoIndex)
        Assert.False(g65("G65 H84 P20 Q2 R1").Skip)
        ' Q-#101 reads #101 (hzV(1)) as Q#101 does, not an offset left by another operand.
        hzV(1) = 5
        Assert.True(g65("G65 H84 P20 Q-#101 R0").Skip)
        dataErr = False
        g65("G65 H05 P#106 Q1 R0")
        Assert.True(dataErr)
        dataErr = False
    End Sub
End Class
