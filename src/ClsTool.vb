''' <summary>
''' Builds the seven-point outlines of the lathe tools and draws them moving over frmMain's picture
''' surfaces. main fills toolData1 from toolShape, and from a user file through getToolData.
''' showTool picks an outline by tool number, shifts it to the current diameter and length, and
''' fills it red on gr, or on gr1 when highSpeed is set. clearTool and hideTool paint over it in the
''' background colour, and moveTool chains show, refresh, wait and clear. The pts field carries the
''' outline chosen by showTool into clearTool and hideTool, so showTool must run first for the same
''' tool.
''' </summary>
Public Class ClsTool

    ''' <summary>
    ''' Shared tool and workpiece sizes in mm. main passes them to toolShape, so a change shows only
    ''' after main runs again.
    ''' </summary>
    Public Shared tB1 As Single = 3                     '后盖长度
    Public Shared tB2 As Single = 3                     '刀背宽度
    Public Shared tL1 As Single = 30                    '刀杆长度
    Public Shared tL2 As Single = 10                    '按下后盖初始位置到刀杆底部距离
    Public Shared tB3 As Single = 1
    Public Shared drD As Single = 20                     '钻孔直径
    Public Shared holeL As Single = 80           '工件内孔长度

    ''' <summary>
    ''' Outline chosen by the last showTool call. Until then it holds seven points at the origin.
    ''' </summary>
    Private pts(6) As Point
    Private movePts(6) As Point                     '跟随移动的刀
    Private movePtsMR(6) As Point
    Private dx As Single
    Private dy As Single
    Private bkcolor As Color = Color.FromArgb(255, 192, 255, 255)    '画笔
    ''' <summary>
    ''' Slots 0 to 12 are filled by main.
    ''' </summary>
    Friend toolData1(13) As toolData


    ''' <summary>
    ''' showTool indexes this list with Val(t) - 1, so tool "3" selects 外园切槽刀. Only t from 1 to 8
    ''' falls inside it.
    ''' </summary>
    Friend Shared selTools() As String = {"90度外园刀", "60度螺纹刀", "外园切槽刀", "30度螺纹刀", "60度内螺纹刀", "90度反向外园刀", _
                                   "内孔切槽刀", "端面切槽刀"}
    Friend Structure toolData
        Dim Numb As Int16
        Dim Name As String
        Dim ArData() As Point
    End Structure

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The built-in tools main() puts in slots 0 to 11; slot 12 is 用户自定义刀.
    ''' </summary>
    Friend Shared toolNames() As String = {"90度外园刀", "60度螺纹刀", "外园切槽刀", "30度螺纹刀", "60度内螺纹刀", "90度反向外园刀", _
                                   "内孔切槽刀", "端面切槽刀", "30度外螺纹刀", "90度内孔刀", "钻头", "反向外园切断刀"}

    ''' <summary>
    ''' Fills toolData1 with the built-in outlines and, when frmTool.strToolName names a file, the
    ''' user's tool in slot 12 (without a file slot 12 is the plain 90度外园刀).
    ''' </summary>
    Public Sub main()
        Dim i As Int16
        ' Slot i gets toolNames(i), so the slot number matches the name's index.
        For i = 0 To 11
            toolData1(i).Numb = i
            toolData1(i).Name = toolNames(i)
            toolData1(i).ArData = toolShape(toolNames(i), tB1, tL1, tB2, tL2, tB3, drD, holeL)
        Next
        toolData1(12).Numb = 12
        toolData1(12).Name = "用户自定义刀"
        ' Slot 12 starts as the plain outline, so it still has a shape when no user file is read
        ' or the file is missing.
        toolData1(12).ArData = toolShape("90度外园刀", tB1, tL1, tB2, tL2, tB3, drD, holeL)
        If frmTool.strToolName <> "" Then getToolData()
    End Sub

    ''' <summary>
    ''' Seven-point outline of a built-in tool in drawing pixels (mm times frmMain.per), tip at 0,0,
    ''' X toward +Z, Y away from the axis (the front side). External tools stand radially (shank
    ''' width l2, length l1); bore tools and the drill lie along Z (length hl + l1, bar d / 2 - b1
    ''' thick, drill diameter d). Unknown names give the 90度外园刀.
    ''' </summary>
    Friend Shared Function toolShape(ByVal name As String, ByVal b1 As Single, ByVal l1 As Single, ByVal b2 As Single, _
                                     ByVal l2 As Single, ByVal b3 As Single, ByVal d As Single, ByVal hl As Single) As Point()
        ' tb is the bore bar thickness and lb its reach. With the defaults, tb = 20 / 2 - 3 = 7
        ' and lb = 80 + 30 = 110.
        Dim w As Single = l2, g As Single = 4 * b1, lb As Single = hl + l1, tb As Single = d / 2 - b1
        ' h is where a flank leaving the b3-wide tip at 15° from vertical reaches the full width
        ' w, giving a 30° included angle. With the defaults, h = (10 - 1) / 2 / tan 15° ≈ 16.8.
        Dim h As Single = (w - b3) / 2 / Math.Tan(15 * Math.PI / 180), q As Single = b1
        Dim v() As Single
        Select Case name
            Case "90度反向外园刀", "反向90度外园刀"
                v = {0, 0, -w / 2, b1 / 2, -w, b1, -w, l1, 0, l1, 0, 2 * b1, 0, b1}
            Case "60度螺纹刀"
                ' A rise of 0.866 over a run of 0.5 puts each flank 30° off vertical, for a 60°
                ' included angle.
                v = {0, 0, w / 4, 0.433 * w, w / 2, 0.866 * w, w / 2, l1, -w / 2, l1, -w / 2, 0.866 * w, -w / 4, 0.433 * w}
            Case "30度螺纹刀", "30度外螺纹刀"
                v = {0, 0, b3 / 2, 0, w / 2, h, w / 2, l1, -w / 2, l1, -w / 2, h, -b3 / 2, 0}
            Case "外园切槽刀"
                v = {0, 0, b2, 0, b2, g, w, g, w, l1, 0, l1, 0, g}
            Case "反向外园切断刀"
                v = {0, 0, -b2, 0, -b2, 2 * g, -w, 2 * g, -w, l1, 0, l1, 0, 2 * g}
            Case "端面切槽刀"
                v = {0, 0, g + w, 0, g + w, l1, g, l1, g, b2, 0, b2, 0, b2 / 2}
            Case "90度内孔刀"
                v = {0, 0, 2 * b1, -b1, lb, -b1, lb, -b1 - tb, 0, -b1 - tb, 0, -b1, 0, -b1 / 2}
            Case "60度内螺纹刀"
                ' Each flank runs q across and 1.732 * q down, 30° off vertical, for a 60° point.
                ' Y is negative, so the bar lies on the axis side of the tip.
                v = {0, 0, q, -1.732 * q, lb, -1.732 * q, lb, -1.732 * q - tb, -q, -1.732 * q - tb, -q, -1.732 * q, -q / 2, -0.866 * q}
            Case "内孔切槽刀"
                v = {0, 0, b2, 0, b2, -2 * b1, lb, -2 * b1, lb, -2 * b1 - tb, 0, -2 * b1 - tb, 0, -2 * b1}
            Case "钻头"
                v = {0, 0, 0.3 * d, -d / 2, lb, -d / 2, lb, d / 2, 0.3 * d, d / 2, 0.15 * d, d / 4, 0, 0}
            Case Else '90度外园刀
                v = {0, 0, w / 2, b1 / 2, w, b1, w, l1, 0, l1, 0, 2 * b1, 0, b1}
        End Select
        ' Each pair (v(2i), v(2i+1)) becomes point i, scaled to pixels and rounded to whole pixels
        ' by the Point fields.
        Dim p(6) As Point
        For i As Int16 = 0 To 6
            p(i).X = v(2 * i) * frmMain.per
            p(i).Y = v(2 * i + 1) * frmMain.per
        Next
        Return p
    End Function

    Public Sub showTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim i As Int16

        For i = 0 To 12
            ' The first slot whose name matches is used. If none matches, pts keeps its previous
            ' outline.
            If toolData1(i).Name = selTools(Val(t) - 1) Then
                pts = toolData1(i).ArData
                Exit For
            End If
        Next

        ' Radius, not diameter, sets the height: Dnow = 40, offHD = 10, per = 2 gives dy = (20 +
        ' 10) * 2 = 60.
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per


        For i = 0 To UBound(movePts)
            movePts(i).X = pts(i).X + dx
            movePts(i).Y = pts(i).Y + dy
            movePtsMR(i).X = movePts(i).X
            ' This reflects across the axis line y = offHD * per. With that line at 20, a point at
            ' y = 60 maps to 2 * 20 - 60 = -20.
            movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
        Next

        '画刀之前，要先按背景色画！
        Select Case hindTool
            Case False
                If Not highSpeed Then
                    frmMain.gr.FillPolygon(Brushes.Red, movePts) 'gr向底设备传递像素，使用Tolls刀具在底设备上移动。
                    Dim pn As New Pen(bkcolor, 2)
                    pn.Alignment = Drawing2D.PenAlignment.Inset
                    frmMain.gr.DrawPolygon(pn, movePtsMR)
                    pn.Dispose()
                Else
                    frmMain.gr1.FillPolygon(Brushes.Red, movePts)
                    Dim pn As New Pen(bkcolor, 2)
                    pn.Alignment = Drawing2D.PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(pn, movePtsMR)
                    pn.Dispose()
                End If

            Case True
                If Not highSpeed Then
                    frmMain.gr.FillPolygon(Brushes.Red, movePtsMR)
                    Dim pn As New Pen(bkcolor, 2)
                    pn.Alignment = Drawing2D.PenAlignment.Inset
                    frmMain.gr.DrawPolygon(pn, movePts)
                    pn.Dispose()
                Else
                    frmMain.gr1.FillPolygon(Brushes.Red, movePtsMR)
                    Dim pn As New Pen(bkcolor, 2)
                    pn.Alignment = Drawing2D.PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(pn, movePts)
                    pn.Dispose()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Erases by tracing the outline in the background colour without filling it. It uses a 3-pixel
    ''' inset pen on gr or a 2-pixel outset pen on gr1, matching the pen showTool used on that
    ''' surface.
    ''' </summary>
    Public Sub clearTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim i As Int16

        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        Select Case hindTool
            Case False
                For i = 0 To UBound(movePts)
                    movePts(i).X = pts(i).X + dx
                    movePts(i).Y = pts(i).Y + dy
                Next
                Dim pn As Pen
                If Not highSpeed Then
                    pn = New Pen(bkcolor, 3)
                    pn.Alignment = Drawing2D.PenAlignment.Inset
                Else
                    pn = New Pen(bkcolor, 2)
                    pn.Alignment = Drawing2D.PenAlignment.Outset
                End If
                If Not highSpeed Then
                    frmMain.gr.DrawPolygon(pn, movePts)
                Else
                    frmMain.gr1.DrawPolygon(pn, movePts)
                End If
                pn.Dispose()

            Case True
                For i = 0 To UBound(movePts)
                    movePts(i).X = pts(i).X + dx
                    movePts(i).Y = pts(i).Y + dy
                    movePtsMR(i).X = movePts(i).X
                    movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
                Next
                Dim pn As Pen
                If Not highSpeed Then
                    pn = New Pen(bkcolor, 3)
                    pn.Alignment = Drawing2D.PenAlignment.Inset
                Else
                    pn = New Pen(bkcolor, 2)
                    pn.Alignment = Drawing2D.PenAlignment.Outset
                End If
                If Not highSpeed Then
                    frmMain.gr.DrawPolygon(pn, movePtsMR) 'gr向底设备传递像素，使用Tolls刀具在底设备上移动。
                Else
                    frmMain.gr1.DrawPolygon(pn, movePtsMR)
                End If
                pn.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' If reset turns true during the wait, the method returns before clearTool, so the tool stays
    ''' drawn. The picture is refreshed only at normal speed.
    ''' </summary>
    Public Sub moveTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        If reset Then Exit Sub
        showTool(t, Dnow, Lnow)

        If Not highSpeed Then
            frmMain.PictureBox1.Refresh()
        End If

        ' The tool stays visible for speedStep + 1 rounds of event processing, and this sets the
        ' animation pace.
        For j As Int16 = 0 To speedStep
            My.Application.DoEvents()
            If reset Then Exit Sub
        Next

        clearTool(t, Dnow, Lnow)
    End Sub
    ''' <summary>
    ''' Unlike clearTool, this fills the whole polygon in the background colour, so the red interior
    ''' is covered too.
    ''' </summary>
    Public Sub hideTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim i As Int16


        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per

        For i = 0 To UBound(movePts)
            movePts(i).X = pts(i).X + dx
            movePts(i).Y = pts(i).Y + dy
            movePtsMR(i).X = movePts(i).X
            movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
        Next

        Dim sb As New SolidBrush(bkcolor)
        Select Case hindTool
            Case False
                If Not highSpeed Then
                    frmMain.gr.FillPolygon(sb, movePts) 'gr向底设备传递像素，使用Tolls刀具在底设备上移动。
                Else
                    frmMain.gr1.FillPolygon(sb, movePts)
                End If
            Case True
                If Not highSpeed Then
                    frmMain.gr.FillPolygon(sb, movePtsMR)
                Else
                    frmMain.gr1.FillPolygon(sb, movePtsMR)
                End If
        End Select
        sb.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the same mapping as dy in showTool. The result type is left open, so it comes back as
    ''' Object.
    ''' </summary>
    Public Function D2Y(ByVal dnc As Single)
        D2Y = (dnc / 2 + frmMain.offHD) * frmMain.per
    End Function

    ''' <summary>
    ''' Uses the same mapping as dx in showTool: (Lnc + offL) * per.
    ''' </summary>
    Public Function L2X(ByVal Lnc As Single)
        L2X = (Lnc + frmMain.offL) * frmMain.per
    End Function

    Private Sub getToolData()
        '读取用户数据，取代内置的十二种刀，只是刀数据不一样，其他都一样。

        If Not IO.File.Exists(frmTool.strToolName) Then
            MsgBox("自定义刀具文件:" & frmTool.strToolName & vbCrLf & "不存在！以普通外园车刀代替用户自定义刀具。")
            Exit Sub
        End If
        ' The file is read with the system's default ANSI code page.
        Dim t1 As String = My.Computer.FileSystem.ReadAllText(frmTool.strToolName, System.Text.Encoding.Default)
        Dim ts1() As String = Split(t1, vbCrLf)

        Dim toolD(6) As Point

        Dim jj As Int16
        Dim xx As Single
        Dim yy As String
        For jj = 0 To 6
            ' Each of the first seven lines must hold at least two space-separated words.
            ' Otherwise the indexing throws. The first character of each word is skipped.
            Dim ts2() As String = Split(ts1(jj), " ")
            xx = CType(ts2(1).Substring(1), Single)
            yy = ts2(0).Substring(1)
            ' The second word gives X and the first gives Y, so a line "a2 b5" sets X = 5 and Y =
            ' 2. These values are not multiplied by frmMain.per, unlike the built-in outlines.
            toolD(jj).X = xx
            toolD(jj).Y = yy
        Next

        toolData1(12).ArData = toolD
    End Sub
End Class
