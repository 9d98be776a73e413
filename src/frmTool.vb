''' <summary>
''' Tool picker for 只显示当前刀具 (type 0) and the four-station turret (type 1): a tool name for
''' T01 to T04, the user's tool file and, for type 0, the cutting side.
''' </summary>
Public Class frmTool
    ''' <summary>
    ''' The user's tool file (seven "Y.. X.." lines), read by ClsTool.main and ClsTool_a.main.
    ''' </summary>
    Public Shared strToolName As String = ""

    ''' <summary>
    ''' Each showing offers the built-in tools and 用户自定义刀 and preselects the layout's current
    ''' selTools.
    ''' </summary>
    Private Sub frmTool_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Dim sel() As String = curSelTools()
        Dim cbs() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4}
        For i As Short = 0 To 3
            cbs(i).Items.Clear()
            cbs(i).Items.AddRange(ClsTool.toolNames)
            cbs(i).Items.Add("用户自定义刀")
            cbs(i).SelectedIndex = cbs(i).Items.IndexOf(sel(i))
        Next
        TextBox1.Text = strToolName
        GroupBox1.Enabled = (frmToolsType.toolsType = 0)
        RadioButton2.Checked = hindTool
        RadioButton1.Checked = Not hindTool
    End Sub

    ''' <summary>
    ''' The selTools of the current layout: the turret's (type 1) or the single tool's.
    ''' </summary>
    Private Function curSelTools() As String()
        If frmToolsType.toolsType = 1 Then Return ClsTool_a.selTools
        Return ClsTool.selTools
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then TextBox1.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' Hides the tools as they are drawn, writes the choice into selTools and ClsPrj.tlnmTxt, then
    ''' builds the tools again and draws the current one where it stands.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmMain.clstool1.hideTool(moveType.mT, moveType.Dnow, moveType.Lnow)
        Dim sel() As String = curSelTools()
        Dim cbs() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4}
        Dim userTool As Boolean = False
        ClsPrj.tlnmTxt = ""
        For i As Short = 0 To 3
            If cbs(i).SelectedIndex >= 0 Then sel(i) = cbs(i).Text
            If sel(i) = "用户自定义刀" Then userTool = True
            ClsPrj.tlnmTxt = ClsPrj.tlnmTxt & "T0" & (i + 1) & "：" & sel(i) & "  "
        Next
        If userTool Then
            strToolName = TextBox1.Text
        Else
            strToolName = ""
        End If

        If frmToolsType.toolsType = 0 Then hindTool = RadioButton2.Checked
        frmMain.clstool1.main()
        frmMain.clstool1.showTool(moveType.mT, moveType.Dnow, moveType.Lnow)
        frmMain.PictureBox1.Refresh()
        Me.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
    End Sub
End Class
