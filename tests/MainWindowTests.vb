''' <summary>
''' The start and the main window's run commands (frmMain, frmPrg, ClsRunPrg).
''' </summary>
Public Class MainWindowTests

    Private Const prg As String = "G00 X30 Z2" & vbCrLf & "G01 Z-20 F100" & vbCrLf & "G04 X1" & vbCrLf & "G42 G01 X40" & vbCrLf & "M30"

    <Fact>
    Public Sub StartRunsTheTrialCheckAndARunEndsAtTheLastPoint()
        TestStart.Begin()
        Assert.True(Log)
        Assert.Equal(1, Global.Elf2014.My.Settings.usedTimes)
        TestStart.Run(0, prg)
        Assert.Equal(40.0F, moveType.Dnow)
        Assert.Equal(-20.0F, moveType.Lnow)
        Assert.Contains("程序运行结束！", TestStart.Main.TextBox2.Text)
        Assert.False(TestStart.Main.running)
    End Sub

    ''' <summary>
    ''' A serial drawn with a leading 0 ("SN012345", 12345 in the data file) matches when read back;
    ''' another serial in the file does not.
    ''' </summary>
    <Fact>
    Public Sub SerialWithALeadingZeroMatchesTheDataFile()
        TestStart.Begin()
        Dim loga As New CLSLoga
        Dim savedSN As String = GetSetting("CNCLatheElf", "main", "SN", "")
        loga.SNIsOK()
        Dim savedFileSn As Integer = ClsBinFile.sn
        Try
            SaveSetting("CNCLatheElf", "main", "SN", "SN012345")
            ClsBinFile.writeFile_ModiSn(12345)
            Assert.True(loga.SNIsOK())
            ClsBinFile.writeFile_ModiSn(12346)
            Assert.False(loga.SNIsOK())
        Finally
            SaveSetting("CNCLatheElf", "main", "SN", savedSN)
            ClsBinFile.writeFile_ModiSn(savedFileSn)
        End Try
    End Sub

    ''' <summary>
    ''' Single-block mode waits after each block for the cycle-start button; a reset or an
    ''' emergency stop while it waits ends the run; after an emergency stop nothing runs until
    ''' 《恢复》, and the next run starts clean.
    ''' </summary>
    <Fact>
    Public Sub SingleBlockWaitsForCycleStartAndResetStopsTheRun()
        TestStart.Begin()
        Dim m As frmMain = TestStart.Main
        Dim clicks As Integer = 0
        Dim press As Button = m.Command4
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               If m.running Then clicks += 1 : press.PerformClick()
                           End Sub
        m.单段ToolStripMenuItem.PerformClick()
        t.Start()
        Try
            TestStart.Run(0, prg)
            Assert.True(clicks >= 3)
            Assert.Equal(-20.0F, moveType.Lnow)

            press = m.Command1
            TestStart.Run(0, prg)
            Assert.Contains("系统复位！", m.TextBox2.Text)
            Assert.True(moveType.Lnow >= 2.0F)

            press = m.Command2
            TestStart.Run(0, prg)
            Assert.Contains("程序紧急停止！", m.TextBox2.Text)
            t.Stop()
            m.Command4.PerformClick()
            Assert.Contains("急停状态，请点击《恢复》《刀具回参考点》。", TestStart.Boxes)
        Finally
            t.Stop()
            m.单段ToolStripMenuItem.PerformClick()
        End Try
        TestStart.Run(0, prg)
        Assert.Equal(40.0F, moveType.Dnow)
        Assert.Contains("程序运行结束！", m.TextBox2.Text)
    End Sub

    ''' <summary>
    ''' 设定毛坯 draws the blank with its bore, and a facing cut at Z0 leaves the blank left of the
    ''' chosen zero (工件右端面 60, 工件左端面 0, 右端面内2mm 58 mm from its left end) and cuts it right
    ''' of it; a size that is not a number gives the message and keeps the blank; 比例 scales the tool too.
    ''' </summary>
    <Fact>
    Public Sub BlankTakesItsSizesBoreAndZeroAndRefusesANonNumber()
        TestStart.Begin()
        Dim m As frmMain = TestStart.Main
        Dim blue = Function(z As Single, r As Single) CType(m.PictureBox1.Image, Bitmap).GetPixel(CInt(z * m.per), CInt((m.offHD - r) * m.per)).ToArgb() = Color.SteelBlue.ToArgb()
        Try
            m.txtBD.Text = "40" : m.txtBDin.Text = "20" : m.txtBL.Text = "60" : m.txtBLin.Text = "30" : m.txtPer.Text = "3"
            Dim zeros() As Single = {60, 0, 58}
            For i As Integer = 0 To 2
                m.cmbZero.SelectedIndex = i
                m.btnBlank.PerformClick()
                Assert.True(blue(25, 5) And blue(59, 15))
                Assert.False(blue(59, 5) Or blue(59, 25))
                TestStart.Run(0, TestStart.Prg("T0101 G00 X44", "Z0", "G01 X0 F300", "G00 X44", "M30"))
                Assert.False(blue(zeros(i) + 1, 15))
                If zeros(i) > 0 Then Assert.True(blue(zeros(i) - 1, 15))
            Next
            m.txtBD.Text = "5O"
            m.btnBlank.PerformClick()
            Assert.Equal({"毛坯尺寸必须是数字！"}, TestStart.Boxes)
            Assert.Equal(40.0F, m.bDn)
            ' Half the scale draws the tool at a quarter of its area.
            m.txtBD.Text = "40"
            m.btnBlank.PerformClick()
            Dim tool As Integer = TestStart.RedPixels()
            m.txtPer.Text = "1.5"
            m.btnBlank.PerformClick()
            Assert.InRange(TestStart.RedPixels(), tool \ 5, tool \ 3)
        Finally
            m.txtBD.Text = "50" : m.txtBDin.Text = "0" : m.txtBL.Text = "100" : m.txtBLin.Text = "0" : m.txtPer.Text = "3" : m.cmbZero.SelectedIndex = 0
            m.btnBlank.PerformClick()
        End Try
    End Sub
End Class
