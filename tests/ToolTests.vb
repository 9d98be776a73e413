''' <summary>
''' Tool layouts as a user sets them up (frmToolsType, the pickers frmTool / frmTool_B, the layout
''' windows frmTLocate / frmTLocatePD) and the tool-change offset rules (ClsTool_a.rovTool,
''' ClsTool_b.changePD). Each test goes back to 只显示当前刀具 with the built-in tools.
''' </summary>
Public Class ToolTests
    Private Shared ReadOnly Property Forms As Global.Elf2014.My.MyProject.MyForms
        Get
            Return Global.Elf2014.My.MyProject.Forms
        End Get
    End Property

    Private Shared Function ToolFile(ByVal lines As String) As String
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), "elftool" & Guid.NewGuid().ToString("N") & ".txt")
        IO.File.WriteAllText(fn, lines.Replace(" | ", vbCrLf))
        Return fn
    End Function

    ''' <summary>刀具类型 opens with the layout in use checked, so 选择刀具 without a click builds that one.</summary>
    <Fact>
    Public Sub ToolTypeOpensWithTheLayoutInUseChecked()
        TestStart.Begin()
        TestStart.BackToType0()
        Forms.frmToolsType.Dispose()    'a first opening
        TestStart.Main.刀具类型ToolStripMenuItem.PerformClick()
        Assert.True(Forms.frmToolsType.RadioButton1.Checked)
        Forms.frmToolsType.Hide()
    End Sub

    <Fact>
    Public Sub CurrentToolOnlyDrawsTheUserToolAtT0202()
        TestStart.Begin()
        Try
            TestStart.ChooseType(0)
            Dim p = Forms.frmTool
            Assert.Equal("90度内孔刀", p.Label4.Text)
            p.ComboBox2.SelectedItem = "用户自定义刀"
            p.TextBox1.Text = ToolFile("Y0 X0 | Y40 X60 | Y40 X100 | Y100 X100 | Y100 X60 | Y60 X20 | Y20 X0")
            p.Button1.PerformClick()
            Assert.Contains("T02：用户自定义刀", ClsPrj.tlnmTxt)
            TestStart.Run(0, "T0101" & vbCrLf & "G00 X60 Z10" & vbCrLf & "T0202" & vbCrLf & "M30")
            Assert.Equal("02", mT)
            Assert.Equal(60.0F, Dnow)
            Assert.Equal(10.0F, Lnow)
            ' A point inside the user's block, right of and below the tip, where the built-in tool is not.
            Dim m = TestStart.Main
            Dim bmp As Bitmap = m.PictureBox1.Image
            Dim c = bmp.GetPixel((Lnow + m.offL) * m.per + 80, (Dnow / 2 + m.offHD) * m.per + 70)
            Assert.Equal(Color.Red.ToArgb(), c.ToArgb())
        Finally
            TestStart.BackToType0()
        End Try
    End Sub

    <Fact>
    Public Sub AMissingToolFileGivesTheMessage()
        TestStart.Begin()
        Try
            TestStart.ChooseType(0)
            TestStart.Boxes.Clear()
            Forms.frmTool.ComboBox1.SelectedItem = "用户自定义刀"
            Forms.frmTool.TextBox1.Text = "/nonexistent/elf_tool.txt"
            Forms.frmTool.Button1.PerformClick()
            Assert.Contains(TestStart.Boxes, Function(s) s.Contains("不存在"))
        Finally
            ClsTool.selTools(0) = "90度外园刀"
            TestStart.BackToType0()
        End Try
    End Sub

    <Fact>
    Public Sub TurretTurnsToT0303AndShiftsByTheStationOffsets()
        TestStart.Begin()
        Try
            TestStart.ChooseType(1)
            Dim p = Forms.frmTool
            Assert.Equal("30度外螺纹刀", p.Label4.Text)
            p.ComboBox3.SelectedItem = "90度内孔刀"
            p.Button1.PerformClick()
            Assert.Equal("90度内孔刀", ClsTool_a.selTools(2))
            TestStart.Main.调整刀具ToolStripMenuItem.PerformClick()
            Dim t = Forms.frmTLocate
            t.TextBox1.Text = "15" : t.TextBox2.Text = "5"      '1号刀 radial, axial
            t.TextBox5.Text = "25" : t.TextBox6.Text = "-10"    '3号刀
            t.NumericUpDown1.Value = 0
            t.Button2.PerformClick()
            TestStart.Run(0, "T0101" & vbCrLf & "G00 X60 Z10" & vbCrLf & "T0303" & vbCrLf & "M30")
            Assert.Equal("03", mT)
            Assert.Equal(60.0F - 2 * (25 - 15), Dnow)
            Assert.Equal(10.0F - (-10 - 5), Lnow)
        Finally
            TestStart.BackToType0()
        End Try
    End Sub

    ''' <summary>确定 in the turret picker erases the tools as they were drawn before it draws the new ones.</summary>
    <Fact>
    Public Sub TurretPickerErasesTheOldTools()
        TestStart.Begin()
        Try
            TestStart.ChooseType(1)
            Dim p = Forms.frmTool
            p.Button1.PerformClick()
            TestStart.Main.Command3.PerformClick()
            p.Show()
            p.ComboBox2.SelectedItem = "钻头" : p.ComboBox3.SelectedItem = "钻头" : p.ComboBox4.SelectedItem = "钻头"
            p.Button1.PerformClick()
            Dim drawn As Integer = TestStart.RedPixels()
            TestStart.Main.Command3.PerformClick()      '刀具回参考点 draws them again on a new view
            Assert.Equal(TestStart.RedPixels(), drawn)
        Finally
            ClsTool_a.selTools(1) = "60度螺纹刀" : ClsTool_a.selTools(2) = "外园切槽刀" : ClsTool_a.selTools(3) = "30度外螺纹刀"
            TestStart.BackToType0()
        End Try
    End Sub

    <Fact>
    Public Sub GangToolsMoveToTheSecondToolsOffsetAtT0202()
        TestStart.Begin()
        Try
            TestStart.ChooseType(2)
            Dim p = Forms.frmTool_B
            p.NumericUpDown1.Value = 3
            p.ComboBox2.SelectedItem = "钻头"
            p.Button1.PerformClick()
            Assert.Equal(3, frmTool_B.usedPDs)
            Assert.Equal("钻头", ClsTool_b.selTools(1))
            Dim l = Forms.frmTLocatePD
            l.TextBox1.Text = "50" : l.TextBox2.Text = "0"
            l.TextBox3.Text = "150" : l.TextBox4.Text = "10"
            l.TextBox5.Text = "250" : l.TextBox6.Text = "20"
            l.Button3.PerformClick()    '刀具安装予览
            Assert.True(Form2.toolExist)
            Assert.True(TestStart.Main.PictureBox2.Visible)
            l.RdHidePDB.Checked = True
            l.Button2.PerformClick()
            TestStart.Run(0, "T0101" & vbCrLf & "G00 X60 Z10" & vbCrLf & "T0202" & vbCrLf & "M30")
            Assert.Equal("02", mT)
            Assert.Equal(60.0F - 2 * (150 - 50), Dnow)
            Assert.Equal(10.0F - (10 - 0), Lnow)
        Finally
            TestStart.BackToType0()
        End Try
    End Sub

    ''' <summary>A position box left empty is refused by 刀具安装予览 and 确定 with a message; the layout stays.</summary>
    <Fact>
    Public Sub GangLayoutRefusesAnEmptyPosition()
        TestStart.Begin()
        Try
            TestStart.ChooseType(2)
            Forms.frmTool_B.Button1.PerformClick()
            Dim l = Forms.frmTLocatePD
            Dim keep As Point = frmTLocatePD.TLocate(0)
            l.TextBox2.Text = ""
            TestStart.Boxes.Clear()
            l.Button3.PerformClick()
            l.Button2.PerformClick()
            Assert.Equal({"刀具位置必须是数字！", "刀具位置必须是数字！"}, TestStart.Boxes)
            Assert.Equal(keep, frmTLocatePD.TLocate(0))
        Finally
            Forms.frmTLocatePD.Close()
            TestStart.BackToType0()
        End Try
    End Sub

    ''' <summary>
    ''' rovTool counts forward through the stations (3 to 2 passes 4 and 1) and shifts by the
    ''' difference of the two stations' offsets, the diameter by twice the radial one; the tool
    ''' already there changes nothing.
    ''' </summary>
    <Fact>
    Public Sub RovToolShiftsByTheStationDifference()
        TestStart.Begin()
        Dim keep() As Point = CType(frmTLocate.TLocate.Clone(), Point())
        Try
            frmTLocate.TLocate(1) = New Point(3, 12)
            frmTLocate.TLocate(2) = New Point(-4, 20)
            Dim a As New ClsTool_a
            a.main()
            mT = "03" : Dnow = 50 : Lnow = 5
            a.rovTool("03", Dnow, Lnow)
            Assert.Equal(50.0F, Dnow)
            a.rovTool("02", Dnow, Lnow)
            Assert.Equal(50.0F - 2 * (12 - 20), Dnow)
            Assert.Equal(5.0F - (3 - -4), Lnow)
            Assert.Equal(Dnow, Dnext)
            Assert.Equal(Lnow, Lnext)
            Assert.Equal(Str(Lnow), TestStart.Main.txtLnow.Text)
        Finally
            frmTLocate.TLocate = keep
            mT = "01"
        End Try
    End Sub

    ''' <summary>changePD shifts by the difference of the two tools' plate offsets; the same tool changes nothing.</summary>
    <Fact>
    Public Sub ChangePDShiftsByThePlateOffsets()
        TestStart.Begin()
        Dim keep() As Point = CType(frmTLocatePD.TLocate.Clone(), Point())
        Try
            frmTLocatePD.TLocate(0) = New Point(0, 50)
            frmTLocatePD.TLocate(2) = New Point(30, 240)
            Dim b As New ClsTool_b
            mT = "03" : Dnow = 40 : Lnow = 2
            b.changePD("03")
            Assert.Equal(40.0F, Dnow)
            b.changePD("01")
            Assert.Equal(40.0F - 2 * (50 - 240), Dnow)
            Assert.Equal(2.0F - (0 - 30), Lnow)
            Assert.Equal(Dnow, Dnext)
            Assert.Equal(Str(Dnow), TestStart.Main.txtDnow.Text)
        Finally
            frmTLocatePD.TLocate = keep
            mT = "01"
        End Try
    End Sub

    ''' <summary>安装说明 in the turret layout opens frmTLcate_a, the one in the gang-tool layout frmtLocatePD_a.</summary>
    <Fact>
    Public Sub InstallationHelpOpensFromBothLayoutWindows()
        TestStart.Begin()
        Forms.frmTLocate.Show()
        Forms.frmTLocate.Button1.PerformClick()
        Assert.True(Forms.frmTLcate_a.Visible)
        Forms.frmTLcate_a.Button1.PerformClick()
        Forms.frmTLocate.Close()
        Forms.frmTLocatePD.Show()
        Forms.frmTLocatePD.Button1.PerformClick()
        Assert.True(Forms.frmtLocatePD_a.Visible)
        Forms.frmtLocatePD_a.Button1.PerformClick()
        Forms.frmTLocatePD.Close()
    End Sub
End Class
