' Builds seven-point outlines for a row of gang tools and draws them on frmMain's graphics. There
' is one polygon for each used tool position, shifted from the active tool by the gap between
' their entries in frmTLocatePD.TLocate. main must run first so that toolData1 holds the outlines.
' showTool fills each outline red, clearTool traces the outlines in the background colour,
' hideTool fills them with it, and moveTool chains show, a DoEvents wait and clear to animate one
' step. The drawing methods overwrite the shared fields pts, movePts, movePtsMR, tOff, dx and dy
' on every call.
Imports System.Drawing.Drawing2D

Public Class ClsTool_b
    ''' <summary>
    ''' movePts holds the screen points and movePtsMR the same points reflected about the line at
    ''' offHD*per. The point arrays have 7 elements (0 to 6), the same count getToolData reads. tOff
    ''' is resized to one entry per used tool position on each drawing call.
    ''' </summary>
    Dim pts(6), movePts(6), movePtsMR(6), tOff() As Point
    Dim dx!, dy!
    ''' <summary>
    ''' Entry i names the tool at position i. The drawing loops match it against toolData1 names, so
    ''' a position whose name matches no entry draws nothing.
    ''' </summary>
    Friend Shared selTools$() = {"90度外园刀", "外园切槽刀", "90度内孔刀", "反向外园切断刀", "反向90度外园刀", "钻头"}
    Friend Structure toolData
        Dim Numb As Short '编号
        Dim Name As String
        Dim ArData As Point()   '坐标数组
    End Structure
    Public Shared tB1! = 3, tB2! = 3, tL1! = 30, tL2! = 10, tB3! = 1 '刀杆宽度、长度, 刀杆下部弧线宽度、长度，小刀杆宽度
    Public Shared drD! = 20, holeL! = 80 '刀杆下钻孔 深度
    ''' <summary>
    ''' The background colour that clearTool and hideTool paint with to erase tools.
    ''' </summary>
    Private bkcolor As Color = Color.FromArgb(255, 192, 255, 255)
    Public Shared hidePDB As Boolean
    ''' <summary>
    ''' There are 16 slots and main fills slots 0 to 7. The drawing loops scan all 16.
    ''' </summary>
    Friend toolData1(15) As toolData

    ''' <summary>
    ''' The built-in gang tools main() puts in slots 0 to 5; 用户自定义刀A and B are slots 6 and 7.
    ''' </summary>
    Friend Shared toolNames$() = {"90度外园刀", "外园切槽刀", "90度内孔刀", "反向外园切断刀", "反向90度外园刀", "钻头"}

    ''' <summary>
    ''' Fills toolData1 with the gang tools' outlines (ClsTool.toolShape, sized from this class's
    ''' values) and the user's tools A and B read from frmTool_B.strToolNameA/B when chosen; without
    ''' a file they are the plain 90度外园刀.
    ''' </summary>
    Sub main()
        For i As Short = 0 To 5
            toolData1(i).Numb = i
            toolData1(i).Name = toolNames(i)
            toolData1(i).ArData = ClsTool.toolShape(toolNames(i), tB1, tL1, tB2, tL2, tB3, drD, holeL)
        Next
        Dim fn() As String = {frmTool_B.strToolNameA, frmTool_B.strToolNameB}
        For i As Short = 0 To 1
            toolData1(6 + i).Numb = 6 + i
            ' "AB".Substring(i, 1) gives "A" when i is 0 and "B" when i is 1.
            toolData1(6 + i).Name = "用户自定义刀" & "AB".Substring(i, 1)
            ' The plain outline is set first, so an empty file name or a missing file leaves it in
            ' place.
            toolData1(6 + i).ArData = ClsTool.toolShape("90度外园刀", tB1, tL1, tB2, tL2, tB3, drD, holeL)
            If fn(i) <> "" Then
                If IO.File.Exists(fn(i)) Then
                    toolData1(6 + i).ArData = getToolData(fn(i))
                Else
                    MsgBox("自定义刀具文件:" & fn(i) & vbCrLf & "不存在！以普通外园车刀代替用户自定义刀具。")
                End If
            End If
        Next
    End Sub

    Public Sub showTool(t$, Dnow!, Lnow!)

        ' t is a string that VB converts to a number before subtracting 1. For example, t = "3"
        ' gives ti = 2, the zero-based index into TLocate and selTools.
        Dim ti As Short = Val(t - 1)
        ReDim tOff(frmTool_B.usedPDs - 1)

        ' Dnow is a diameter and is halved to a radius. For example, Dnow 40, offHD 10 and per 2
        ' give dy = (20 + 10) * 2 = 60.
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per

        Dim tB As New Pen(bkcolor, 2.0)



        For i As Short = 0 To frmTool_B.usedPDs - 1
            If i = ti Then
                tOff(i).X = 0
                tOff(i).Y = 0
            End If
            ' This is position i's offset from the active tool in TLocate units, so the active
            ' tool's offset is 0 and it sits at dx, dy. For example, TLocate(i).X = 50 and
            ' TLocate(ti).X = 20 give 30, and with per = 2 that draws 60 pixels left of the active
            ' tool.
            tOff(i).X = frmTLocatePD.TLocate(i).X - frmTLocatePD.TLocate(ti).X
            tOff(i).Y = frmTLocatePD.TLocate(i).Y - frmTLocatePD.TLocate(ti).Y
            For i1 As Short = 0 To 15
                If toolData1(i1).Name = selTools(i) Then
                    pts = toolData1(i1).ArData
                    For j As Short = 0 To UBound(movePts)
                        movePts(j).X = pts(j).X + dx - tOff(i).X * frmMain.per
                        movePts(j).Y = pts(j).Y + dy - tOff(i).Y * frmMain.per
                        movePtsMR(j).X = movePts(j).X
                        ' This reflects the point about the line at offHD*per: Y' = 2*offHD*per -
                        ' Y. For example, offHD*per = 100 and Y = 130 give 70.
                        movePtsMR(j).Y = frmMain.offHD * frmMain.per - (movePts(j).Y - frmMain.offHD * frmMain.per)
                    Next
                    ' highSpeed selects graphics gr or gr1; moveTool refreshes PictureBox1 only on
                    ' the gr path.
                    If Not highSpeed Then
                        frmMain.gr.FillPolygon(Brushes.Red, movePts)
                    Else
                        frmMain.gr1.FillPolygon(Brushes.Red, movePts)
                    End If
                    ' Only the active tool also gets its mirrored outline traced with the
                    ' background-colour pen, drawn Inset on gr and Outset on gr1.
                    If i = ti Then
                        If Not highSpeed Then
                            tB.Alignment = PenAlignment.Inset
                            frmMain.gr.DrawPolygon(tB, movePtsMR)
                        Else
                            tB.Alignment = PenAlignment.Outset
                            frmMain.gr1.DrawPolygon(tB, movePtsMR)
                        End If

                    End If
                End If
            Next

        Next i
        tB.Dispose()
        ' PictureBox2 is laid over PictureBox1 as a translucent blue rectangle sized from txtPDB_W
        ' and txtPDB_L times per. Top is set to dy + L - Height, so its lower edge sits at dy + L.
        If Not hidePDB Then

            Dim s!, L!
            s = frmTLocatePD.TLocate(Val(t) - 1).X * frmMain.per
            L = frmTLocatePD.TLocate(Val(t) - 1).Y * frmMain.per
            With frmMain.PictureBox2
                .Parent = frmMain.PictureBox1
                .BackColor = Color.FromArgb(70, 0, 0, 255)
                .Visible = True
                .Width = frmTLocatePD.txtPDB_W.Text * frmMain.per
                .Height = frmTLocatePD.txtPDB_L.Text * frmMain.per
                .Left = dx + s
                .Top = dy + L - (.Height)
            End With
        Else
            frmMain.PictureBox2.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' This uses the same geometry as showTool but only traces the unmirrored outlines, with a
    ''' 3-wide pen on gr and a 2-wide pen on gr1. It leaves PictureBox2 unchanged.
    ''' </summary>
    Sub clearTool(t$, Dnow!, Lnow!)
        Dim ti As Short = Val(t - 1)
        ReDim tOff(frmTool_B.usedPDs - 1)

        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        Dim tB As Pen
        If Not highSpeed Then
            tB = New Pen(bkcolor, 3.0)

            tB.Alignment = PenAlignment.Inset
        Else
            tB = New Pen(bkcolor, 2.0)
            tB.Alignment = PenAlignment.Outset

        End If
        For i As Short = 0 To frmTool_B.usedPDs - 1
            If i = ti Then
                tOff(i).X = 0
                tOff(i).Y = 0
            End If
            tOff(i).X = frmTLocatePD.TLocate(i).X - frmTLocatePD.TLocate(ti).X
            tOff(i).Y = frmTLocatePD.TLocate(i).Y - frmTLocatePD.TLocate(ti).Y
            For i1 As Short = 0 To 15
                If toolData1(i1).Name = selTools(i) Then
                    pts = toolData1(i1).ArData
                    For j As Short = 0 To UBound(movePts)
                        movePts(j).X = pts(j).X + dx - tOff(i).X * frmMain.per
                        movePts(j).Y = pts(j).Y + dy - tOff(i).Y * frmMain.per
                        movePtsMR(j).X = movePts(j).X
                        movePtsMR(j).Y = frmMain.offHD * frmMain.per - (movePts(j).Y - frmMain.offHD * frmMain.per)
                    Next
                    If Not highSpeed Then
                        frmMain.gr.DrawPolygon(tB, movePts)

                    Else
                        frmMain.gr1.DrawPolygon(tB, movePts)

                    End If

                End If
            Next

        Next i
        tB.Dispose()

    End Sub
    Sub moveTool(t$, Dnow!, Lnow!)
        ' If reset is set during the wait below, the method returns before clearTool, so the tool
        ' stays drawn.
        If reset Then Exit Sub
        showTool(t, Dnow, Lnow)
        If Not highSpeed Then
            frmMain.PictureBox1.Refresh()

        End If

        ' This makes speedStep + 1 DoEvents passes as a delay, letting other events run and
        ' checking reset after each one.
        For i As Short = 0 To speedStep

            My.Application.DoEvents()
            If reset Then Exit Sub

        Next
        clearTool(t, Dnow, Lnow)

    End Sub
    ''' <summary>
    ''' This fills every position's outline with the background colour instead of tracing it.
    ''' </summary>
    Sub hideTool(t$, Dnow!, Lnow!)
        Dim ti As Short = Val(t - 1)
        ReDim tOff(frmTool_B.usedPDs - 1)

        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        Dim myBrush As New SolidBrush(bkcolor)

        For i As Short = 0 To frmTool_B.usedPDs - 1
            If i = ti Then
                tOff(i).X = 0
                tOff(i).Y = 0
            End If
            tOff(i).X = frmTLocatePD.TLocate(i).X - frmTLocatePD.TLocate(ti).X
            tOff(i).Y = frmTLocatePD.TLocate(i).Y - frmTLocatePD.TLocate(ti).Y
            For i1 As Short = 0 To 15
                If toolData1(i1).Name = selTools(i) Then
                    pts = toolData1(i1).ArData
                    For j As Short = 0 To UBound(movePts)
                        movePts(j).X = pts(j).X + dx - tOff(i).X * frmMain.per
                        movePts(j).Y = pts(j).Y + dy - tOff(i).Y * frmMain.per
                        movePtsMR(j).X = movePts(j).X
                        movePtsMR(j).Y = frmMain.offHD * frmMain.per - (movePts(j).Y - frmMain.offHD * frmMain.per)
                    Next
                    If Not highSpeed Then
                        frmMain.gr.FillPolygon(myBrush, movePts)

                    Else
                        frmMain.gr1.FillPolygon(myBrush, movePts)

                    End If


                End If
            Next

        Next i
        myBrush.Dispose()

    End Sub
    Sub changePD(t$)
        ' Past firstTimes uses without registration, this shows a message, calls frmMain.ext and
        ' does not switch tools.
        If (My.Settings.usedTimes > CLSLoga.firstTimes AndAlso Not CLSLoga.isReged) Then
            MsgBox("学习版不提供排刀的换刀功能！请改用《只显示当前刀》。", , "数控车模拟精灵提示：")
            frmMain.ext()
            Exit Sub
        End If
        Dim m_t As Short = Val(mT)
        If Val(t) = m_t Then
            Exit Sub
        End If

        ' Dnow is a diameter, so it shifts by twice the Y gap. For example, a new tool Y of 30 and
        ' an old one of 10 lower Dnow by 40. Lnow shifts by the X gap alone.
        Dnow -= 2 * (frmTLocatePD.TLocate(Val(t) - 1).Y - frmTLocatePD.TLocate(m_t - 1).Y)

        Lnow -= (frmTLocatePD.TLocate(Val(t) - 1).X - frmTLocatePD.TLocate(m_t - 1).X)

        ' Dnext and Lnext are set equal to the new values, so the next and current positions
        ' match.
        Dnext = Dnow
        Lnext = Lnow
        frmMain.txtDnow.Text = Str(Dnow)
        frmMain.txtLnow.Text = Str(Lnow)

    End Sub
    ''' <summary>
    ''' D2Y and L2X apply the same formulas as dy and dx to a single value, with no declared return
    ''' type.
    ''' </summary>
    Function D2Y(dnc!)
        D2Y = (dnc / 2 + frmMain.offHD) * frmMain.per
    End Function
    Function L2X(Lnc!)
        L2X = (Lnc + frmMain.offL) * frmMain.per
    End Function

    ''' <summary>
    ''' The file is read with the system default encoding and split on CRLF, and only the first 7
    ''' lines are used. The first character of each space-separated field is dropped; the first
    ''' field becomes Y and the second becomes X. For example, "D12 L34" gives X = 34 and Y = 12.
    ''' </summary>
    Private Function getToolData(fname$) As Point()
        Dim fs As String = My.Computer.FileSystem.ReadAllText(fname, System.Text.Encoding.Default)
        Dim fs1() As String = Split(fs, vbCrLf)
        Dim toolDatas(6) As Point
        For i As Short = 0 To 6
            Dim s() As String = Split(fs1(i), " ")
            Dim s_L As Single = s(1).Substring(1)
            Dim s_D As String = s(0).Substring(1)

            toolDatas(i).X = s_L
            toolDatas(i).Y = s_D
        Next
        Return toolDatas
    End Function


End Class
