''' <summary>
''' Holds one project's settings in shared fields and moves them between the forms, a .prj data file
''' and a readable process sheet. readData collects blank sizes, the program path, the NC type, the
''' tool layout and the cutting direction from frmMain, the tool classes and the tool-position
''' forms. saveFile writes those fields as labelled lines to prjName. readFile parses the same lines
''' back by position and pushes the blank values and user tool paths into the forms, so the line
''' order in saveFile and readFile must change together. saveTxtFile turns the fields, plus tlnmTxt,
''' mySay, wpName and subPrgLines set elsewhere, into a text sheet at prjTxtName.
''' </summary>
Public Class ClsPrj
    Public Shared subPrgName As String = ""
    Public Shared tlnm As String = ""
    Public Shared tlnmTxt As String = ""

    Public Shared subPrgLines As String = ""
    Public Shared blkD As String
    Public Shared blkD1 As String
    Public Shared blkL As String
    Public Shared blkL1 As String
    Public Shared blkPer As String
    Public Shared ZZero As String
    Public Shared prjName As String
    Public Shared prjTxtName As String
    Public Shared prgName As String
    Public Shared NcTp As String
    Public Shared doTime As String
    Public Shared tType As String
    Public Shared tTypeName As String
    Public Shared tName() As String
    Public Shared tLx() As String
    Public Shared tLy() As String
    Public Shared tb1 As String
    Public Shared tl1 As String
    Public Shared tb2 As String
    Public Shared tl2 As String
    Public Shared tb3 As String
    Public Shared drd As String
    Public Shared holel As String
    Public Shared ZZeroType As Short
    Public Shared wpName As String
    Public Shared mySay As String
    Public Shared PrjExist As Boolean
    Public Shared userTool As String
    Public Shared userToolB As String
    Public Shared hindCutting As Boolean 'false顺向加工，true逆（或反）向加工
    ''' <summary>
    ''' Tool count kept as a string and converted wherever it is used. readData raises it to 4 for
    ''' tool type 1 and otherwise leaves it as it was, so the value carries over between calls.
    ''' </summary>
    Public Shared Tmax As String = "1"

    Public Shared prgNameIsFull As Boolean = True 'True表示ClsPrj中所有涉及到名称的，全部是绝对路径，
    'false表示是相对路径，所以在存盘的时候，也需要从相对路径转换为绝对路径
    Public Shared Sub readData()
        ' Copies the form values into the shared fields as text, and derives ZZeroType and the
        ' per-tool arrays from them.
        blkD = frmMain.bDn
        blkD1 = frmMain.bDn_in
        blkL = frmMain.bLn
        blkL1 = frmMain.bLn_in
        blkPer = frmMain.per
        ZZero = frmMain.offL
        prgName = frmMain.frmPrg1.prgFileName

        If Not prgNameIsFull Then
            Dim myStartupPath As String = Application.StartupPath
            ' Cuts the startup path and the separator after it. For example, a startup path of 6
            ' characters skips 7 characters. prgName must begin with the startup path for this to
            ' work.
            prgName = prgName.Substring(myStartupPath.Length + 1)
        End If
        NcTp = My.Settings.ncType
        blkPer = frmMain.per
        ' blkL and ZZero are strings converted implicitly to Short, which rounds them. The checks
        ' run in order, and a later match overrides an earlier one. With blkL "50": ZZero "50"
        ' gives ZZ 0 and type 1; ZZero "0" gives type 2; ZZero "48" gives ZZ 2 and type 3. Any
        ' other pair leaves the previous ZZeroType in place.
        Dim ZZ As Short = blkL - ZZero
        If ZZ = 0 Then ZZeroType = 1
        If ZZero = 0 Then ZZeroType = 2
        If ZZ = 2 Then ZZeroType = 3
        tType = frmToolsType.toolsType
        ' Rounds the time to one decimal and stores it as text for the NCType line.
        doTime = Math.Round(frmTime.allTime, 1)
        If tType = 1 Then
            Tmax = 4
        End If
        ' The arrays get Tmax entries. For example, Tmax "1" gives index 0 only, and 4 gives
        ' indexes 0 to 3.
        ReDim tName(Tmax - 1)
        ReDim tLx(Tmax - 1)
        ReDim tLy(Tmax - 1)

        For I As Short = 0 To Tmax - 1

            ' Tool type 0 has no positions, so X and Y are stored as 0. A tType other than 0, 1 or
            ' 2 leaves the entries as Nothing.
            Select Case tType
                Case 0
                    tName(I) = ClsTool.selTools(I)
                    tLx(I) = 0
                    tLy(I) = 0
                Case 1
                    tName(I) = ClsTool_a.selTools(I)
                    tLx(I) = frmTLocate.TLocate(I).X
                    tLy(I) = frmTLocate.TLocate(I).Y
                Case 2
                    tName(I) = ClsTool_b.selTools(I)
                    tLx(I) = frmTLocatePD.TLocate(I).X
                    tLy(I) = frmTLocatePD.TLocate(I).Y
            End Select

        Next
        Select Case tType
            Case 0
                tTypeName = "其他"
            Case 1
                tTypeName = "四方刀架"
            Case 2
                tTypeName = "排刀"
        End Select
        ' Cleared first so that a project that is not type 2 does not keep a second tool from an
        ' earlier call.
        userToolB = "" '只有排刀有第二把用户刀具
        Select Case tType
            Case 0
                tb1 = ClsTool.tB1
                tl1 = ClsTool.tL1
                tb2 = ClsTool.tB2
                tl2 = ClsTool.tL2
                tb3 = ClsTool.tB3
                drd = ClsTool.drD
                holel = ClsTool.holeL
                userTool = frmTool.strToolName '将前设置的用户刀具数据文件名存为userTool
            Case 1
                tb1 = ClsTool_a.tB1
                tl1 = ClsTool_a.tL1
                tb2 = ClsTool_a.tB2
                tl2 = ClsTool_a.tL2
                tb3 = ClsTool_a.tB3
                drd = ClsTool_a.drD
                holel = ClsTool_a.holeL
                userTool = frmTool.strToolName '将前设置的用户刀具数据文件名存为userTool
            Case 2
                tb1 = ClsTool_b.tB1
                tl1 = ClsTool_b.tL1
                tb2 = ClsTool_b.tB2
                tl2 = ClsTool_b.tL2
                tb3 = ClsTool_b.tB3
                drd = ClsTool_b.drD
                holel = ClsTool_b.holeL
                userTool = frmTool_B.strToolNameA '将前设置的用户刀具数据文件名存为userTool
                userToolB = frmTool_B.strToolNameB '将前设置的用户刀具数据文件名存为userToolB
        End Select
        hindCutting = hindTool '将前设置的加工方向值传给全局变量

    End Sub
    Public Shared Sub saveFile() '将数据存盘在*.prj文件
        Dim coding As System.Text.Encoding = System.Text.Encoding.Default
        Dim ff As New System.IO.StreamWriter(prjName, False, coding)
        Dim s1, s2, s3, s4, s5 As String
        Dim s, sLx, sLy As String
        ' Fields are separated by single spaces because readFile splits this line on spaces. The
        ' values land at indexes 1 to 6, the label "ZZeroType:" at 7 and its value at 8. A value
        ' that contains a space would shift every index after it.
        s1 = "Blank: " & blkD & " " & blkD1 & " " & blkL & " " & blkL1 & " " & blkPer & " " & ZZero & " ZZeroType: " & ZZeroType & vbCrLf
        s2 = "ProgramName: " & prgName & vbCrLf
        s = "isFullPath: " & prgNameIsFull & vbCrLf
        ' readFile takes only index 1 (the NC type) from this line. The time after the full-width
        ' semicolon is not read back.
        s3 = "NCType: " & NcTp & " ；Time: " & doTime & vbCrLf
        s4 = "ToolsType: " & tType & vbCrLf

        ' The names are joined with spaces and a line break follows the last one. Four names A, B,
        ' C and D give "A B C D". These three lines carry no label, so readFile copies them from
        ' index 0.
        tlnm = ""
        For n As Short = 0 To Tmax - 1
            If n = Tmax - 1 Then
                tlnm = tlnm & tName(n) & vbCrLf
            Else
                tlnm = tlnm & tName(n) & " "
            End If
        Next
        sLx = ""
        For n As Short = 0 To Tmax - 1
            If n = Tmax - 1 Then
                sLx = sLx & tLx(n) & vbCrLf
            Else
                sLx = sLx & tLx(n) & " "
            End If
        Next
        sLy = ""
        For n As Short = 0 To Tmax - 1
            If n = Tmax - 1 Then
                sLy = sLy & tLy(n) & vbCrLf
            Else
                sLy = sLy & tLy(n) & " "
            End If
        Next


        s5 = "ToolData: " & tb1 & " " & tl1 & " " & tb2 & " " & tl2 & " " & tb3 & " " & drd & " " & holel & vbCrLf
        Dim tlNm1, tlNm2 As String '分别用来保存第一把刀和第二把刀的url
        '在前面语句，已经东各国将菜单中选择的6种刀具形式的值赋于全局变量userTool，userToolB
        '下面先检已经选择，再将数据入存。如果未选择，则该字符串不存，避免在调用时，用FileExit
        If (tType = 0 Or tType = 1) AndAlso Not userTool = "" Then
            tlNm1 = userTool & vbCrLf
        End If
        If tType = 2 Then
            If Not userTool = "" Then   '如果第一把刀，则将userTool定义的数据存入，
                tlNm1 = userTool & vbCrLf
            End If
            If Not (userTool = "") And Not (userToolB = "") Then
                tlNm1 = userTool & vbCrLf
                tlNm2 = userToolB & vbCrLf
            End If
        End If
        ' tlNm1 and tlNm2 still end with their line break. The Substring cut keeps it and removes
        ' only the leading startup path.
        If Not prgNameIsFull Then
            Dim myStartupPath As String = Application.StartupPath
            If Not tlNm1 = "" Then
                tlNm1 = tlNm1.Substring(myStartupPath.Length + 1)
            End If
            If Not tlNm2 = "" Then
                tlNm2 = tlNm2.Substring(myStartupPath.Length + 1)
            End If
        End If
        ' An unassigned string is Nothing, and VB treats Nothing = "" as True. So a missing path
        ' becomes the marker NO, which readFile checks for.
        If tlNm1 = "" Then
            tlNm1 = "NO" & vbCrLf
        End If
        If tlNm2 = "" Then
            tlNm2 = "NO" & vbCrLf
        End If

        ff.Write(s1 & s2 & s & s3 & s4 & tlnm & sLx & sLy & s5 & tlNm1 & tlNm2)
        ' The label ends in a full-width colon followed by an ASCII space, so splitting on spaces
        ' puts the Boolean text at index 1.
        ff.Write("CuttingIsHind： " & hindCutting & vbCrLf)
        ff.Close()

    End Sub

    ''' <summary>
    ''' Writes the readable sheet in numbered sections. Project, program, subprogram and tool paths
    ''' are reduced to bare file names through FileInfo.Name.
    ''' </summary>
    Public Shared Sub saveTxtFile()
        Dim pFn As System.IO.FileInfo
        Dim prjName1 As String
        Dim sPrgName1 As String

        ' A project that has not been saved yet gets a placeholder label instead of a file name.
        If prjName Is Nothing Then
            prjName1 = "未创建"
        Else
            pFn = My.Computer.FileSystem.GetFileInfo(prjName)
            prjName1 = pFn.Name
        End If
        pFn = My.Computer.FileSystem.GetFileInfo(prgName)
        Dim prgName1 As String = pFn.Name

        If Not subPrgName = "" Then
            pFn = My.Computer.FileSystem.GetFileInfo(subPrgName)
            sPrgName1 = pFn.Name
        Else
            sPrgName1 = ""
        End If


        Dim coding As System.Text.Encoding = System.Text.Encoding.Default
        Dim ff As New System.IO.StreamWriter(prjTxtName, False, coding)
        ff.Write(Space(40) & "数控工艺指导文件" & vbCrLf)
        ff.Write(Space(39) & "******************" & vbCrLf)
        ff.Write("《一》说明与提示：" & vbCrLf)
        ff.Write(mySay & vbCrLf & vbCrLf)
        ff.Write("《二》工件图号与名称：" & wpName & vbCrLf & vbCrLf)

        Dim NC As String
        ' NcTp is text compared with integer cases through implicit conversion. A value outside 0
        ' to 8 leaves NC as Nothing, which & writes as empty text.
        Select Case NcTp
            Case 0
                NC = "GSK980"
            Case 1
                NC = "GSK928"
            Case 2
                NC = "华中世纪星"
            Case 3
                NC = "西门子801/802"
            Case 4
                NC = "Fanuc Oi"
            Case 5
                NC = "Fanuc OTD"
            Case 6
                NC = "凯恩帝（KND）"
            Case 7
                NC = "ISO标准数控系统"
            Case 8
                NC = "GSK928TEa"
        End Select
        ff.Write("《三》适用数控系统：" & NC & vbCrLf & vbCrLf)

        ff.Write("《四》刀具安装方式：" & tTypeName & vbCrLf & vbCrLf)
        ff.Write("《五》刀具编号及刀具名称：" & vbCrLf)
        ff.Write(Space(4) & tlnmTxt & vbCrLf)
        ' Contains returns a Boolean, and comparing it with Nothing means comparing with False. So
        ' this branch runs when the tool list text lacks the user-tool marker. It overwrites the
        ' shared userTool and userToolB fields, and saveFile also reads these.
        If tlnmTxt.Contains("用户自定义刀") = Nothing Then
            userTool = "无"
            If tType = 2 Then
                userToolB = "无"
            End If
        End If
        Dim userToolName As String '定义一个类似于prgname的刀具数据名称
        Dim userToolNameB As String
        ' When the placeholder was set above, GetFileInfo(...).Name returns the placeholder text
        ' itself, so that text is printed as the name.
        If Not userTool = "" Then
            pFn = My.Computer.FileSystem.GetFileInfo(userTool)
            userToolName = pFn.Name
            If tType = 2 Then
                ff.Write(Space(4) & "用户自定义刀A：" & userToolName & vbCrLf)
            Else
                ff.Write(Space(4) & "用户自定义刀：" & userToolName & vbCrLf)
            End If

        End If
        If Not userToolB = "" Then
            pFn = My.Computer.FileSystem.GetFileInfo(userToolB)
            userToolNameB = pFn.Name
            ff.Write(Space(4) & "用户自定义刀B：" & userToolNameB & vbCrLf)
        End If
        ff.Write(vbCrLf)
        ff.Write("《六》适用毛坯尺寸：" & vbCrLf)
        ff.Write(Space(4) & "外径：" & blkD & Space(5) & "长度：" & blkL & Space(5) & "内孔：" & blkD1 & vbCrLf & vbCrLf)

        Dim fixedPos As String
        ' Only type 2, where the Z offset is 0, is labelled as the left end face. Types 1 and 3,
        ' and an unset type, are all labelled as the right end face.
        If ZZeroType = 2 Then
            fixedPos = "工件左端面"
        Else
            fixedPos = "工件右端面"
        End If
        ff.Write("《七》Z轴方向零点位置：" & fixedPos & vbCrLf & vbCrLf)

        ff.Write("《八》单件加工时间：" & doTime & "秒" & vbCrLf & vbCrLf)

        ff.Write("《九》模拟加工的项目文件名称：" & prjName1 & vbCrLf & vbCrLf)

        ff.Write("《十》数控主程序文件名称：" & prgName1 & vbCrLf)

        ff.Write(Space(4) & "主程序文件内容：" & vbCrLf)
        ' The main program text comes from frmMain.clsRunPrg1, while the subprogram text comes
        ' from the subPrgLines field.
        ff.Write(frmMain.clsRunPrg1.prgLines & vbCrLf & vbCrLf)
        If subPrgName = "" Then
            ff.Write("《十一》数控子程序文件：无" & vbCrLf)
        Else
            ff.Write("《十一》数控子程序文件名称：" & sPrgName1 & vbCrLf)
            ff.Write(Space(4) & "子程序文件内容：" & vbCrLf)
            ff.Write(subPrgLines & vbCrLf & vbCrLf)

        End If
        ff.Write(Space(55) & "数控程序员：______________" & vbCrLf)

        ' Date.Today is formatted by the current culture.
        ff.Write(Space(55) & "文件创建日期：" & Date.Today & Space(5) & vbCrLf)
        ff.Write(Space(55) & "（此文件由《数控车模拟精灵》软件创建）" & vbCrLf)


        ff.Close()

    End Sub
    Public Shared Sub readFile() '将从硬盘*.prj文件中读取线数据到项目全局变量中
        Dim temp() As String '定义一个String类型的自动长度的数据文件
        ' The parser splits on single spaces. ReadFields returns the fields of the next line, and
        ' ReadLine returns the raw line, which keeps paths with spaces intact.
        Dim prjF As New Microsoft.VisualBasic.FileIO.TextFieldParser(prjName, System.Text.Encoding.Default)
        With prjF
            Dim myDS(0) As String '定义一个自动长度的数据文件
            myDS(0) = " "
            .SetDelimiters(myDS)
            temp = prjF.ReadFields '依次逐行读入prjF中所有数据，保存在temp
            '这种格式可读入不同长度的行数据。
        End With
        blkD = temp(1)
        blkD1 = temp(2)
        blkL = temp(3)
        blkL1 = temp(4)
        blkPer = temp(5)
        ZZero = temp(6)
        ZZeroType = CShort(temp(8)) '取出车刀原始位置的类型号

        Dim s As String '直接读取prgName的全路径，有测试不能正全路径，需再处理
        Dim s1 As String
        ' The 13 characters are the length of "ProgramName: ". For example, "ProgramName: a.nc"
        ' has 17 characters, and Right keeps the last 4, "a.nc".
        s = prjF.ReadLine '新辟一行,读取prgName，但包括了'ProgramName: '的头字长13个字符
        '下面语句的作用把'ProgramName: '的头字长13个字符去掉，只保留目录（非绝对，相对路径）
        prgName = Right(s, s.Length - 13) '绝对路径+前缀13
        '下面这行语句，读取'isFullPath: True
        temp = prjF.ReadFields
        ' saveFile wrote the Boolean with &, which produces "True" or "False".
        If temp(1) = "True" Then
            prgNameIsFull = True
        Else
            prgNameIsFull = False
            '下面两行语句，将相对路径转化为绝对路径，默认shtr与NcPrgName在同一目录中
            s1 = Application.StartupPath
            ' Undoes the stripping done in readData by prefixing the startup path and a backslash.
            prgName = s1 & "\" & prgName
        End If
        temp = prjF.ReadFields
        NcTp = temp(1)
        temp = prjF.ReadFields
        tType = temp(1)
        temp = prjF.ReadFields
        '以下是用户自己选择刀具4把，刀具号，位置X,位置Y三类数据，转存于三个数组tName，tLx，tLy
        ReDim tName(UBound(temp))
        ' Each array is sized from the number of fields on its line, so Tmax is not needed here,
        ' and readFile does not update it.
        For n1 As Short = 0 To UBound(temp)
            tName(n1) = temp(n1)
        Next
        temp = prjF.ReadFields()
        ReDim tLx(UBound(temp))
        For n2 As Short = 0 To UBound(temp)
            tLx(n2) = temp(n2)
        Next
        temp = prjF.ReadFields()
        ReDim tLy(UBound(temp))
        For n3 As Short = 0 To UBound(temp)
            tLy(n3) = temp(n3)
        Next
        '以上3段语句，将4把刀具的名称保存在tName，将4把刀具的XY坐标保存在数组tLx和tLy
        temp = prjF.ReadFields
        ' Index 0 holds the label "ToolData:", so the seven values start at index 1.
        tb1 = temp(1)
        tl1 = temp(2)
        tb2 = temp(3)
        tl2 = temp(4)
        tb3 = temp(5)
        drd = temp(6)
        holel = temp(7)
        s1 = prjF.ReadLine ' 读入第一行用户自定义刀具名称
        ' NO means no user tool was stored. Any other line is a path, made absolute in the same
        ' way as prgName when the project uses relative paths.
        If Not s1 = "NO" Then
            If prgNameIsFull = False Then
                '下面两行语句，将相对路径转化为绝对路径，默认shtr与NcPrgName在同一目录中
                s = Application.StartupPath
                s1 = s & "\" & s1

            End If
            '必须将求的刀具道路径直接存入到全局变量frmTool.strToolName
            '方便类ClsTool.readToolsData能将userTool的刀具数据文件读入
            If tType = 2 Then '进一步的，当读入的类型是排刀时，仅读入A刀
                frmTool_B.strToolNameA = s1
            Else
                frmTool.strToolName = s1
            End If
        End If
        s1 = prjF.ReadLine ' 读入第二行用户自定义刀具名称
        If Not s1 = "NO" Then
            If prgNameIsFull = False Then
                '下面两行语句，将相对路径转化为绝对路径，默认shtr与NcPrgName在同一目录中
                s = Application.StartupPath
                s1 = s & "\" & s1
            End If
            frmTool_B.strToolNameB = s1
        End If
        temp = prjF.ReadFields()
        ' CBool parses the "True" or "False" text written by saveFile.
        hindTool = CBool(temp(1)) '将读入的刀具方向赋于全局变量hindTool.
        prjF.Close()
        ' Only the blank values are pushed back to frmMain. The other fields stay in ClsPrj for
        ' their callers.
        frmMain.bDn = blkD
        frmMain.bDn_in = blkD1
        frmMain.bLn = blkL
        frmMain.bLn_in = blkL1
        frmMain.per = blkPer
        frmMain.offL = ZZero
    End Sub

End Class
