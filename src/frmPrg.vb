''' <summary>
''' The program window: opens a part program file, shows its text and saves it. Subprograms are
''' files beside it.
''' </summary>
Public Class frmPrg
    Public prgFileName As String = ""

    Public Sub openDialog()
        Dim dlg As New OpenFileDialog
        dlg.Title = "打开数控程序"
        dlg.Filter = "数控程序|*.*"
        If dlg.ShowDialog() = DialogResult.OK Then openFile(dlg.FileName)
    End Sub

    Public Sub openFile(ByVal fname As String)
        prgFileName = fname
        TextBox1.Text = My.Computer.FileSystem.ReadAllText(fname)
        '按当前数控系统加空格并检查，存回文件：运行的就是这段程序
        Dim fmt As ClsFmtAll = ClsFmtAll.ofNcType(ncType, TextBox1.Text)
        TextBox1.Text = fmt.main() : saveFile()
        Me.Text = "程序：" & fname & If(fmt.checkErr, "（程序有错误）", "")
        Me.Show()
    End Sub

    ''' <summary>
    ''' Saves with CR+LF line ends, the ones ClsRunPrg splits on.
    ''' </summary>
    Public Sub saveFile()
        If prgFileName = "" Then
            Dim dlg As New SaveFileDialog
            dlg.Title = "保存数控程序"
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            prgFileName = dlg.FileName
        End If
        My.Computer.FileSystem.WriteAllText(prgFileName, Join(TextBox1.Lines, vbCrLf), False, New System.Text.UTF8Encoding(False))
        Me.Text = "程序：" & prgFileName
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        openDialog()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        saveFile()
    End Sub

    Private Sub frmPrg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '关闭只是隐藏，程序文件名保留
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
