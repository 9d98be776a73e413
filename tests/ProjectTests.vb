''' <summary>
''' Project files and the process document (ClsPrj through the main window).
''' </summary>
Public Class ProjectTests

    Private Shared Sub setBlank(ByVal d As String, ByVal l As String, ByVal zero As Integer)
        Dim m As frmMain = TestStart.Main
        m.txtBD.Text = d : m.txtBL.Text = l : m.cmbZero.SelectedIndex = zero
        m.btnBlank.PerformClick()
    End Sub

    <Fact>
    Public Sub SavedTwiceProjectOpensWithItsBlankControllerToolsAndProgram()
        Dim prg As String = TestStart.Open(2, "G00 X30 Z2" & vbCrLf & "M30")
        setBlank("60", "120", 2)
        Dim prj As String = IO.Path.ChangeExtension(prg, ".prj")
        ClsPrj.prjName = prj
        ClsPrj.readData()
        ClsPrj.saveFile()
        ClsPrj.saveFile()

        TestStart.Open(0, "G00 X10 Z1")
        setBlank("40", "80", 0)
        TestStart.Main.openProject(prj)
        Assert.Equal(60.0F, TestStart.Main.bDn)
        Assert.Equal(120.0F, TestStart.Main.bLn)
        Assert.Equal(118.0F, TestStart.Main.offL)
        Assert.Equal(2S, Global.Elf2014.My.Settings.ncType)
        Assert.Equal("#", myCal_2010.vMark)
        Assert.Equal(CInt(ClsPrj.Tmax), ClsPrj.tName.Length)
        Assert.Equal(prg, TestStart.Main.frmPrg1.prgFileName)
    End Sub

    <Fact>
    Public Sub ProcessDocumentNamesControllerBlankZeroTimeAndProgram()
        Dim prg As String = TestStart.Open(3, "G00 X30 Z2" & vbCrLf & "M30")
        setBlank("50", "100", 1)
        TestStart.Main.clsRunPrg1 = New ClsRunPrg(prg)
        ClsPrj.prjTxtName = IO.Path.ChangeExtension(prg, ".txt")
        ClsPrj.wpName = "轴-01"
        ClsPrj.mySay = "试切"
        ClsPrj.readData()
        ClsPrj.saveTxtFile()
        Dim doc As String = IO.File.ReadAllText(ClsPrj.prjTxtName, Text.Encoding.Default)
        Assert.Contains("适用数控系统：西门子801/802", doc)
        Assert.Contains("轴-01", doc)
        Assert.Contains("外径：50", doc)
        Assert.Contains("工件左端面", doc)
        Assert.Contains("单件加工时间：", doc)
        Assert.Contains("G00 X30 Z2", doc)
    End Sub
End Class
