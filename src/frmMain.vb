''' <summary>
''' The main window: the lathe view with the blank and the tool, the program's run commands, the
''' controller choice and the menus of the other windows.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Sizes are in mm. The bore is drawn only when both bDn_in and bLn_in are above 0.
    ''' </summary>
    Public bDn As Single = 50, bDn_in As Single = 0, bLn As Single = 100, bLn_in As Single = 0 '毛坯外径、内孔、长度、内孔深
    ''' <summary>
    ''' Every drawing call multiplies mm by per, so per of 3 draws a 100 mm blank 300 pixels long.
    ''' </summary>
    Public per As Single = 3                        '每毫米像素数
    ''' <summary>
    ''' setBlank sets both fields; doG50 then shifts offL only, so offL_0 keeps the value the blank
    ''' was set up with.
    ''' </summary>
    Public offL As Single = 100, offL_0 As Single = 100 'Z零点到视图左边的距离（mm）
    Public offHD As Single = 100                    '主轴中心线到视图上边的距离（mm）
    ''' <summary>
    ''' redraw recomputes these from the blank, so the values here are replaced at the first redraw.
    ''' </summary>
    Public refD As Single = 100, refL As Single = 50 '参考点
    Public frmPrg1 As New frmPrg
    ''' <summary>
    ''' clsRunPrg_sub runs the subprogram. While M98 is set, the interpreters move its runNumber
    ''' instead of clsRunPrg1's.
    ''' </summary>
    Public clsRunPrg1 As ClsRunPrg, clsRunPrg_sub As ClsRunPrg
    ''' <summary>
    ''' Held as Object and called late-bound: makeTool puts one of three tool classes here, each
    ''' called through main and showTool.
    ''' </summary>
    Public clstool1 As Object
    ''' <summary>
    ''' Both Graphics draw into the bitmap made by the latest redraw.
    ''' </summary>
    Public gr, gr1 As Graphics
    Public workType As Short                        '2：单段运行
    ''' <summary>
    ''' Set around clsRunPrg1.runPrg. The handlers below check it to tell a click made during a run
    ''' from one made at rest.
    ''' </summary>
    Public running As Boolean
    Private bkColor As Color = Color.FromArgb(255, 192, 255, 255)

    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '试用与注册检查
        Dim loga As New CLSLoga
        loga.logFile()
        '使用次数
        My.Settings.usedTimes = My.Settings.usedTimes + 1
        My.Settings.Save()
        If ClsBinFile.fileName <> "" Then ClsBinFile.writeFile_ModiTms()

        ' The controller is set first, since setNcType also fixes MdlVar.ncType and the variable
        ' mark used later.
        setNcType(My.Settings.ncType)
        frmTLocatePD.beginData()
        makeTool()
        showBlankData()
        cmbZero.SelectedIndex = 0
        ' setBlank ends in toRefPoint, which calls clstool1.showTool, so makeTool must run before
        ' it.
        setBlank()
    End Sub

    ''' <summary>
    ''' 按刀架类型建立刀具。
    ''' </summary>
    Private Sub makeTool()
        ' toolsType 1 and 2 pick their own classes; 0 and any other value get ClsTool. The
        ' gang-tool menus are enabled only for 2, and tool adjustment only for 1.
        Select Case frmToolsType.toolsType
            Case 1
                clstool1 = New ClsTool_a
            Case 2
                clstool1 = New ClsTool_b
            Case Else
                clstool1 = New ClsTool
        End Select
        选择排刀.Enabled = (frmToolsType.toolsType = 2) : 调整排刀.Enabled = (frmToolsType.toolsType = 2)
        调整刀具ToolStripMenuItem.Enabled = (frmToolsType.toolsType = 1)
        clstool1.main()
    End Sub

    ''' <summary>
    ''' 选择数控系统：保存设置，设定变量符号。
    ''' </summary>
    Public Sub setNcType(ByVal n As Short)
        My.Settings.ncType = n
        My.Settings.Save()
        ' MdlVar.ncType is the number ClsFmtAll.ofNcType switches on.
        MdlVar.ncType = n
        ' 3 takes R, 1 and 8 take r, and everything else takes #, matching vMark in the format
        ' tables.
        Select Case n
            Case 3
                myCal_2010.vMark = "R"
            Case 1, 8
                myCal_2010.vMark = "r"
            Case Else
                myCal_2010.vMark = "#"
        End Select
        Dim items() As ToolStripMenuItem = {nc0, nc1, nc2, nc3, nc4, nc5, nc6, nc7, nc8}
        ' Menu item ncN stands at index N, so only the item for n is checked; an n outside 0 to 8
        ' leaves all of them unchecked.
        For i As Short = 0 To 8
            items(i).Checked = (i = n)
        Next
    End Sub

    Private Sub nc_Click(sender As System.Object, e As System.EventArgs) Handles nc0.Click, nc1.Click, nc2.Click, nc3.Click, nc4.Click, nc5.Click, nc6.Click, nc7.Click, nc8.Click
        ' The controller number is the text after the first two characters of the item name, so
        ' nc4 gives 4.
        setNcType(CShort(sender.Name.Substring(2)))
    End Sub

    Private Sub showBlankData()
        txtBD.Text = bDn : txtBDin.Text = bDn_in : txtBL.Text = bLn : txtBLin.Text = bLn_in : txtPer.Text = per
    End Sub

    ''' <summary>
    ''' 设定毛坯：读入尺寸、比例与Z零点，按比例重建刀具，重画视图，刀具回参考点。
    ''' </summary>
    Private Sub btnBlank_Click(sender As System.Object, e As System.EventArgs) Handles btnBlank.Click
        ' All five fields are checked first, so one bad entry leaves every stored size unchanged.
        If Not IsNumeric(txtBD.Text) Or Not IsNumeric(txtBDin.Text) Or Not IsNumeric(txtBL.Text) _
           Or Not IsNumeric(txtBLin.Text) Or Not IsNumeric(txtPer.Text) Then
            MsgBox("毛坯尺寸必须是数字！", , "数控车模拟精灵提示：")
            Exit Sub
        End If
        ' Each text is converted to Single on assignment.
        bDn = txtBD.Text : bDn_in = txtBDin.Text : bLn = txtBL.Text : bLn_in = txtBLin.Text : per = txtPer.Text
        ' The tool shapes are built at the scale per.
        clstool1.main()
        setBlank()
    End Sub

    Public Sub setBlank()
        ' Index 0 and any other value put offL at bLn, which places Z zero at the blank's right
        ' end. Index 1 puts it at the left end, and index 2 puts it 2 mm inside the right end.
        ' With bLn of 100 these give 100, 0 and 98.
        Select Case cmbZero.SelectedIndex
            Case 1
                offL = 0
            Case 2
                offL = bLn - 2
            Case Else
                offL = bLn
        End Select
        ' offL_0 records this set-up value for later G50/G51 shifts.
        offL_0 = offL
        redraw()
    End Sub

    ''' <summary>
    ''' 重画毛坯，刀具回参考点。毛坯左端在视图左边，主轴中心线在视图中间。
    ''' </summary>
    Public Sub redraw()
        ' Half the view height in mm puts the centreline mid-view: a 300-pixel view at per 3 gives
        ' 50.
        offHD = PictureBox1.Height / per / 2
        ' The reference point sits 50 above the blank diameter and 50 past the right end. bLn -
        ' offL is the Z of that end, so bLn 100 with offL 100 gives refL 50.
        refD = bDn + 50
        refL = bLn - offL + 50
        Dim bmp As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        gr = Graphics.FromImage(bmp)
        gr1 = Graphics.FromImage(bmp)
        gr.Clear(bkColor)
        ' The blank is drawn from the view's left edge, with its top edge at the centreline minus
        ' the radius.
        gr.FillRectangle(Brushes.SteelBlue, 0, (offHD - bDn / 2) * per, bLn * per, bDn * per)
        If bDn_in > 0 And bLn_in > 0 Then
            Dim sb As New SolidBrush(bkColor)
            ' The bore is painted over in the background colour from the right end, bLn_in deep
            ' and bDn_in wide.
            gr.FillRectangle(sb, (bLn - bLn_in) * per, (offHD - bDn_in / 2) * per, bLn_in * per, bDn_in * per)
        End If
        Dim pn As New Pen(Color.Black, 1)
        pn.DashStyle = Drawing2D.DashStyle.DashDot
        gr.DrawLine(pn, 0, offHD * per, PictureBox1.Width, offHD * per)
        PictureBox1.Image = bmp
        ' Every redraw sends the tool home, so a new blank or scale also resets its position.
        toRefPoint()
    End Sub

    ''' <summary>
    ''' 刀具回参考点。
    ''' </summary>
    Public Sub toRefPoint()
        ' Next is set as well, so the first move of a run starts from here.
        moveType.Dnow = refD : moveType.Lnow = refL
        moveType.Dnext = refD : moveType.Lnext = refL
        clstool1.showTool(moveType.mT, refD, refL)
        txtDnow.Text = refD : txtLnow.Text = refL
        PictureBox1.Refresh()
    End Sub

    Private Sub Command3_Click(sender As System.Object, e As System.EventArgs) Handles Command3.Click, 回参考点ToolStripMenuItem.Click
        If running Then Exit Sub
        ' Clears a reset so a run can start again. An emergency stop alone keeps Esp set, and
        ' runProgram still refuses to run.
        If reset Then
            reset = False : resetMsg = False : Esp = False
        End If
        redraw()
    End Sub

    ''' <summary>
    ''' 循环启动：没有运行时运行程序窗口中的程序；单段等待时走下一段。
    ''' </summary>
    Private Sub Command4_Click(sender As System.Object, e As System.EventArgs) Handles Command4.Click, 循环启动ToolStripMenuItem.Click
        ' During a run the button releases a single-block wait in both the main runner and the
        ' subprogram runner.
        If running Then
            If clsRunPrg1 IsNot Nothing Then clsRunPrg1.Waiting = False
            If clsRunPrg_sub IsNot Nothing Then clsRunPrg_sub.Waiting = False
            Exit Sub
        End If
        runProgram()
    End Sub

    Public Sub runProgram()
        If frmPrg1.prgFileName = "" Then
            MsgBox("请先打开数控程序！", , "数控车模拟精灵提示：")
            Exit Sub
        End If
        ' A reset also sets Esp, so only a stop without a reset blocks the run.
        If Esp And Not reset Then
            MsgBox("急停状态，请点击《恢复》《刀具回参考点》。", , "数控车模拟精灵提示：")
            Exit Sub
        End If
        ' These Shared run flags outlive a run and are cleared here, so nothing left from a
        ' stopped run carries into the new one.
        reset = False : resetMsg = False : Esp = False : EspMsg = False
        endPrg = False : dataErr = False : lineAll.mS = 0 : ClsPrj.subPrgName = ""
        m_Pause = False : 暂停ToolStripMenuItem.Checked = False
        Line_GSK980New.G7X = 0 : Line_GSK980New.isG70 = False : Line_GSK980New.M98 = False : ClsG71.outG71 = False : ClsG71.outG72 = False
        ' A run that was reset inside a WHILE loop leaves its bounds; the next run finds its own.
        Macro980TDb_Elf.firstP_W = 0 : Macro980TDb_Elf.firstP_W_in = 0 : Macro980TDb_Elf.end_W = 0 : Macro980TDb_Elf.end_W_in = 0
        MacroFnc_Elf.firstP_W = 0 : MacroFnc_Elf.firstP_W_in = 0 : MacroFnc_Elf.end_W = 0 : MacroFnc_Elf.end_W_in = 0
        Command4.BackColor = SystemColors.Control
        ' A fresh runner for each run reads the program file again.
        clsRunPrg1 = New ClsRunPrg(frmPrg1.prgFileName)
        running = True
        ' runPrg returns only when the run ends, whether stopped or finished, and running covers
        ' that whole time.
        clsRunPrg1.runPrg()
        running = False
        PictureBox1.Refresh()
    End Sub

    Private Sub 单段ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 单段ToolStripMenuItem.Click
        单段ToolStripMenuItem.Checked = Not 单段ToolStripMenuItem.Checked
        If 单段ToolStripMenuItem.Checked Then workType = 2 Else workType = 0
    End Sub

    Private Sub 暂停ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 暂停ToolStripMenuItem.Click
        ' Adr.Pause waits while m_Pause is set.
        m_Pause = Not m_Pause
        暂停ToolStripMenuItem.Checked = m_Pause
    End Sub

    Private Sub Command1_Click(sender As System.Object, e As System.EventArgs) Handles Command1.Click, 复位ToolStripMenuItem.Click
        ' Esp is set together with reset, so Adr.Pause exits its wait at once.
        reset = True : resetMsg = True : Esp = True
        m_Pause = False : 暂停ToolStripMenuItem.Checked = False
        If Not running Then
            TextBox2.Text = "系统复位！重新运行请点击" & vbCrLf & vbCrLf & "《刀具回参考点》，可重新选择程序。"
        End If
    End Sub

    Private Sub Command2_Click(sender As System.Object, e As System.EventArgs) Handles Command2.Click, 急停ToolStripMenuItem.Click
        ' This sets only Esp. runProgram then refuses to run until 恢复 clears it or a reset is
        ' pressed.
        Esp = True : EspMsg = True
    End Sub

    Private Sub 恢复ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 恢复ToolStripMenuItem.Click
        Esp = False : EspMsg = False : reset = False : resetMsg = False
    End Sub

    ''' <summary>
    ''' 运行速度：speedStep越大越慢；最快时不逐步刷新（highSpeed）。
    ''' </summary>
    Private Sub sp_Click(sender As System.Object, e As System.EventArgs) Handles sp0.Click, sp1.Click, sp2.Click, sp3.Click
        ' The index i, taken from the item name spN, selects a pair of values. sp0 is slowest,
        ' with speedStep 20 and a G04 mark of 2000; sp3 has speedStep 0 and turns on highSpeed.
        Dim steps() As Short = {20, 5, 1, 0}
        Dim marks() As Long = {2000, 200, 50, 10}
        Dim i As Short = CShort(sender.Name.Substring(2))
        speedStep = steps(i)
        frmLathe.speedMark = marks(i)
        highSpeed = (i = 3)
        Dim items() As ToolStripMenuItem = {sp0, sp1, sp2, sp3}
        For k As Short = 0 To 3
            items(k).Checked = (k = i)
        Next
    End Sub

    ''' <summary>
    ''' 中止正在运行的程序（同复位），窗口不关闭。
    ''' </summary>
    Public Sub ext()
        ' Sets the same flags as 复位 but leaves the pause and the message text alone.
        ' calC.calCircle calls it on a bad radius.
        reset = True : resetMsg = True : Esp = True
    End Sub

    Private Sub 打开程序ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 打开程序ToolStripMenuItem.Click
        frmPrg1.openDialog()
    End Sub

    Private Sub 程序窗口ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 程序窗口ToolStripMenuItem.Click
        frmPrg1.Show()
    End Sub

    Private Sub 退出ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 退出ToolStripMenuItem.Click
        ' Stops a running program before the window closes.
        ext()
        Me.Close()
    End Sub

    Private Sub 刀具类型ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 刀具类型ToolStripMenuItem.Click
        ' Checks the layout in use, so 选择刀具 without a click builds that one.
        Dim rbs() As RadioButton = {frmToolsType.RadioButton1, frmToolsType.RadioButton2, frmToolsType.RadioButton3}
        ' toolsType indexes the three buttons, so it must be 0 to 2.
        rbs(frmToolsType.toolsType).Checked = True
        frmToolsType.Show()
    End Sub

    Private Sub 调整刀具ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 调整刀具ToolStripMenuItem.Click
        frmTLocate.Show()
    End Sub

    Private Sub 选择排刀_Click(sender As System.Object, e As System.EventArgs) Handles 选择排刀.Click
        frmTool_B.Show()
    End Sub

    Private Sub 调整排刀_Click(sender As System.Object, e As System.EventArgs) Handles 调整排刀.Click
        frmTLocatePD.Show()
    End Sub

    Private Sub 保存项目ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 保存项目ToolStripMenuItem.Click
        Dim dlg As New SaveFileDialog
        dlg.Title = "保存项目"
        dlg.Filter = "项目文件|*.prj"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ClsPrj.prjName = dlg.FileName
        ' readData gathers the current settings into ClsPrj before saveFile writes them.
        ClsPrj.readData()
        ClsPrj.saveFile()
    End Sub

    Private Sub 打开项目ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 打开项目ToolStripMenuItem.Click
        Dim dlg As New OpenFileDialog
        dlg.Title = "打开项目"
        dlg.Filter = "项目文件|*.prj"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        openProject(dlg.FileName)
    End Sub

    ''' <summary>
    ''' 读入项目文件，恢复数控系统、刀具、毛坯与程序。
    ''' </summary>
    Public Sub openProject(ByVal fname As String)
        ClsPrj.prjName = fname
        ClsPrj.readFile()
        ' The order matters: controller, tool type and tools, then makeTool, then the blank, whose
        ' redraw needs the tool, and the program last.
        setNcType(ClsPrj.NcTp)
        frmToolsType.toolsType = ClsPrj.tType
        For i As Short = 0 To UBound(ClsPrj.tName)
            Select Case frmToolsType.toolsType
                Case 0
                    ClsTool.selTools(i) = ClsPrj.tName(i)
                Case 1
                    ClsTool_a.selTools(i) = ClsPrj.tName(i)
                    frmTLocate.TLocate(i) = New Point(ClsPrj.tLx(i), ClsPrj.tLy(i))
                Case 2
                    ClsTool_b.selTools(i) = ClsPrj.tName(i)
                    frmTLocatePD.TLocate(i) = New Point(ClsPrj.tLx(i), ClsPrj.tLy(i))
            End Select
        Next
        Select Case frmToolsType.toolsType
            Case 0
                ClsTool.tB1 = ClsPrj.tb1 : ClsTool.tL1 = ClsPrj.tl1 : ClsTool.tB2 = ClsPrj.tb2 : ClsTool.tL2 = ClsPrj.tl2
                ClsTool.tB3 = ClsPrj.tb3 : ClsTool.drD = ClsPrj.drd : ClsTool.holeL = ClsPrj.holel
            Case 1
                ClsTool_a.tB1 = ClsPrj.tb1 : ClsTool_a.tL1 = ClsPrj.tl1 : ClsTool_a.tB2 = ClsPrj.tb2 : ClsTool_a.tL2 = ClsPrj.tl2
                ClsTool_a.tB3 = ClsPrj.tb3 : ClsTool_a.drD = ClsPrj.drd : ClsTool_a.holeL = ClsPrj.holel
            Case 2
                ClsTool_b.tB1 = ClsPrj.tb1 : ClsTool_b.tL1 = ClsPrj.tl1 : ClsTool_b.tB2 = ClsPrj.tb2 : ClsTool_b.tL2 = ClsPrj.tl2
                ClsTool_b.tB3 = ClsPrj.tb3 : ClsTool_b.drD = ClsPrj.drd : ClsTool_b.holeL = ClsPrj.holel
        End Select
        makeTool()
        showBlankData()
        ' ZZeroType minus one, never below 0: a ZZeroType of 3 selects index 2.
        cmbZero.SelectedIndex = Math.Max(ClsPrj.ZZeroType - 1, 0)
        setBlank()
        If ClsPrj.prgName <> "" Then frmPrg1.openFile(ClsPrj.prgName)
    End Sub

    ''' <summary>
    ''' 工艺文件：工件名称与说明，保存为文本文件。
    ''' </summary>
    Private Sub 工艺文件ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 工艺文件ToolStripMenuItem.Click
        If frmPrg1.prgFileName = "" Then
            MsgBox("请先打开数控程序！", , "数控车模拟精灵提示：")
            Exit Sub
        End If
        ClsPrj.wpName = InputBox("工件图号与名称：", "工艺文件", ClsPrj.wpName)
        ClsPrj.mySay = InputBox("说明与提示：", "工艺文件", ClsPrj.mySay)
        Dim dlg As New SaveFileDialog
        dlg.Title = "保存工艺文件"
        dlg.Filter = "工艺文件|*.txt"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ClsPrj.prjTxtName = dlg.FileName
        If Not running Then
            ' ClsRunPrg's New also writes its text into ClsPrj.subPrgLines, which holds the
            ' subprogram of the last run.
            Dim subLines As String = ClsPrj.subPrgLines
            ' The runner is constructed here but not run.
            clsRunPrg1 = New ClsRunPrg(frmPrg1.prgFileName)
            ' Restores the text saved above, so the file records the subprogram of the last run.
            ClsPrj.subPrgLines = subLines
        End If
        ClsPrj.readData()
        ClsPrj.saveTxtFile()
    End Sub

    Private Sub 加工时间ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 加工时间ToolStripMenuItem.Click
        frmTime.Show()
    End Sub
End Class
