''' <summary>
''' Help dialog that shows a note on tool extension distance when it loads and closes when Button1
''' is clicked.
''' </summary>
Public Class frmTLcate_a

    Private Sub frmTLcate_a_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' vbCr puts the note's two sentences on separate lines.
        Label1.Text = "刀具伸出距离指刀尖点离开刀架左上角点的距离，注意伸出为正值，缩进为负值，" + vbCr + _
            "外园类刀一般可取默认值，内孔类刀的轴向伸出量应按孔深决定。"

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
