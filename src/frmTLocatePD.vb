''' <summary>
''' Lets the user lay out up to six tools on a board, storing each tool's position in the shared
''' TLocate array and the board's length and width in PDB_L and PDB_W for other forms to read. On
''' Load, and on Activated after a tool change, the form enables as many text-box pairs as
''' frmTool_B.usedPDs gives and fills default Y positions spread along the board length. Button2
''' saves the values and hides the form. Button3 saves them, rebuilds frmMain.clstool1 and redraws
''' tool "01" at its new place. Button4 erases tool "01", sets reChangeTool and opens frmTool_B, so
''' the next activation refreshes the labels and defaults.
''' </summary>
Public Class frmTLocatePD
    ''' <summary>
    ''' Set to True by Button2 and Button3; once it is set, beginData leaves TLocate untouched.
    ''' </summary>
    Public Shared locateIsDone As Boolean
    ''' <summary>
    ''' Read from txtPDB_L through Val, so text that does not start with a number stores 0.
    ''' </summary>
    Public Shared PDB_L As Single
    Public Shared PDB_W As Single
    ''' <summary>
    ''' Six elements (indexes 0 to 5), one per tool slot; Y comes from the odd-numbered boxes
    ''' (TextBox1, 3, 5…) and X from the even-numbered ones.
    ''' </summary>
    Public Shared TLocate(5) As Point

    ''' <summary>
    ''' Only Button4 sets this to True, and Button2 and Button3 clear it, so the Activated handler
    ''' refills the form only on the first activation after a tool change.
    ''' </summary>
    Public Shared reChangeTool As Boolean

    Private Sub frmTLocatePD_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires every time the form regains focus; without this guard, the user's typed
        ' positions would be overwritten by defaults on every focus change.
        If Not reChangeTool Then Exit Sub
        ' selTools indexes 0 to 5 feed the six slot labels; slots 5 and 6 use Label9 and Label10.
        Label2.Text = "1号刀：" + ClsTool_b.selTools(0)
        Label3.Text = "2号刀：" + ClsTool_b.selTools(1)
        Label4.Text = "3号刀：" + ClsTool_b.selTools(2)
        Label5.Text = "4号刀：" + ClsTool_b.selTools(3)
        Label9.Text = "5号刀：" + ClsTool_b.selTools(4)
        Label10.Text = "6号刀：" + ClsTool_b.selTools(5)
        ' Only the Y boxes get defaults; X boxes keep their text. A usedPDs value outside 1 to 6
        ' matches no case and leaves every box as it is. Example for case 1 with length 300:
        ' Int(150) - 30 gives 120.
        Select Case frmTool_B.usedPDs
            Case 1
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = False
                TextBox4.Enabled = False
                TextBox5.Enabled = False
                TextBox6.Enabled = False

                TextBox7.Enabled = False
                TextBox8.Enabled = False
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = Int(Val(txtPDB_L.Text) / 2) - 30

            Case 2
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = False
                TextBox6.Enabled = False

                TextBox7.Enabled = False
                TextBox8.Enabled = False
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                ' With length 300: Int(100) - 30 = 70 for slot 1 and Int(200) + 30 = 230 for slot
                ' 2.
                TextBox1.Text = Int(Val(txtPDB_L.Text) / 3) - 30
                TextBox3.Text = Int(2 * Val(txtPDB_L.Text) / 3) + 30


            Case 3
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True

                TextBox7.Enabled = False
                TextBox8.Enabled = False
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                ' With length 400: Int(100) - 50 = 50, Int(200) - 30 = 170, and 400 - 80 = 320.
                TextBox1.Text = Int(Val(txtPDB_L.Text) / 4) - 50
                TextBox3.Text = Int(Val(txtPDB_L.Text) / 2) - 30
                TextBox5.Text = Val(txtPDB_L.Text) - 80

            Case 4
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = True
                TextBox8.Enabled = True

                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                ' From case 4 upward, the first slot sits at 50, the last at length minus 70, and
                ' the middle slots are spaced over length minus 120. With length 420: 300 / 3 =
                ' 100, giving 50, 150, 250 and 350.
                TextBox1.Text = 50
                TextBox3.Text = Int((Val(txtPDB_L.Text) - 120) / 3) + 50
                TextBox5.Text = Int(2 * (Val(txtPDB_L.Text) - 120) / 3) + 50
                TextBox7.Text = Val(txtPDB_L.Text) - 70

            Case 5
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = True
                TextBox8.Enabled = True
                TextBox9.Enabled = True
                TextBox10.Enabled = True

                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = 50
                ' With length 520: (520 - 120) / 4 = 100, giving 50, 150, 250, 350, and 450 for
                ' the last slot.
                TextBox3.Text = Int((Val(txtPDB_L.Text) - 120) / 4) + 50
                TextBox5.Text = Int(2 * (Val(txtPDB_L.Text) - 120) / 4) + 50
                TextBox7.Text = Int(3 * (Val(txtPDB_L.Text) - 120) / 4) + 50
                TextBox9.Text = Val(txtPDB_L.Text) - 70

            Case 6
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = True
                TextBox8.Enabled = True
                TextBox9.Enabled = True
                TextBox10.Enabled = True
                TextBox11.Enabled = True
                TextBox12.Enabled = True

                TextBox1.Text = 50
                ' With length 620: 500 / 5 = 100, giving 50, 150, 250, 350, 450, and 550 for the
                ' last slot.
                TextBox3.Text = Int((Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox5.Text = Int(2 * (Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox7.Text = Int(3 * (Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox9.Text = Int(4 * (Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox11.Text = Val(txtPDB_L.Text) - 70
        End Select
    End Sub

    Private Sub frmTLocatePD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            ' Only Left is set, so the form's right edge meets the right edge of the working area
            ' while Top stays unchanged.
            .Left = My.Computer.Screen.WorkingArea.Width - .Width
        End With
        ' The same table as in the Activated handler, but it runs on every load whatever
        ' reChangeTool holds; a change to the defaults has to be made in both places.
        Select Case frmTool_B.usedPDs
            Case 1
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = False
                TextBox4.Enabled = False
                TextBox5.Enabled = False
                TextBox6.Enabled = False
                TextBox7.Enabled = False
                TextBox8.Enabled = False
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = Int(Val(txtPDB_L.Text) / 2) - 30

            Case 2
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = False
                TextBox6.Enabled = False
                TextBox7.Enabled = False
                TextBox8.Enabled = False
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = Int(Val(txtPDB_L.Text) / 3) - 30
                TextBox3.Text = Int(2 * Val(txtPDB_L.Text) / 3) + 30

            Case 3
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = False
                TextBox8.Enabled = False
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = Int(Val(txtPDB_L.Text) / 4) - 50
                TextBox3.Text = Int(Val(txtPDB_L.Text) / 2) - 30
                TextBox5.Text = Val(txtPDB_L.Text) - 80

            Case 4
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = True
                TextBox8.Enabled = True
                TextBox9.Enabled = False
                TextBox10.Enabled = False
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = 50
                TextBox3.Text = Int((Val(txtPDB_L.Text) - 120) / 3) + 50
                TextBox5.Text = Int(2 * (Val(txtPDB_L.Text) - 120) / 3) + 50
                TextBox7.Text = Val(txtPDB_L.Text) - 70

            Case 5
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = True
                TextBox8.Enabled = True
                TextBox9.Enabled = True
                TextBox10.Enabled = True
                TextBox11.Enabled = False
                TextBox12.Enabled = False

                TextBox1.Text = 50
                TextBox3.Text = Int((Val(txtPDB_L.Text) - 120) / 4) + 50
                TextBox5.Text = Int(2 * (Val(txtPDB_L.Text) - 120) / 4) + 50
                TextBox7.Text = Int(3 * (Val(txtPDB_L.Text) - 120) / 4) + 50
                TextBox9.Text = Val(txtPDB_L.Text) - 70

            Case 6
                TextBox1.Enabled = True
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.Enabled = True
                TextBox5.Enabled = True
                TextBox6.Enabled = True
                TextBox7.Enabled = True
                TextBox8.Enabled = True
                TextBox9.Enabled = True
                TextBox10.Enabled = True
                TextBox11.Enabled = True
                TextBox12.Enabled = True

                TextBox1.Text = 50
                TextBox3.Text = Int((Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox5.Text = Int(2 * (Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox7.Text = Int(3 * (Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox9.Text = Int(4 * (Val(txtPDB_L.Text) - 120) / 5) + 50
                TextBox11.Text = Val(txtPDB_L.Text) - 70
        End Select
    End Sub

    Private Sub Button2_AutoSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.AutoSizeChanged

    End Sub

    ''' <summary>A position box that is not a number is refused with a message.</summary>
    Private Function positionsAreNumbers() As Boolean
        ' All twelve boxes are checked, disabled ones included, so unused slots must still hold
        ' numeric text for saving to go ahead.
        Dim tbs() As TextBox = {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, TextBox11, TextBox12}
        If Array.Exists(tbs, Function(t) Not IsNumeric(t.Text)) Then
            MsgBox("刀具位置必须是数字！", , "数控车模拟精灵提示：")
            Return False
        End If
        Return True
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cleared first, so that later activations do not overwrite the values being saved here.
        reChangeTool = False
        ' A position that is not a number is refused here, as CInt would throw on it. Val below
        ' instead reads a leading number and yields 0 otherwise.
        If Not positionsAreNumbers() Then Exit Sub
        ' CInt rounds to the nearest integer with ties to even, so "12.5" becomes 12. A value
        ' outside the Integer range raises an overflow error.
        TLocate(0).Y = CInt(TextBox1.Text)
        TLocate(0).X = CInt(TextBox2.Text)
        TLocate(1).Y = CInt(TextBox3.Text)
        TLocate(1).X = CInt(TextBox4.Text)
        TLocate(2).Y = CInt(TextBox5.Text)
        TLocate(2).X = CInt(TextBox6.Text)
        TLocate(3).Y = CInt(TextBox7.Text)
        TLocate(3).X = CInt(TextBox8.Text)
        TLocate(4).Y = CInt(TextBox9.Text)
        TLocate(4).X = CInt(TextBox10.Text)
        TLocate(5).Y = CInt(TextBox11.Text)
        TLocate(5).X = CInt(TextBox12.Text)
        ' Val reads a leading number, so "300mm" gives 300 and "abc" gives 0.
        PDB_L = CSng(Val(txtPDB_L.Text))
        PDB_W = CSng(Val(txtPDB_W.Text))

        ' hidePDB follows the radio buttons, so the board is shown only when RdShowPDB is checked.
        If RdShowPDB.Checked Then
            ClsTool_b.hidePDB = False
        Else
            ClsTool_b.hidePDB = True
        End If

        ' This runs after the assignment above and overrides it: at high speed the board is forced
        ' hidden and the radio button is unchecked.
        If highSpeed And RdShowPDB.Checked Then
            MsgBox("较快运行速度时不显示排刀板！")
            RdShowPDB.Checked = False
            ClsTool_b.hidePDB = True
        End If

        ' Hide rather than Close keeps this instance, with its typed positions, ready for the next
        ' Show.
        locateIsDone = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Called from elsewhere to seed defaults. Slots 0 to 3 get Y 50, 150, 250 and 350 with X 0;
    ''' slots 4 and 5 keep whatever they hold, which is (0,0) for a Point that was never set.
    ''' </summary>
    Public Shared Sub beginData()
        If locateIsDone Then Exit Sub
        TLocate(0).Y = 50
        TLocate(0).X = 0
        TLocate(1).Y = 150
        TLocate(1).X = 0
        TLocate(2).Y = 250
        TLocate(2).X = 0
        TLocate(3).Y = 350
        TLocate(3).X = 0
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        reChangeTool = False
        ' Both blank measurements are checked before anything is drawn or changed, so cancelling
        ' here leaves TLocate and the tool drawing as they were.
        If frmMain.bLn = 0 Or frmMain.bDn = 0 Then
            MsgBox("请先设置好毛坯，显示比例建议设置不大于0.5。")
            Exit Sub
        End If
        If Not positionsAreNumbers() Then Exit Sub

        Dim HD, LT As Single
        ' Computed from the old TLocate(0).Y, before the boxes are read, so hidetool erases tool
        ' "01" where it was last drawn. Example: height 600, per 1, offHD 0 and Y 50 give (594 -
        ' 0) * 2 - 100 = 1088.
        HD = (0.99 * frmMain.PictureBox1.Size.Height / frmMain.per - frmMain.offHD) * 2 - TLocate(0).Y * 2
        LT = frmMain.bLn - frmMain.offL
        frmMain.clstool1.hidetool("01", HD, LT)
        frmMain.PictureBox1.Refresh()

        TLocate(0).Y = CInt(TextBox1.Text)
        TLocate(0).X = CInt(TextBox2.Text)
        TLocate(1).Y = CInt(TextBox3.Text)
        TLocate(1).X = CInt(TextBox4.Text)
        TLocate(2).Y = CInt(TextBox5.Text)
        TLocate(2).X = CInt(TextBox6.Text)
        TLocate(3).Y = CInt(TextBox7.Text)
        TLocate(3).X = CInt(TextBox8.Text)
        TLocate(4).Y = CInt(TextBox9.Text)
        TLocate(4).X = CInt(TextBox10.Text)
        TLocate(5).Y = CInt(TextBox11.Text)
        TLocate(5).X = CInt(TextBox12.Text)
        PDB_L = CSng(Val(txtPDB_L.Text))
        PDB_W = CSng(Val(txtPDB_W.Text))

        ClsTool_b.hidePDB = False

        locateIsDone = True
        ' The new ClsTool_b is created only after TLocate, PDB_L, PDB_W and hidePDB are updated,
        ' so main() runs with the new layout.
        frmMain.clstool1 = New ClsTool_b '需要读取排刀布置之后 刋除原有刀具！
        frmMain.clstool1.main()
        Form2.toolExist = True

        ' Recomputed with the new TLocate(0).Y, so showtool draws tool "01" at its new slot.
        HD = (0.99 * frmMain.PictureBox1.Size.Height / frmMain.per - frmMain.offHD) * 2 - TLocate(0).Y * 2
        LT = frmMain.bLn - frmMain.offL
        frmMain.clstool1.showtool("01", HD, LT)
        frmMain.PictureBox1.Refresh()

        ' moveType receives the same coordinates used for drawing, keeping the current tool
        ' position in step with the picture.
        moveType.Dnow = HD
        moveType.Lnow = LT
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Setting this makes the next Activated refresh the labels and default positions after
        ' frmTool_B is used.
        reChangeTool = True
        Dim HD, LT As Single
        ' Tool "01" is erased at its current position before the tool selection opens, using the
        ' same formula as Button3.
        HD = (0.99 * frmMain.PictureBox1.Size.Height / frmMain.per - frmMain.offHD) * 2 - TLocate(0).Y * 2
        LT = frmMain.bLn - frmMain.offL
        frmMain.clstool1.hidetool("01", HD, LT)
        frmMain.PictureBox1.Refresh()

        frmTool_B.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Nothing is passed to frmtLocatePD_a here; it is only shown.
        frmtLocatePD_a.Show()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Unlike Button2, this closes the form without saving. The shared fields belong to the
        ' class and keep their values after the instance closes.
        Me.Close()
    End Sub

    Private Sub RdHidePDB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdHidePDB.CheckedChanged

    End Sub


    Private Sub RdShowPDB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdShowPDB.CheckedChanged

    End Sub
End Class
