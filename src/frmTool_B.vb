''' <summary>
''' Gang-tool picker (type 2): how many tools the plate holds and the tool at each position,
''' out of ClsTool_b's tools and the user's tools A and B.
''' </summary>
Public Class frmTool_B
    Public Shared strToolNameA As String = "", strToolNameB As String = ""
    ''' <summary>
    ''' Tools on the plate, 1 to 6.
    ''' </summary>
    Public Shared usedPDs As Short = 3

    Private Sub frmTool_B_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Dim cbs() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox6}
        For i As Short = 0 To 5
            cbs(i).Items.Clear()
            cbs(i).Items.AddRange(ClsTool_b.toolNames)
            cbs(i).Items.Add("用户自定义刀A")
            cbs(i).Items.Add("用户自定义刀B")
            cbs(i).SelectedIndex = cbs(i).Items.IndexOf(ClsTool_b.selTools(i))
        Next
        NumericUpDown1.Value = usedPDs
        NumericUpDown1_ValueChanged(sender, e)
        TextBox1.Text = strToolNameA
        TextBox2.Text = strToolNameB
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        Dim cbs() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox6}
        For i As Short = 0 To 5
            cbs(i).Enabled = (i < NumericUpDown1.Value)
        Next
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click, Button4.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If sender Is Button3 Then
                TextBox1.Text = OpenFileDialog1.FileName
            Else
                TextBox2.Text = OpenFileDialog1.FileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the choice into ClsTool_b.selTools and ClsPrj.tlnmTxt and opens the layout window
    ''' (frmTLocatePD), which shows the new names on its next activation.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cbs() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox6}
        usedPDs = NumericUpDown1.Value
        strToolNameA = ""
        strToolNameB = ""
        ClsPrj.tlnmTxt = ""
        For i As Short = 0 To usedPDs - 1
            If cbs(i).SelectedIndex >= 0 Then ClsTool_b.selTools(i) = cbs(i).Text
            If ClsTool_b.selTools(i) = "用户自定义刀A" Then strToolNameA = TextBox1.Text
            If ClsTool_b.selTools(i) = "用户自定义刀B" Then strToolNameB = TextBox2.Text
            ClsPrj.tlnmTxt = ClsPrj.tlnmTxt & "T0" & (i + 1) & "：" & ClsTool_b.selTools(i) & "  "
        Next
        If TypeOf frmMain.clstool1 Is ClsTool_b Then frmMain.clstool1.main()
        frmTLocatePD.reChangeTool = True
        frmTLocatePD.Show()
        Me.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
    End Sub
End Class
