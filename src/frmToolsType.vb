''' <summary>
''' Lets the user pick one of three tool kinds by radio button and stores the choice in a shared
''' field. On confirmation it builds the matching tool object on frmMain, sets which menu items are
''' enabled, runs the tool's main routine and hides itself. Button1 opens the editing form for the
''' kind and then runs Button4's setup. On load, the choice is forced to the first kind when the
''' registration check fails.
''' </summary>
Public Class frmToolsType
    ''' <summary>
    ''' Values 0, 1 and 2 come from RadioButton1, 2 and 3 and select the tool class in
    ''' Button4_Click.
    ''' </summary>
    Public Shared toolsType As Short
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged


    End Sub
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click, RadioButton2.Click, RadioButton3.Click
        ' Branches on the control's name string, so renaming a radio button would leave toolsType
        ' unchanged.
        Select Case sender.name
            Case "RadioButton1" '90度内孔刀
                toolsType = 0
                Button4.Enabled = True
            Case "RadioButton2" '30度外螺纹刀
                toolsType = 1
            Case "RadioButton3" '排刀
                toolsType = 2

        End Select


    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        ' Kind 2 opens frmTool_B, while kinds 0 and 1 share frmTool.
        If toolsType = 2 Then
            frmTool_B.Show()
        Else
            frmTool.Show()
        End If

        ' Calls Button4's handler so the tool object exists before the form hides, then re-enables
        ' Button4.
        Button4_Click(sender, e)
        Me.Hide()
        Button4.Enabled = True
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click


        If toolsType = 0 Then

            frmMain.clstool1 = New ClsTool
            frmMain.选择排刀.Enabled = False

            frmMain.调整排刀.Enabled = False
            frmMain.调整刀具ToolStripMenuItem.Enabled = False
        ElseIf toolsType = 1 Then
            frmMain.clstool1 = New ClsTool_a
            frmMain.调整刀具ToolStripMenuItem.Enabled = True
            hindTool = False
        ElseIf toolsType = 2 Then
            frmMain.clstool1 = New ClsTool_b
            frmMain.选择排刀.Enabled = True

            frmMain.调整排刀.Enabled = True
            frmMain.调整刀具ToolStripMenuItem.Enabled = False
            hindTool = False
        End If

        ' If toolsType is outside 0 to 2, clstool1 keeps its previous object.
        frmMain.clstool1.main()
        If toolsType = 1 Then

            frmTool.Label4.Text = "30度外螺纹刀"

        ElseIf toolsType = 0 Then

            frmTool.Label4.Text = "90度内孔刀"
        End If


        Me.Hide()
    End Sub
    Private Sub frmToolsType_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Only when unregistered and usedTimes exceeds firstTimes is kind 0 forced.
        If Not CLSLoga.isReged AndAlso My.Settings.usedTimes > CLSLoga.firstTimes Then
            RadioButton1.Checked = True
            toolsType = 0
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

End Class
