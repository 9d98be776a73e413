''' <summary>
''' Four-station turret layout (ClsTool_a). The values live in Shared fields so the turret is drawn
''' with the defaults before the window is ever opened.
''' </summary>
Public Class frmTLocate
    ''' <summary>
    ''' Tip of each station's tool from the turret square's upper-left corner: X axial (Z), Y radial,
    ''' in mm, positive when the tip stands out toward the work.
    ''' </summary>
    Public Shared TLocate() As Point = {New Point(5, 15), New Point(5, 15), New Point(5, 15), New Point(5, 15)}
    Public Shared tbSide As Single = 40         '刀架边长
    Public Shared toolRotTime As Single = 0     '转位时间：每步等待 60000×2^toolRotTime 次

    Private Sub frmTLocate_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Dim tbs() As TextBox = {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8}
        For i As Short = 0 To 3
            tbs(2 * i).Text = TLocate(i).Y
            tbs(2 * i + 1).Text = TLocate(i).X
        Next
        TextBox9.Text = tbSide
        NumericUpDown1.Value = toolRotTime
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmTLcate_a.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim tbs() As TextBox = {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8}
        ' The turret is erased with the old layout and drawn again with the new one.
        Dim isTurret As Boolean = TypeOf frmMain.clstool1 Is ClsTool_a
        If isTurret Then frmMain.clstool1.hideTool(moveType.mT, moveType.Dnow, moveType.Lnow)
        For i As Short = 0 To 3
            TLocate(i).Y = Val(tbs(2 * i).Text)
            TLocate(i).X = Val(tbs(2 * i + 1).Text)
        Next
        tbSide = Val(TextBox9.Text)
        toolRotTime = NumericUpDown1.Value
        If isTurret Then
            frmMain.clstool1.showTool(moveType.mT, moveType.Dnow, moveType.Lnow)
            frmMain.PictureBox1.Refresh()
        End If
        Me.Hide()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Hide()
    End Sub
End Class
