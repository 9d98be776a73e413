''' <summary>
''' Draws and animates a four-station turret tool holder on the main form's drawing surfaces. The
''' tool outlines come from main, and one outline can be read from a user file. T90Data and T45Data
''' turn the current diameter and length into pixel origins and fill the shared point arrays.
''' showTool, hideTool, clearTool, showTool45a and clear45a then paint those arrays in colour, or in
''' bkcolor to erase them. rovTool steps the turret from the station in moveType.mT to a requested
''' one, alternating a 45-degree frame and a square frame with busy-wait pauses, and then shifts
''' moveType's coordinates by the difference between the two stations' offsets.
''' </summary>
Public Class ClsTool_a
    ''' <summary>
    ''' Seven-point outlines (index 0 to 6) for tool shapes and their screen placements;
    ''' movePtsRec45 holds the four corners of the 45-degree diamond. Every T90Data or T45Data call
    ''' overwrites the move* arrays, so each paint call shows what the last data call left.
    ''' </summary>
    Dim pts(6) As Point, movePts(6) As Point, movePtsMR(6) As Point, movePtsRec45(3) As Point
    Dim pts_pre(6) As Point, movePts_pre(6) As Point, pts_next2(6) As Point
    Dim movePts_next2(6) As Point, pts_next3(6) As Point, movePts_next3(6) As Point
    ''' <summary>
    ''' dx and dy are the pixel origin of the current length and radius, recomputed by T90Data and
    ''' T45Data. bkcolor is the erase colour, painted over shapes to remove them.
    ''' </summary>
    Dim dx As Single, dy As Single, bkcolor As Color = Color.FromArgb(255, 192, 255, 255)
    Dim tNowOffX As Single, tNowOffY As Single, tStartOffX As Single, tStartOffY As Single
    Dim tNextOffX As Single, tNextOffY As Single, nextDiffX As Single, nextDiffY As Single
    Dim tNextPreOffX As Single, tNextPreOffY As Single, tNextPre2OffX As Single, tNextPre2OffY As Single
    Dim tPreOffX As Single, tPreOffY As Single, preDiffX As Single, preDiffY As Single
    Dim tNext2Offx As Single, tNext2Offy As Single, next2DiffX As Single, next2DiffY As Single
    Dim tNext3Offx As Single, tNext3Offy As Single, next3DiffX As Single, next3DiffY As Single
    Dim tPre As Int16
    Dim movePts45L(6) As Point, movePts45R(6) As Point, movePts45D(6) As Point
    ''' <summary>
    ''' Busy-wait loop count for each rotation frame, set in rovTool.
    ''' </summary>
    Dim iitt As Long
    '刀具及数据结构
    Friend toolData1(13) As toolData
    ''' <summary>
    ''' Shared sizes passed to ClsTool.toolShape by main; the outlines are stored in toolData1, so a
    ''' change takes effect only after main runs again. In selTools below, turret station n draws
    ''' the tool whose name is entry n-1.
    ''' </summary>
    Public Shared tB1 As Single = 3, tB2 As Single = 3, tL1 As Single = 30, tL2 As Single = 10, tB3 As Single = 1
    Public Shared drD As Single = 20, holeL As Single = 80
    '刀具中文名
    Friend Shared selTools() As String = New String(7) {"90度外园刀", "60度螺纹刀", "外园切槽刀", "30度外螺纹刀",
        "60度内螺纹刀", "90度反向外园刀", "内孔切槽刀", "端面切槽刀"}

    ''' <summary>
    ''' Same outlines as ClsTool (slots 0 to 11, 用户自定义刀 in 12), sized from this class's values.
    ''' </summary>
    Public Sub main()
        Dim i As Int16
        For i = 0 To 11
            toolData1(i).Numb = i
            toolData1(i).Name = ClsTool.toolNames(i)
            toolData1(i).ArData = ClsTool.toolShape(ClsTool.toolNames(i), tB1, tL1, tB2, tL2, tB3, drD, holeL)
        Next
        toolData1(12).Numb = 12
        toolData1(12).Name = "用户自定义刀"
        ' Slot 12 starts with the 90度外园刀 outline, so it still has a shape when no user file is
        ' named or the named file is missing.
        toolData1(12).ArData = ClsTool.toolShape("90度外园刀", tB1, tL1, tB2, tL2, tB3, drD, holeL)
        ' getToolData replaces slot 12's outline only when frmTool.strToolName is non-empty.
        If frmTool.strToolName <> "" Then getToolData()
    End Sub

    ''' <summary>
    ''' Animates turning the turret from the station in moveType.mT to station t, always stepping
    ''' forward through the stations. It then shifts the tool-tip coordinates in moveType and the
    ''' two text boxes by the difference between the two stations' positions.
    ''' </summary>
    Public Sub rovTool(ByVal t As String, ByVal dnow As Single, ByVal lnow As Single)
        ' Past a usage count without registration, shows a message and calls frmMain.ext.
        If My.Settings.usedTimes > CLSLoga.firstTimes Then
            If CLSLoga.isReged = False Then
                MsgBox("学习版不提供四方刀架转动功能！请改用《只显示当前刀》。", , "数控车模拟精灵提示：")
                frmMain.ext()
            End If
        End If

        ' The busy-wait length doubles with each unit of toolRotTime: 0 gives 60000 iterations and
        ' 2 gives 240000.
        iitt = 60000 * 2 ^ frmTLocate.toolRotTime
        Dim strTNow As String = moveType.mT, i As Int16, ITook As Int16, ibok As Int16, iiok As Long
        i = Val(strTNow)
        ' Asking for the station already in place draws nothing and leaves the coordinates
        ' unchanged.
        If Val(t) = i Then Exit Sub

        ' ITook is the first station to pass through, wrapping 4 to 1. ibok is raised by 4 when
        ' the target lies behind ITook, so the loop always counts upward. Example: current 3 and
        ' target 2 give ITook 4 and ibok 6, so j runs 4, 5, 6 and kk becomes 4, 1, 2.
        ITook = i + 1
        If ITook = 5 Then ITook = 1
        ibok = Val(t)
        If ITook > ibok Then ibok = ibok + 4

        ' Erases the tool set as drawn at the starting station before the first frame.
        hideTool(i, dnow, lnow)
        Dim w As Long
        For w = 0 To 1000 Step 1
            My.Application.DoEvents()
        Next
        Dim j As Int16
        For j = ITook To ibok
            Dim kk As Int16 = j Mod 4
            If kk = 0 Then kk = 4
            ' Each step shows the 45-degree intermediate frame toward station kk and erases it,
            ' then shows the square frame with kk in cutting position. Every station but the last
            ' is hidden again before the next step.
            showTool45a(strTNow, kk, dnow, lnow)
            For iiok = 0 To iitt Step 1
                My.Application.DoEvents()
            Next
            clear45a(strTNow, kk, dnow, lnow)
            For w = 0 To 1000 Step 1
                My.Application.DoEvents()
            Next
            showTool(kk, dnow, lnow)
            For iiok = 0 To iitt Step 1
                My.Application.DoEvents()
            Next
            If j < ibok Then
                hideTool(kk, dnow, lnow)
                For w = 0 To 1000 Step 1
                    My.Application.DoEvents()
                Next
            End If

        Next

        ' Diameter changes by twice the stations' Y offset difference because Y is a
        ' radius-direction offset, while length changes once by the X difference. Example: a
        ' target-minus-start Y difference of 3 lowers Dnow by 6. Dnext and Lnext are set to the
        ' new values too.
        moveType.Dnow = moveType.Dnow - 2 * (frmTLocate.TLocate(t - 1).Y - frmTLocate.TLocate(i - 1).Y)
        moveType.Lnow = moveType.Lnow - (frmTLocate.TLocate(t - 1).X - frmTLocate.TLocate(i - 1).X)
        moveType.Dnext = moveType.Dnow
        moveType.Lnext = moveType.Lnow
        frmMain.txtDnow.Text = Str(moveType.Dnow)
        frmMain.txtLnow.Text = Str(moveType.Lnow)
    End Sub

    ''' <summary>
    ''' Paints station t's tool at the cutting position, the three other stations around the turret,
    ''' and then the blue turret square.
    ''' </summary>
    Public Sub showTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim strTNow As String = moveType.mT

        ' Recomputes every placement array, with moveType.mT as the start station and t as the
        ' station in cutting position.
        T90Data(strTNow, t, Dnow, Lnow)
        ' When hindTool is False, the four tools are filled and the mirrored outline is stroked in
        ' bkcolor. When True, only the mirrored copy of the cutting tool is filled and its
        ' unmirrored outline is stroked in bkcolor.
        Select Case hindTool
            Case False
                If highSpeed = False Then
                    frmMain.gr.FillPolygon(Brushes.Red, movePts)
                    frmMain.gr.FillPolygon(Brushes.Red, movePts_pre)
                    frmMain.gr.FillPolygon(Brushes.Red, movePts_next2)
                    frmMain.gr.FillPolygon(Brushes.Red, movePts_next3)
                Else
                    frmMain.gr1.FillPolygon(Brushes.Red, movePts)
                    frmMain.gr1.FillPolygon(Brushes.Red, movePts_pre)
                    frmMain.gr1.FillPolygon(Brushes.Red, movePts_next2)
                    frmMain.gr1.FillPolygon(Brushes.Red, movePts_next3)
                End If
                Dim pdata As New Pen(bkcolor, 2)
                If highSpeed = False Then
                    pdata.Alignment = Drawing2D.PenAlignment.Inset
                    frmMain.gr.DrawPolygon(pdata, movePtsMR)
                Else
                    pdata.Alignment = Drawing2D.PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(pdata, movePtsMR)
                End If
                pdata.Dispose()

            Case True
                If highSpeed = False Then
                    frmMain.gr.FillPolygon(Brushes.Red, movePtsMR)
                Else
                    frmMain.gr1.FillPolygon(Brushes.Red, movePtsMR)
                End If
                Dim pdata As New Pen(bkcolor, 2)
                If highSpeed = False Then
                    pdata.Alignment = Drawing2D.PenAlignment.Inset
                    frmMain.gr.DrawPolygon(pdata, movePts)
                Else
                    pdata.Alignment = Drawing2D.PenAlignment.Outset
                    frmMain.gr1.DrawPolygon(pdata, movePts)
                End If
                pdata.Dispose()
        End Select
        ' Square of side tbSide*per whose top-left corner sits at the start station's offset from
        ' the origin (dx, dy).
        If highSpeed = False Then
            frmMain.gr.FillRectangle(Brushes.Blue, dx + tStartOffX, dy + tStartOffY, frmTLocate.tbSide * frmMain.per, frmTLocate.tbSide * frmMain.per)
        Else
            frmMain.gr1.FillRectangle(Brushes.Blue, dx + tStartOffX, dy + tStartOffY, frmTLocate.tbSide * frmMain.per, frmTLocate.tbSide * frmMain.per)
        End If

        ' Only the gr path is refreshed here; the gr1 path is not.
        If highSpeed = False Then frmMain.PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Erases what showTool draws for the same arguments by filling the four outlines and the
    ''' turret square with bkcolor and stroking the mirrored outline.
    ''' </summary>
    Public Sub hideTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)

        Dim strTNow As String = moveType.mT
        T90Data(strTNow, t, Dnow, Lnow)
        Dim mybrush As New SolidBrush(bkcolor)
        If highSpeed = False Then
            frmMain.gr.FillPolygon(mybrush, movePts)
            frmMain.gr.FillPolygon(mybrush, movePts_pre)
            frmMain.gr.FillPolygon(mybrush, movePts_next2)
            frmMain.gr.FillPolygon(mybrush, movePts_next3)
            frmMain.gr.FillRectangle(mybrush, dx + tStartOffX, dy + tStartOffY, frmTLocate.tbSide * frmMain.per, frmTLocate.tbSide * frmMain.per)
        Else
            frmMain.gr1.FillPolygon(mybrush, movePts)
            frmMain.gr1.FillPolygon(mybrush, movePts_pre)
            frmMain.gr1.FillPolygon(mybrush, movePts_next2)
            frmMain.gr1.FillPolygon(mybrush, movePts_next3)
            frmMain.gr1.FillRectangle(mybrush, dx + tStartOffX, dy + tStartOffY, frmTLocate.tbSide * frmMain.per, frmTLocate.tbSide * frmMain.per)
        End If

        Dim pdata As New Pen(bkcolor, 2)
        If highSpeed = False Then
            pdata.Alignment = Drawing2D.PenAlignment.Inset
            frmMain.gr.DrawPolygon(pdata, movePtsMR)
        Else
            pdata.Alignment = Drawing2D.PenAlignment.Outset
            frmMain.gr1.DrawPolygon(pdata, movePtsMR)
        End If
        mybrush.Dispose()
        pdata.Dispose()

    End Sub
    ''' <summary>
    ''' Builds the square frame. Station tnext's outline goes to the cutting position, and the
    ''' stations before it, after it and two after it are rotated 90, -90 and -180 degrees about the
    ''' turret square's centre.
    ''' </summary>
    Public Sub T90Data(ByVal Tstart As String, ByVal tnext As String, ByVal Dnow As Single, ByVal Lnow As Single)
        '输入的是数控当前直径和长度，w坐标点，
        'Tstart_t数控开始刀号，
        '计算绘图坐标偏移量,用于计算绘图坐标点
        'dx,dy────直径，长度的绘图原点坐标
        '计算新坐标点数值
        Dim i As Int16
        ' Same formulas as D2Y and L2X: radius plus offHD, and length plus offL, each scaled by
        ' per. Example: Dnow 40, offHD 50 and per 2 give dy 140.
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        '计算开始刀位偏移量tstartoffx,y.当前开始刀位是w的1，第二把刀就是w的2.
        '开始刀位
        tStartOffX = frmTLocate.TLocate(Val(Tstart) - 1).X * frmMain.per
        tStartOffY = frmTLocate.TLocate(Val(Tstart) - 1).Y * frmMain.per

        ' tbHf is half the turret square's side in pixels. Adding it to the start-station corner
        ' gives the rotation centre used below.
        Dim tbHf As Single = frmTLocate.tbSide / 2 * frmMain.per
        Dim iint As Int16
        For iint = 0 To 13
            ' Lookup by name; if no slot matches, pts keeps the array from the previous call.
            If toolData1(iint).Name = selTools(Val(tnext) - 1) Then
                pts = toolData1(iint).ArData
                Exit For
            End If
        Next
        '计算下一刀位偏移量tnextoffx,y
        tNextOffX = frmTLocate.TLocate(Val(tnext) - 1).X * frmMain.per
        tNextOffY = frmTLocate.TLocate(Val(tnext) - 1).Y * frmMain.per
        For i = 0 To UBound(movePts)
            ' Shifts the outline by the origin and subtracts the offset between the cutting
            ' station and the start station. Example: station X offsets of 0 and 30 pixels move
            ' the outline 30 pixels left.
            movePts(i).X = pts(i).X + dx - (tNextOffX - tStartOffX)
            movePts(i).Y = pts(i).Y + dy - (tNextOffY - tStartOffY)

            movePtsMR(i).X = movePts(i).X
            ' Mirrors about the line y = offHD*per, so y' = 2*offHD*per - y. Example: offHD 50,
            ' per 2 and y 130 give 70.
            movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
        Next

        '刀45度预铺────排好前一把刀
        '前一把刀
        Dim iiPre As Int16 = Val(tnext) - 1
        ' The previous station wraps from 0 to 4, the next one wraps 5 to 1, and the one after
        ' that wraps by subtracting 4, so all three stay within 1 to 4 for a tnext of 1 to 4.
        If iiPre < 1 Then iiPre = 4
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(iiPre - 1) Then
                pts_pre = toolData1(iint).ArData
                Exit For
            End If
        Next
        preDiffX = frmTLocate.TLocate(iiPre - 1).X * frmMain.per - tNowOffX
        preDiffY = frmTLocate.TLocate(iiPre - 1).Y * frmMain.per - tNowOffY
        tPreOffX = frmTLocate.TLocate(iiPre - 1).X * frmMain.per
        tPreOffY = frmTLocate.TLocate(iiPre - 1).Y * frmMain.per
        For i = 0 To UBound(movePts_pre)
            ' Each neighbour outline is taken relative to its own station offset plus tbHf,
            ' rotated by rev45_X and rev45_Y, then placed around the centre of the start station's
            ' square.
            movePts_pre(i).X = rev45_X(pts_pre(i).X - tPreOffX - tbHf, pts_pre(i).Y - tPreOffY - tbHf, 90) + dx +
                tStartOffX + tbHf
            movePts_pre(i).Y = rev45_Y(pts_pre(i).X - tPreOffX - tbHf, pts_pre(i).Y - tPreOffY - tbHf, 90) + dy +
                tStartOffY + tbHf
        Next

        ' 计算下下一把刀的坐标和当前刀位的坐标
        Dim iiNext As Int16 = tnext + 1
        ' tnext is a String, and "+ 1" converts it to a number, so "3" gives 4, not "31".
        If iiNext = 5 Then iiNext = 1
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(iiNext - 1) Then
                pts_next2 = toolData1(iint).ArData
                Exit For
            End If
        Next
        tNext2Offx = frmTLocate.TLocate(iiNext - 1).X * frmMain.per
        tNext2Offy = frmTLocate.TLocate(iiNext - 1).Y * frmMain.per
        For i = 0 To UBound(movePts_next2)
            movePts_next2(i).X = rev45_X(pts_next2(i).X - tNext2Offx - tbHf, pts_next2(i).Y - tNext2Offy - tbHf, -90) +
                dx + tStartOffX + tbHf
            movePts_next2(i).Y = rev45_Y(pts_next2(i).X - tNext2Offx - tbHf, pts_next2(i).Y - tNext2Offy - tbHf, -90) +
                dy + tStartOffY + tbHf
        Next
        Dim iiNextNext As Int16 = tnext + 2
        If iiNextNext > 4 Then iiNextNext = iiNextNext - 4
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(iiNextNext - 1) Then
                pts_next3 = toolData1(iint).ArData
                Exit For
            End If
        Next
        tNext3Offx = frmTLocate.TLocate(iiNextNext - 1).X * frmMain.per
        tNext3Offy = frmTLocate.TLocate(iiNextNext - 1).Y * frmMain.per
        For i = 0 To UBound(movePts_next3)
            ' An angle of -180 puts the next-but-one station opposite the cutting one.
            movePts_next3(i).X = rev45_X(pts_next3(i).X - tNext3Offx - tbHf, pts_next3(i).Y - tNext3Offy - tbHf, -180) +
                dx + tStartOffX + tbHf
            movePts_next3(i).Y = rev45_Y(pts_next3(i).X - tNext3Offx - tbHf, pts_next3(i).Y - tNext3Offy - tbHf, -180) +
                dy + tStartOffY + tbHf
        Next

    End Sub

    ''' <summary>
    ''' Paints the 45-degree frame: four tools in red and the turret square as a blue diamond, all
    ''' placed by T45Data.
    ''' </summary>
    Public Sub showTool45a(ByVal Tstart As String, ByVal tNext As String, ByVal Dnow As Single, ByVal Lnow As Single)
        '计算不同刀位时T45Data
        '显示当前刀位和下一刀位的刀和铺刀的菱形红色背影
        '输入的是数控当前直径和长度，w坐标点，'Tstart_t数控开始刀号，
        '计算绘图坐标偏移量,用于计算绘图坐标点
        'dx,dy────直径，长度的绘图原点坐标
        '计算新坐标点数值
        T45Data(Tstart, tNext, Dnow, Lnow)
        If highSpeed = False Then
            frmMain.gr.FillPolygon(Brushes.Red, movePts)
            frmMain.gr.FillPolygon(Brushes.Red, movePts45L)
            frmMain.gr.FillPolygon(Brushes.Red, movePts45R)
            frmMain.gr.FillPolygon(Brushes.Red, movePts45D)
            frmMain.gr.FillPolygon(Brushes.Blue, movePtsRec45)
        Else
            frmMain.gr1.FillPolygon(Brushes.Red, movePts45L)
            frmMain.gr1.FillPolygon(Brushes.Red, movePts)
            frmMain.gr1.FillPolygon(Brushes.Red, movePts45R)
            frmMain.gr1.FillPolygon(Brushes.Red, movePts45D)
            frmMain.gr1.FillPolygon(Brushes.Blue, movePtsRec45)
        End If
        If highSpeed = False Then frmMain.PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Erase counterpart of showTool45a; it matches only when given the same arguments, so that
    ''' T45Data rebuilds identical polygons.
    ''' </summary>
    Public Sub clear45a(ByVal Tstart As String, ByVal tNext As String, ByVal Dnow As Single, ByVal Lnow As Single)
        '用当前背景色覆盖菱形区域（擦除红色区域）
        T45Data(Tstart, tNext, Dnow, Lnow)
        Dim mybrush As New SolidBrush(bkcolor)
        If highSpeed = False Then
            frmMain.gr.FillPolygon(mybrush, movePts)
            frmMain.gr.FillPolygon(mybrush, movePts45L)
            frmMain.gr.FillPolygon(mybrush, movePts45R)
            frmMain.gr.FillPolygon(mybrush, movePts45D)
            frmMain.gr.FillPolygon(mybrush, movePtsRec45)
        Else
            frmMain.gr1.FillPolygon(mybrush, movePts45L)
            frmMain.gr1.FillPolygon(mybrush, movePts)
            frmMain.gr1.FillPolygon(mybrush, movePts45R)
            frmMain.gr1.FillPolygon(mybrush, movePts45D)
            frmMain.gr1.FillPolygon(mybrush, movePtsRec45)
        End If
        mybrush.Dispose()
        If highSpeed = False Then frmMain.PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Builds the halfway frame of a turn toward station tnext. The diamond is placed first, then
    ''' the station before tnext at 45 degrees, tnext itself at -45, the station two before it at
    ''' 135 and the one after it at 225, each rotated about the turret square's centre.
    ''' </summary>
    Public Sub T45Data(ByVal Tstart As String, ByVal tnext As String, ByVal Dnow As Single, ByVal Lnow As Single)
        '输入的是数控当前直径和长度，w坐标点，
        'Tstart_t数控开始刀号，
        '计算绘图坐标偏移量,用于计算绘图坐标点
        'dx,dy────直径，长度的绘图原点坐标
        '计算新坐标点数值
        dy = (Dnow / 2 + frmMain.offHD) * frmMain.per
        dx = (Lnow + frmMain.offL) * frmMain.per
        '计算开始刀位偏移量tstartoffx,y.当前开始刀位是w的1，第二把刀就是w的2.
        '开始刀位
        tStartOffX = frmTLocate.TLocate(Val(Tstart) - 1).X * frmMain.per
        tStartOffY = frmTLocate.TLocate(Val(Tstart) - 1).Y * frmMain.per
        tNextOffX = frmTLocate.TLocate(Val(tnext) - 1).X * frmMain.per
        tNextOffY = frmTLocate.TLocate(Val(tnext) - 1).Y * frmMain.per
        '计算下一刀位当前刀位偏移量nextdiffx,y
        nextDiffX = frmTLocate.TLocate(tnext - 1).X * frmMain.per - tNowOffX
        nextDiffY = frmTLocate.TLocate(tnext - 1).Y * frmMain.per - tNowOffY
        Dim i As Int16, j As Int16, iint As Int16, k As Int16
        '画红色背影层
        Dim tbHf As Single = frmTLocate.tbSide / 2 * frmMain.per
        ' The diamond corners sit tbHf*1.414 (half the diagonal) above, right of, below and left
        ' of the square's centre, giving the square turned 45 degrees. Example: tbHf 10 puts the
        ' corners about 14.1 pixels out.
        movePtsRec45(0).X = dx + tStartOffX + tbHf
        movePtsRec45(0).Y = dy + tStartOffY + tbHf - (tbHf * 1.414)
        movePtsRec45(1).X = dx + tStartOffX + tbHf + (tbHf * 1.414)
        movePtsRec45(1).Y = dy + tStartOffY + tbHf
        movePtsRec45(2).X = dx + tStartOffX + tbHf
        movePtsRec45(2).Y = dy + tStartOffY + tbHf + (tbHf * 1.414)
        movePtsRec45(3).X = dx + tStartOffX + tbHf - (tbHf * 1.414)
        movePtsRec45(3).Y = dy + tStartOffY + tbHf

        '计算插入条件下的前一把刀45度坐标
        j = Val(tnext) - 1
        ' Station before tnext, wrapping 0 to 4.
        If j < 1 Then j = 4
        tNextPreOffX = frmTLocate.TLocate(j - 1).X * frmMain.per
        tNextPreOffY = frmTLocate.TLocate(j - 1).Y * frmMain.per
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(j - 1) Then
                pts = toolData1(iint).ArData
                Exit For
            End If
        Next
        For i = 0 To UBound(movePts)
            ' movePtsMR is mirrored from this movePts as in T90Data, but showTool45a and clear45a
            ' do not paint it.
            movePts(i).X = rev45_X(pts(i).X - tNextPreOffX - tbHf, pts(i).Y - tNextPreOffY - tbHf, 45) + dx +
                tStartOffX + tbHf
            movePts(i).Y = rev45_Y(pts(i).X - tNextPreOffX - tbHf, pts(i).Y - tNextPreOffY - tbHf, 45) + dy +
                tStartOffY + tbHf

            movePtsMR(i).X = movePts(i).X
            movePtsMR(i).Y = frmMain.offHD * frmMain.per - (movePts(i).Y - frmMain.offHD * frmMain.per)
        Next

        '计算插入的刀具坐标movePts45L(i)
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(Val(tnext) - 1) Then
                pts = toolData1(iint).ArData
                Exit For
            End If
        Next
        For i = 0 To UBound(movePts45L)
            movePts45L(i).X = rev45_X(pts(i).X - tNextOffX - tbHf, pts(i).Y - tNextOffY - tbHf, -45) + dx +
                tStartOffX + tbHf
            movePts45L(i).Y = rev45_Y(pts(i).X - tNextOffX - tbHf, pts(i).Y - tNextOffY - tbHf, -45) + dy +
                tStartOffY + tbHf
        Next
        k = Val(tnext) - 2
        ' Station two before tnext: 1 gives 3 and 2 gives 4 once 4 is added.
        If k < 1 Then k = k + 4
        tNextPre2OffX = frmTLocate.TLocate(k - 1).X * frmMain.per
        tNextPre2OffY = frmTLocate.TLocate(k - 1).Y * frmMain.per
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(k - 1) Then
                pts = toolData1(iint).ArData
                Exit For
            End If
        Next
        For i = 0 To UBound(movePts45R)
            movePts45R(i).X = rev45_X(pts(i).X - tNextPre2OffX - tbHf, pts(i).Y - tNextPre2OffY - tbHf, 135) + dx +
                tStartOffX + tbHf
            movePts45R(i).Y = rev45_Y(pts(i).X - tNextPre2OffX - tbHf, pts(i).Y - tNextPre2OffY - tbHf, 135) + dy +
                tStartOffY + tbHf
        Next
        ' Station after tnext, wrapping 5 to 1; tNextPre2OffX/Y are reused for this station.
        k = Val(tnext) + 1
        If k > 4 Then k = 1
        tNextPre2OffX = frmTLocate.TLocate(k - 1).X * frmMain.per
        tNextPre2OffY = frmTLocate.TLocate(k - 1).Y * frmMain.per
        For iint = 0 To 13
            If toolData1(iint).Name = selTools(k - 1) Then
                pts = toolData1(iint).ArData
                Exit For
            End If
        Next
        For i = 0 To UBound(movePts45D)
            movePts45D(i).X = rev45_X(pts(i).X - tNextPre2OffX - tbHf, pts(i).Y - tNextPre2OffY - tbHf, 225) + dx +
                tStartOffX + tbHf
            movePts45D(i).Y = rev45_Y(pts(i).X - tNextPre2OffX - tbHf, pts(i).Y - tNextPre2OffY - tbHf, 225) + dy +
                tStartOffY + tbHf
        Next
    End Sub
    ''' <summary>
    ''' Strokes the outlines placed by T90Data, plus the turret square and the mirrored outline,
    ''' with a bkcolor pen that is 3 pixels wide for gr and 2 for gr1. Interiors are not filled.
    ''' </summary>
    Public Sub clearTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim strTNow As String = moveType.mT
        Dim pdata As Pen
        T90Data(strTNow, t, Dnow, Lnow)
        If highSpeed = False Then
            pdata = New Pen(bkcolor, 3)
            pdata.Alignment = Drawing2D.PenAlignment.Inset
        Else
            pdata = New Pen(bkcolor, 2)
            pdata.Alignment = Drawing2D.PenAlignment.Outset
        End If
        If highSpeed = False Then

            frmMain.gr.DrawPolygon(pdata, movePts)
            frmMain.gr.DrawPolygon(pdata, movePts_pre)
            frmMain.gr.DrawPolygon(pdata, movePts_next2)
            frmMain.gr.DrawPolygon(pdata, movePts_next3)
            frmMain.gr.DrawRectangle(pdata, dx + tStartOffX, dy + tStartOffY, frmTLocate.tbSide * frmMain.per, frmTLocate.tbSide * frmMain.per)
        Else
            frmMain.gr1.DrawPolygon(pdata, movePts)
            frmMain.gr1.DrawPolygon(pdata, movePts_pre)
            frmMain.gr1.DrawPolygon(pdata, movePts_next2)
            frmMain.gr1.DrawPolygon(pdata, movePts_next3)
            frmMain.gr1.DrawRectangle(pdata, dx + tStartOffX, dy + tStartOffY, frmTLocate.tbSide * frmMain.per, frmTLocate.tbSide * frmMain.per)
        End If


        If highSpeed = False Then
            pdata.Alignment = Drawing2D.PenAlignment.Inset : frmMain.gr.DrawPolygon(pdata, movePtsMR)
        Else
            pdata.Alignment = Drawing2D.PenAlignment.Outset : frmMain.gr1.DrawPolygon(pdata, movePtsMR)
        End If
        pdata.Dispose()

    End Sub

    ''' <summary>
    ''' Draws station t's tools, waits speedStep+1 message-pump iterations, then strokes over them
    ''' with clearTool. If reset becomes True during the wait, it returns before clearTool and the
    ''' drawing stays in place.
    ''' </summary>
    Public Sub moveTool(ByVal t As String, ByVal Dnow As Single, ByVal Lnow As Single)
        Dim j As Int16
        If reset = True Then Exit Sub
        showTool(t, Dnow, Lnow)
        If highSpeed = False Then frmMain.PictureBox1.Refresh()
        For j = 0 To speedStep
            My.Application.DoEvents()
            If reset = True Then Exit Sub
        Next j
        clearTool(t, Dnow, Lnow)
    End Sub

    ''' <summary>
    ''' Pixel Y for a diameter: half the diameter plus offHD, times per. With no declared type, it
    ''' returns Object. Example: 30 gives (15+offHD)*per.
    ''' </summary>
    Public Function D2Y(ByVal dnc As Single)
        D2Y = (dnc / 2 + frmMain.offHD) * frmMain.per
    End Function

    ''' <summary>
    ''' Pixel X for a length, offset by offL and scaled by per.
    ''' </summary>
    Public Function L2X(ByVal Lnc As Single)
        L2X = (Lnc + frmMain.offL) * frmMain.per
    End Function

    ''' <summary>
    ''' 读取用户自定义刀具数据到刀具数据组中“12”号
    ''' </summary>
    Private Sub getToolData()
        ' Reads seven lines, each holding two space-separated tokens whose first character is
        ' dropped. The second token becomes the point's X and the first its Y, and the resulting
        ' outline replaces slot 12's.
        Dim strFromFile As String, strArr() As String
        If IO.File.Exists(frmTool.strToolName) = False Then
            MsgBox("自定义刀具文件:" & frmTool.strToolName & vbCrLf & "不存在！以普通外园车刀代替用户自定义刀具。")
            Exit Sub
        Else
            ' The text is decoded with the system default encoding and split on CR LF, so a file
            ' with bare LF line ends arrives as a single line.
            strFromFile = My.Computer.FileSystem.ReadAllText(frmTool.strToolName, System.Text.Encoding.Default)
            strArr = Split(strFromFile, vbCrLf)
            '读取自定义刀具数据
            Dim tX As Single, tY As String, p12(6) As Point, i As Int16
            Dim stmp() As String
            ' Fewer than seven lines, or a line without two tokens, raises an index exception.
            ' Non-numeric text fails in the implicit conversion to coordinates.
            For i = 0 To 6
                stmp = Split(strArr(i), " ")
                tX = stmp(1).Substring(1)
                tY = stmp(0).Substring(1)
                p12(i).X = tX
                p12(i).Y = tY
            Next i
            toolData1(12).ArData = p12
        End If
    End Sub
    ''' <summary>
    ''' 2D rotation by ang degrees about the origin; with screen Y pointing down, positive angles
    ''' turn clockwise on screen. Example: (1, 0) at 90 gives about (0, 1). Results are rounded to
    ''' whole pixels when stored in Point fields.
    ''' </summary>
    Private Function rev45_X(ByVal x0 As Double, ByVal y0 As Double, ByVal ang As Double)
        rev45_X = x0 * Math.Cos(ang * Math.PI / 180) - y0 * Math.Sin(ang * Math.PI / 180)
    End Function

    Private Function rev45_Y(ByVal x0 As Double, ByVal y0 As Double, ByVal ang As Double)
        rev45_Y = x0 * Math.Sin(ang * Math.PI / 180) + y0 * Math.Cos(ang * Math.PI / 180)
    End Function
    ''' <summary>
    ''' One tool: Numb is its slot, Name is matched against selTools, and ArData is its seven-point
    ''' outline.
    ''' </summary>
    Friend Structure toolData
        Public Numb As Int16, Name As String, ArData() As Point
    End Structure

End Class
