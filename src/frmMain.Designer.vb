<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDnow = New System.Windows.Forms.TextBox()
        Me.txtLnow = New System.Windows.Forms.TextBox()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtBD = New System.Windows.Forms.TextBox()
        Me.txtBDin = New System.Windows.Forms.TextBox()
        Me.txtBL = New System.Windows.Forms.TextBox()
        Me.txtBLin = New System.Windows.Forms.TextBox()
        Me.txtPer = New System.Windows.Forms.TextBox()
        Me.cmbZero = New System.Windows.Forms.ComboBox()
        Me.btnBlank = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.文件ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开程序ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.程序窗口ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.保存项目ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开项目ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.工艺文件ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.退出ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.数控系统ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nc8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.刀具ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.刀具类型ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.调整刀具ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.选择排刀 = New System.Windows.Forms.ToolStripMenuItem()
        Me.调整排刀 = New System.Windows.Forms.ToolStripMenuItem()
        Me.运行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.循环启动ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.单段ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.暂停ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.复位ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.急停ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.恢复ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.回参考点ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sp0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sp1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sp2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sp3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.加工时间ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.文件ToolStripMenuItem, Me.数控系统ToolStripMenuItem, Me.刀具ToolStripMenuItem, Me.运行ToolStripMenuItem, Me.加工时间ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.MenuStrip1.TabIndex = 0
        '
        '文件ToolStripMenuItem
        '
        Me.文件ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.打开程序ToolStripMenuItem, Me.程序窗口ToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.保存项目ToolStripMenuItem, Me.打开项目ToolStripMenuItem, Me.工艺文件ToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.退出ToolStripMenuItem})
        Me.文件ToolStripMenuItem.Name = "文件ToolStripMenuItem"
        Me.文件ToolStripMenuItem.Text = "文件(&F)"
        Me.打开程序ToolStripMenuItem.Name = "打开程序ToolStripMenuItem"
        Me.打开程序ToolStripMenuItem.Text = "打开程序..."
        Me.程序窗口ToolStripMenuItem.Name = "程序窗口ToolStripMenuItem"
        Me.程序窗口ToolStripMenuItem.Text = "程序窗口"
        Me.保存项目ToolStripMenuItem.Name = "保存项目ToolStripMenuItem"
        Me.保存项目ToolStripMenuItem.Text = "保存项目..."
        Me.打开项目ToolStripMenuItem.Name = "打开项目ToolStripMenuItem"
        Me.打开项目ToolStripMenuItem.Text = "打开项目..."
        Me.工艺文件ToolStripMenuItem.Name = "工艺文件ToolStripMenuItem"
        Me.工艺文件ToolStripMenuItem.Text = "工艺文件..."
        Me.退出ToolStripMenuItem.Name = "退出ToolStripMenuItem"
        Me.退出ToolStripMenuItem.Text = "退出"
        '
        '数控系统ToolStripMenuItem
        '
        Me.数控系统ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.nc0, Me.nc1, Me.nc2, Me.nc3, Me.nc4, Me.nc5, Me.nc6, Me.nc7, Me.nc8})
        Me.数控系统ToolStripMenuItem.Name = "数控系统ToolStripMenuItem"
        Me.数控系统ToolStripMenuItem.Text = "数控系统(&N)"
        Me.nc0.Name = "nc0"
        Me.nc0.Text = "0 GSK980"
        Me.nc1.Name = "nc1"
        Me.nc1.Text = "1 GSK928"
        Me.nc2.Name = "nc2"
        Me.nc2.Text = "2 华中世纪星"
        Me.nc3.Name = "nc3"
        Me.nc3.Text = "3 西门子801/802"
        Me.nc4.Name = "nc4"
        Me.nc4.Text = "4 Fanuc Oi"
        Me.nc5.Name = "nc5"
        Me.nc5.Text = "5 Fanuc OTD"
        Me.nc6.Name = "nc6"
        Me.nc6.Text = "6 凯恩帝（KND）"
        Me.nc7.Name = "nc7"
        Me.nc7.Text = "7 ISO标准数控系统"
        Me.nc8.Name = "nc8"
        Me.nc8.Text = "8 GSK928TEa"
        '
        '刀具ToolStripMenuItem
        '
        Me.刀具ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.刀具类型ToolStripMenuItem, Me.调整刀具ToolStripMenuItem, Me.选择排刀, Me.调整排刀})
        Me.刀具ToolStripMenuItem.Name = "刀具ToolStripMenuItem"
        Me.刀具ToolStripMenuItem.Text = "刀具(&T)"
        Me.刀具类型ToolStripMenuItem.Name = "刀具类型ToolStripMenuItem"
        Me.刀具类型ToolStripMenuItem.Text = "刀具类型..."
        Me.调整刀具ToolStripMenuItem.Name = "调整刀具ToolStripMenuItem"
        Me.调整刀具ToolStripMenuItem.Text = "调整刀具..."
        Me.选择排刀.Name = "选择排刀"
        Me.选择排刀.Text = "选择排刀..."
        Me.调整排刀.Name = "调整排刀"
        Me.调整排刀.Text = "调整排刀..."
        '
        '运行ToolStripMenuItem
        '
        Me.运行ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.循环启动ToolStripMenuItem, Me.单段ToolStripMenuItem, Me.暂停ToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.复位ToolStripMenuItem, Me.急停ToolStripMenuItem, Me.恢复ToolStripMenuItem, Me.回参考点ToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.sp0, Me.sp1, Me.sp2, Me.sp3})
        Me.运行ToolStripMenuItem.Name = "运行ToolStripMenuItem"
        Me.运行ToolStripMenuItem.Text = "运行(&R)"
        Me.循环启动ToolStripMenuItem.Name = "循环启动ToolStripMenuItem"
        Me.循环启动ToolStripMenuItem.Text = "循环启动"
        Me.单段ToolStripMenuItem.Name = "单段ToolStripMenuItem"
        Me.单段ToolStripMenuItem.Text = "单段运行"
        Me.暂停ToolStripMenuItem.Name = "暂停ToolStripMenuItem"
        Me.暂停ToolStripMenuItem.Text = "暂停"
        Me.复位ToolStripMenuItem.Name = "复位ToolStripMenuItem"
        Me.复位ToolStripMenuItem.Text = "复位"
        Me.急停ToolStripMenuItem.Name = "急停ToolStripMenuItem"
        Me.急停ToolStripMenuItem.Text = "急停"
        Me.恢复ToolStripMenuItem.Name = "恢复ToolStripMenuItem"
        Me.恢复ToolStripMenuItem.Text = "恢复"
        Me.回参考点ToolStripMenuItem.Name = "回参考点ToolStripMenuItem"
        Me.回参考点ToolStripMenuItem.Text = "刀具回参考点"
        Me.sp0.Name = "sp0"
        Me.sp0.Text = "速度 慢"
        Me.sp1.Name = "sp1"
        Me.sp1.Text = "速度 中"
        Me.sp2.Name = "sp2"
        Me.sp2.Text = "速度 快"
        Me.sp3.Name = "sp3"
        Me.sp3.Text = "速度 最快"
        '
        '加工时间ToolStripMenuItem
        '
        Me.加工时间ToolStripMenuItem.Name = "加工时间ToolStripMenuItem"
        Me.加工时间ToolStripMenuItem.Text = "加工时间(&S)"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(5, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(800, 600)
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(10, 10)
        Me.PictureBox2.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(815, 30)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(180, 70)
        Me.TextBox2.Multiline = True
        Me.TextBox2.ReadOnly = True
        '
        'lblLine
        '
        Me.lblLine.Location = New System.Drawing.Point(815, 105)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(180, 20)
        Me.lblLine.Text = ""
        Me.lblLine.ForeColor = System.Drawing.Color.Blue
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(815, 135)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 20)
        Me.Label1.Text = "X"
        '
        'txtDnow
        '
        Me.txtDnow.Location = New System.Drawing.Point(850, 132)
        Me.txtDnow.Name = "txtDnow"
        Me.txtDnow.Size = New System.Drawing.Size(140, 21)
        Me.txtDnow.Text = ""
        Me.txtDnow.ReadOnly = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(815, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 20)
        Me.Label2.Text = "Z"
        '
        'txtLnow
        '
        Me.txtLnow.Location = New System.Drawing.Point(850, 159)
        Me.txtLnow.Name = "txtLnow"
        Me.txtLnow.Size = New System.Drawing.Size(140, 21)
        Me.txtLnow.Text = ""
        Me.txtLnow.ReadOnly = True
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(815, 195)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(180, 40)
        Me.Command4.Text = "循环启动"
        Me.Command4.BackColor = System.Drawing.Color.Lime
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(815, 240)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(85, 30)
        Me.Command1.Text = "复位"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(905, 240)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(90, 30)
        Me.Command2.Text = "急停"
        Me.Command2.ForeColor = System.Drawing.Color.Red
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(815, 275)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(180, 30)
        Me.Command3.Text = "刀具回参考点"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(815, 315)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(180, 240)
        Me.GroupBox1.Text = "毛坯"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 18)
        Me.Label3.Text = "外径"
        '
        'txtBD
        '
        Me.txtBD.Location = New System.Drawing.Point(105, 20)
        Me.txtBD.Name = "txtBD"
        Me.txtBD.Size = New System.Drawing.Size(65, 21)
        Me.txtBD.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 18)
        Me.Label5.Text = "内孔直径"
        '
        'txtBDin
        '
        Me.txtBDin.Location = New System.Drawing.Point(105, 48)
        Me.txtBDin.Name = "txtBDin"
        Me.txtBDin.Size = New System.Drawing.Size(65, 21)
        Me.txtBDin.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 18)
        Me.Label6.Text = "长度"
        '
        'txtBL
        '
        Me.txtBL.Location = New System.Drawing.Point(105, 76)
        Me.txtBL.Name = "txtBL"
        Me.txtBL.Size = New System.Drawing.Size(65, 21)
        Me.txtBL.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 107)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 18)
        Me.Label7.Text = "内孔深度"
        '
        'txtBLin
        '
        Me.txtBLin.Location = New System.Drawing.Point(105, 104)
        Me.txtBLin.Name = "txtBLin"
        Me.txtBLin.Size = New System.Drawing.Size(65, 21)
        Me.txtBLin.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 18)
        Me.Label8.Text = "比例(像素/mm)"
        '
        'txtPer
        '
        Me.txtPer.Location = New System.Drawing.Point(105, 132)
        Me.txtPer.Name = "txtPer"
        Me.txtPer.Size = New System.Drawing.Size(65, 21)
        Me.txtPer.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 163)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 18)
        Me.Label9.Text = "Z零点"
        '
        'cmbZero
        '
        Me.cmbZero.Location = New System.Drawing.Point(8, 183)
        Me.cmbZero.Name = "cmbZero"
        Me.cmbZero.Size = New System.Drawing.Size(162, 20)
        Me.cmbZero.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZero.Items.AddRange(New Object() {"工件右端面", "工件左端面", "右端面内2mm"})
        '
        'btnBlank
        '
        Me.btnBlank.Location = New System.Drawing.Point(8, 208)
        Me.btnBlank.Name = "btnBlank"
        Me.btnBlank.Size = New System.Drawing.Size(162, 26)
        Me.btnBlank.Text = "设定毛坯"
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtBD)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtBDin)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtBL)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtBLin)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtPer)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmbZero)
        Me.GroupBox1.Controls.Add(Me.btnBlank)
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDnow)
        Me.Controls.Add(Me.txtLnow)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "数控车模拟精灵"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDnow As System.Windows.Forms.TextBox
    Friend WithEvents txtLnow As System.Windows.Forms.TextBox
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtBD As System.Windows.Forms.TextBox
    Friend WithEvents txtBDin As System.Windows.Forms.TextBox
    Friend WithEvents txtBL As System.Windows.Forms.TextBox
    Friend WithEvents txtBLin As System.Windows.Forms.TextBox
    Friend WithEvents txtPer As System.Windows.Forms.TextBox
    Friend WithEvents cmbZero As System.Windows.Forms.ComboBox
    Friend WithEvents btnBlank As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 文件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开程序ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 程序窗口ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 保存项目ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开项目ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 工艺文件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 退出ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 数控系统ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nc8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 刀具ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 刀具类型ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 调整刀具ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 选择排刀 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 调整排刀 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 运行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 循环启动ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 单段ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 暂停ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 复位ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 急停ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 恢复ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 回参考点ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sp0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sp1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sp2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sp3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 加工时间ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
