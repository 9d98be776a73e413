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
    Public Sub SavedTwiceProjectOpensWithItsBlankControllerTurretAndProgram()
        Dim prg As String = TestStart.Open(2, "G00 X30 Z2" & vbCrLf & "M30")
        Try
            TestStart.ChooseType(1)
            Global.Elf2014.My.MyProject.Forms.frmTool.Button1.PerformClick()
            frmTLocate.TLocate(2) = New Point(7, 9)
            setBlank("60", "120", 2)
            Dim prj As String = IO.Path.ChangeExtension(prg, ".prj")
            ClsPrj.prjName = prj
            ClsPrj.readData()
            ClsPrj.saveFile()
            ClsPrj.saveFile()

            TestStart.BackToType0()
            frmTLocate.TLocate(2) = New Point(0, 0)
            TestStart.Open(0, "G00 X10 Z1")
            setBlank("40", "80", 0)
            TestStart.Main.openProject(prj)
            Assert.Equal(60.0F, TestStart.Main.bDn)
            Assert.Equal(120.0F, TestStart.Main.bLn)
            Assert.Equal(118.0F, TestStart.Main.offL)
            Assert.Equal(2S, Global.Elf2014.My.Settings.ncType)
            Assert.Equal("#", myCal_2010.vMark)
            Assert.Equal(1S, frmToolsType.toolsType)
            Assert.Equal(4, ClsPrj.tName.Length)
            Assert.Equal(New Point(7, 9), frmTLocate.TLocate(2))
            Assert.Equal(prg, TestStart.Main.frmPrg1.prgFileName)
        Finally
            TestStart.BackToType0()
        End Try
    End Sub

    ''' <summary>
    ''' A project saved before any program was open keeps the open program when it is opened.
    ''' </summary>
    <Fact>
    Public Sub ProjectSavedWithoutAProgramOpensItsBlank()
        Dim prg As String = TestStart.Open(0, "G00 X30 Z2" & vbCrLf & "M30")
        Dim prj As String = IO.Path.ChangeExtension(prg, ".prj")
        TestStart.Main.frmPrg1.prgFileName = ""
        setBlank("60", "120", 0)
        ClsPrj.prjName = prj
        ClsPrj.readData()
        ClsPrj.saveFile()
        TestStart.Main.frmPrg1.prgFileName = prg
        setBlank("40", "80", 0)
        TestStart.Main.openProject(prj)
        Assert.Equal(60.0F, TestStart.Main.bDn)
        Assert.Equal(prg, TestStart.Main.frmPrg1.prgFileName)
    End Sub

    ''' <summary>
    ''' Answers the dialogs that the menu command opens, in turn: an input box gets the next text in
    ''' its text box, a file dialog in its file name box; then OK / Save.
    ''' </summary>
    Private Shared Sub Answer(ByVal menu As ToolStripMenuItem, ParamArray texts() As String)
        Dim q As New Queue(Of String)(texts)
        Dim t As New Timer With {.Interval = 30}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.AcceptButton IsNot Nothing AndAlso q.Count > 0 Then
                                       For Each c As Control In f.Controls
                                           If TypeOf c Is TextBox Or (c.GetType() Is GetType(ComboBox) AndAlso c.Text = "") Then c.Text = q.Peek()
                                       Next
                                       q.Dequeue()
                                       f.AcceptButton.PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            menu.PerformClick()
        Finally
            t.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' 工艺文件 lists the program open in the program window, not one that ran before it.
    ''' </summary>
    <Fact>
    Public Sub ProcessDocumentNamesControllerBlankZeroTimeAndTheOpenProgram()
        TestStart.Run(3, "G00 X40 Z5" & vbCrLf & "M30")
        Dim prg As String = TestStart.Open(3, "G00 X30 Z2" & vbCrLf & "M30")
        setBlank("50", "100", 1)
        Dim txt As String = IO.Path.ChangeExtension(prg, ".txt")
        Answer(TestStart.Main.工艺文件ToolStripMenuItem, "轴-01", "试切", txt)
        Dim doc As String = IO.File.ReadAllText(txt, Text.Encoding.Default)
        Assert.Contains("适用数控系统：西门子801/802", doc)
        Assert.Contains("轴-01", doc)
        Assert.Contains("外径：50", doc)
        Assert.Contains("工件左端面", doc)
        Assert.Contains("单件加工时间：", doc)
        Assert.Contains("G00 X30 Z2", doc)
        Assert.DoesNotContain("G00 X40 Z5", doc)
    End Sub

    ''' <summary>
    ''' After a run that called a subprogram, 工艺文件 lists the subprogram's own text under 《十一》;
    ''' after a run that called none, it says 无.
    ''' </summary>
    <Fact>
    Public Sub ProcessDocumentListsTheSubprogramThatRan()
        Dim prg As String = TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "M98 P10010", "M30"),
            New Dictionary(Of String, String) From {{"O0010.CNC", TestStart.Prg("G01 U-2 F300", "M99")}})
        Dim txt As String = IO.Path.ChangeExtension(prg, ".txt")
        Answer(TestStart.Main.工艺文件ToolStripMenuItem, "轴-02", "子程序", txt)
        Assert.Contains("子程序文件内容：" & vbCrLf & "G01 U-2 F300", IO.File.ReadAllText(txt, Text.Encoding.Default))
        TestStart.Run(0, TestStart.Prg("G00 X40 Z2", "M30"))
        Answer(TestStart.Main.工艺文件ToolStripMenuItem, "轴-02", "无子程序", txt)
        Assert.Contains("《十一》数控子程序文件：无", IO.File.ReadAllText(txt, Text.Encoding.Default))
    End Sub
End Class
