''' <summary>
''' Starts the program as a user would (frmMain's Load: the trial check, the use count, the tool and
''' the blank) and runs part programs through the main window's own commands. Message boxes are
''' answered (Yes / OK) as they come, and their texts are kept in Boxes.
''' </summary>
Public Module TestStart
    Public Boxes As New List(Of String)
    Private started As Boolean
    Private WithEvents closer As Timer

    Public ReadOnly Property Main As frmMain
        Get
            Return Global.Elf2014.My.MyProject.Forms.frmMain
        End Get
    End Property

    Public ReadOnly Property RefD As Single
        Get
            Return Main.refD
        End Get
    End Property

    Public ReadOnly Property RefL As Single
        Get
            Return Main.refL
        End Get
    End Property

    Public Sub Begin()
        If started Then Return
        started = True
        closer = New Timer With {.Interval = 30}
        closer.Start()
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Main.Show()
        Application.DoEvents()
        Main.sp3.PerformClick()
    End Sub

    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        For Each f As Form In Application.OpenForms
            Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If fld IsNot Nothing AndAlso f.Visible Then
                Boxes.Add(CStr(fld.GetValue(f)))
                f.DialogResult = DialogResult.Yes
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses the controller from the menu, writes the program (and subprogram files beside it) to
    ''' a new folder, opens it in the program window, puts the tool back at the reference point
    ''' after 《恢复》, and runs it with the cycle-start button. A run still going after 30 s is reset,
    ''' so a program that never ends fails its test.
    ''' </summary>
    Public Function Run(ByVal ncType As Short, ByVal program As String, Optional ByVal subFiles As Dictionary(Of String, String) = Nothing) As String
        Dim file As String = Open(ncType, program, subFiles)
        Dim guard As New Timer With {.Interval = 30000}
        AddHandler guard.Tick, Sub() Main.ext()
        guard.Start()
        Main.Command4.PerformClick()
        guard.Dispose()
        Return file
    End Function

    ''' <summary>
    ''' Run without the cycle start: the program is open, the tool at the reference point.
    ''' </summary>
    Public Function Open(ByVal ncType As Short, ByVal program As String, Optional ByVal subFiles As Dictionary(Of String, String) = Nothing) As String
        Begin()
        Dim items() As ToolStripMenuItem = {Main.nc0, Main.nc1, Main.nc2, Main.nc3, Main.nc4, Main.nc5, Main.nc6, Main.nc7, Main.nc8}
        items(ncType).PerformClick()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "elf" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim file As String = IO.Path.Combine(dir, "O0001.CNC")
        IO.File.WriteAllText(file, program.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
        If subFiles IsNot Nothing Then
            For Each kv In subFiles
                IO.File.WriteAllText(IO.Path.Combine(dir, kv.Key), kv.Value.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
            Next
        End If
        Main.frmPrg1.openFile(file)
        Main.恢复ToolStripMenuItem.PerformClick()
        Main.Command3.PerformClick()
        Boxes.Clear()
        Return file
    End Function

    Public Function Prg(ParamArray lines() As String) As String
        Return String.Join(vbCrLf, lines)
    End Function

    ''' <summary>The run ended at (d, l) with 程序运行结束！ and no message box.</summary>
    Public Sub AssertEnd(ByVal d As Single, ByVal l As Single)
        Assert.Equal(d, moveType.Dnow, 2)
        Assert.Equal(l, moveType.Lnow, 2)
        Assert.Contains("程序运行结束！", Main.TextBox2.Text)
        Assert.Empty(Boxes)
    End Sub

    ''' <summary>The pixels of the view in the tools' red.</summary>
    Public Function RedPixels() As Integer
        Dim bmp As Bitmap = Main.PictureBox1.Image
        Dim n As Integer = 0
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).ToArgb() = Color.Red.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>frmToolsType: choose a layout, then 选择刀具 (shows the picker and builds clstool1).</summary>
    Public Sub ChooseType(ByVal rb As Integer)
        Dim f = Global.Elf2014.My.MyProject.Forms.frmToolsType
        f.Show()
        CType(IIf(rb = 0, f.RadioButton1, IIf(rb = 1, f.RadioButton2, f.RadioButton3)), RadioButton).PerformClick()
        f.Button1.PerformClick()
    End Sub

    ''' <summary>Back to 只显示当前刀具 with the built-in tools and tool 01.</summary>
    Public Sub BackToType0()
        mT = "01"
        frmTool.strToolName = ""
        ClsTool.selTools(1) = "60度螺纹刀"
        ChooseType(0)
        Global.Elf2014.My.MyProject.Forms.frmTool.Button1.PerformClick()
    End Sub
End Module
