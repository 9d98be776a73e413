<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' lineAll.doCmdLine, the word parsing every interpreter runs first.
''' </summary>
Public Class LineParsingTests

    <Fact>
    Public Sub WordsGoToTheirAddressesAndDoubleSpacesAreSkipped()
        ' The constructor does the parsing; its results are read back from the shared lineAll
        ' fields.
        Dim ln As New lineAll("G01  X20.5 Z-5 F100")
        Assert.Equal("01", lineAll.strG)
        Assert.Equal("20.5", lineAll.strX)
        Assert.Equal("-5", lineAll.strZ)
        Assert.Equal(100.0F, lineAll.mF)
        Assert.False(lineAll.isSingle)
    End Sub

    <Fact>
    Public Sub AnSWordGivenByAnExpressionKeepsTheSpeed()
        ' Preset so that an S word in brackets can be seen to leave mS unchanged.
        lineAll.mS = 500
        Dim ln As New lineAll("S[#1] X20")
        Assert.Equal("20", lineAll.strX)
        Assert.Equal(500S, lineAll.mS)
    End Sub

    <Fact>
    Public Sub M30EndsTheProgramAndTheBlockAndASingleWordIsSingle()
        ' Cleared first so that only this line can set endPrg.
        endPrg = False
        Dim ln As New lineAll("M30 X5")
        Assert.True(endPrg)
        ' Words after M30 are not read.
        Assert.Equal("", lineAll.strX)
        endPrg = False
        ln = New lineAll("N10 G00")
        Assert.True(lineAll.isSingle)
        Assert.Equal("10", lineAll.strN)
    End Sub
End Class
