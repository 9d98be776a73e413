' Decides at startup whether the program runs as registered, as a trial, or as a restricted
' learning edition. It compares a serial number and code stored in the registry with a binary data
' file, Elf.dbf, which ClsBinFile reads from the system folder or the local application data
' folder. logFile drives the checks: registry shortcut, then checkReg for first-run and version
' conflicts, then setup of the new data file, then howManyTimes for run counts. The results are
' left in shared flags (ILL, dataErr, isReged, Log) and in thresholds that Bomb and bombA read
' later.
Imports System.IO
Imports System.Math

Public Class CLSLoga

    Public Shared regKey, regKeyVersion As String

    Dim times As Long

    ''' <summary>
    ''' Probability table filled by howManyTimes: 0.05, 0.1, 0.2 and 0.3.
    ''' </summary>
    Public Shared bombPer(3) As Single

    Public Shared dataErr As Short = 0
    ''' <summary>
    ''' 0 means no fault, 1 to 3 rising severity; logFile stops early for 1 and 3 but continues for
    ''' 2.
    ''' </summary>
    Public Shared ILL As Short = 0
    Public Shared firstTimes As Short, SecondTimes As Short, thirdTimes As Short, FourthTimes As Short
    ''' <summary>
    ''' Holds the next run count as text after SNIsOK runs.
    ''' </summary>
    Dim strTimes As String = "1"  'strTimes用于清除次数；

    Shared strSNNumber As String
    Public Shared prgnm, prgnmNew, prgnmOld As String

    Public Shared isReged As Boolean
    Public Shared first50 As Boolean

    ''' <summary>
    ''' Must run before Bomb or bombA are useful, since it sets isReged and, through howManyTimes,
    ''' the count thresholds.
    ''' </summary>
    Public Sub logFile()
        prgnm = Environment.GetFolderPath(Environment.SpecialFolder.System) + "\Elf.dbf"
        prgnmNew = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Elf.dbf"

        prgnmOld = Environment.GetFolderPath(Environment.SpecialFolder.System) + "\simunc.log"

        Dim zhucema As String
        Dim zhuceN As String
        zhucema = GetSetting("CNCLatheElf", "main", "SN", "noSN")    '机器码；
        zhuceN = GetSetting("CNCLatheElf", "main", "regN", "12345")  ' 口令；

        Randomize()

        '5.0版本开始从注册表内读取已经验证的机器码和口令，并作为首要检验条件。
        If zhucema <> "noSN" And zhuceN <> "12345" Then

            ' The code stored in the registry must match regNumber of the stored serial, and the
            ' data file serial must match too. Only then is the program treated as registered and
            ' the remaining checks skipped.
            If zhuceN = regNumber(zhucema) And SNIsOK() Then
                isReged = True '判断已注册状态
                Log = True
                ILL = 0
                Exit Sub
            End If
        End If

        '旧版本日志若存在抹掉之；
        If Dir(prgnmOld, FileAttribute.Normal) <> "" Then
            Kill(prgnmOld)  '抹掉旧文档内容
        End If

        '===============================================
        '去注册表内查找旧的条件相同的首要检验数据，5.0版本开始不完全使用注册表；
        '===============================================
        checkReg()

        ' ILL=2 falls through so the run-count checks still execute; ILL 1 or 3 disables Log and
        ' stops here.
        If ILL = 2 Then
            ILL = 2
        ElseIf ILL > 0 Then
            Log = False
            Exit Sub
        Else

            ' First run: the version and serial are written to the registry, Elf.dbf is copied
            ' from the current directory to the application data path, and the six serial digits
            ' are written into that copy. File.Copy throws if the target already exists.
            If first50 Then   '用光编号内序列时
                wreg()
                System.IO.File.Copy("Elf.dbf", prgnmNew)
                ElfLoc = "Application Data"

                '重新写入新编号写入文件
                Dim sN As Integer
                ' strSNNumber is "SN" plus six digits, so Right 6 yields the numeric part, e.g.
                ' "SN004321" gives 4321.
                sN = Val(Microsoft.VisualBasic.Strings.Right(strSNNumber, 6))
                ClsBinFile.fileName = prgnmNew
                ClsBinFile.writeFile_ModiSn(sN)
                '初始化安装后使用的次数；
                If My.Settings.usedTimes > 1 Then
                    My.Settings.usedTimes = 0
                    My.Settings.Save()
                End If


            ElseIf Not SNIsOK() Then

                MsgBox("数据文件受到非法修改，程序运行可能不正常！errNumber:4。", vbOKOnly, "数控车模拟精灵提示：")
                ILL = 3 : dataErr = 4
            End If

        End If

        '用外部数据比较安装后使用次数　
        howManyTimes()


    End Sub


    Public Sub readTimes(ByVal fn As String)

    End Sub

    ''' <summary>
    ''' Str puts a leading space before positive numbers, hence Trim, then zero-padding to six
    ''' digits. For example 4321 becomes " 4321", then "4321", then "004321", returned as
    ''' "SN004321".
    ''' </summary>
    Public Function sNumber() As String
        Randomize()
        Dim ntrunc As String
        ntrunc = Trim(Left(Str(Int(Rnd(1) * 1000000)), 7))
        If Len(ntrunc) = 5 Then : ntrunc = "0" + ntrunc : End If
        If Len(ntrunc) = 4 Then : ntrunc = "00" + ntrunc : End If
        If Len(ntrunc) = 3 Then : ntrunc = "000" + ntrunc : End If
        If Len(ntrunc) = 2 Then : ntrunc = "0000" + ntrunc : End If
        If Len(ntrunc) = 1 Then : ntrunc = "00000" + ntrunc : End If
        ntrunc = "SN" + ntrunc
        sNumber = ntrunc
    End Function


    ''' <summary>
    ''' Sets ILL, dataErr and first50 for logFile to act on; it does not change ILL when no case
    ''' matches.
    ''' </summary>
    Public Sub checkReg()

        regKey = GetSetting("SimuNcLathe", "main", "ncname", "noWrite")
        regKeyVersion = GetSetting("CNCLatheElf", "main", "version", "noWrite2010")
        Dim strSN As String = GetSetting("SimuNcLathe", "main", "SN", "noSN")

        '5.0 and 5.0以上版本第一种情况；单旧注册表没有新注册表记录就是旧版本；
        If regKeyVersion = "V5.0.0.0" AndAlso Dir(prgnm, FileAttribute.Normal) = "" And Dir(prgnmNew, FileAttribute.Normal) = "" Then

            MsgBox("数据文件受到非法修改，程序运行可能不正常！errNumber:5。", vbOKOnly, "数控车模拟精灵提示：")
            dataErr = 5
            ILL = 3
        End If


        ' The default "noWrite2010" means the version key was never written, i.e. no completed
        ' first run.
        If regKeyVersion = "noWrite2010" Then

            '有老版本文件，无新版本注册表信息，新版本文件也无记录；这是更新过来的用户。已使用
            '　sNumber和　regNumber（　sNumber）进行注册；
            '就不存在新老版本同时运行的情况；
            If Dir(prgnm, FileAttribute.Normal) <> "" Or Dir(prgnmNew, FileAttribute.Normal) <> "" Then
                MsgBox("数据文件受到非法修改，程序运行可能不正常！errNumber:6。", vbOKOnly, "数控车模拟精灵提示：")
                dataErr = 6
                ILL = 3
            Else '无任何新版本的文件记录和新版本注册，大概率是全新使用的用户；
                Dim iyn As Short, zhuy As String
                zhuy = "请确认《数控车模拟精灵》已安装在适当的位置，如果你想把这个软件移动到另一位位置" & vbCrLf
                zhuy = zhuy & "那么请立即退出程序，移动软件的文件夹到你计划好的位置；一旦正式运行后不得再次移动软件！" & vbCrLf
                zhuy = zhuy & "你想继续运行程序请按《是》，退出程序请按《否》。"
                iyn = MsgBox(zhuy, vbYesNo, "数控车模拟精灵提示")
                ' Choosing No terminates the whole program immediately through End.
                If iyn = vbNo Then End
                first50 = True
                strSNNumber = sNumber()
                '旧版或盗版注册表存在但有新版本注册或其他版本的信号，不管是首次运行还是没有根底的用户，
                '都要提示运行大版本不能新老版本同时使用，以免版本对话框打口乱仗；
                If regKey <> "noWrite" Then MsgBox("你已使用V5.0或以上版本，请删除以前旧版本或不再启动旧版本，否则可能引起版本混乱的错误。", vbOKOnly, "数控车模拟精灵提示：")
                ' Overwrites the old SimuNcLathe serial so this warning is not repeated on later
                ' starts.
                If strSN <> "noSN" Then MsgBox("你已使用V5.0或以上版本，请删除以前旧版本或不再启动旧版本，否则可能引起版本混乱的错误。", vbOKOnly, "数控车模拟精灵提示：") : SaveSetting("SimuNcLathe", "main", "SN", "no11")
            End If

        End If



    End Sub

    ''' <summary>
    ''' Writes keys only when the version key is absent, so serial and code are never overwritten.
    ''' The code is stored as "12345", the value logFile treats as unregistered. Any registry
    ''' failure shows a message and ends the program.
    ''' </summary>
    Public Sub wreg()

        On Error GoTo L0
        If regKeyVersion = "noWrite2010" Then

            SaveSetting("CNCLatheElf", "main", "version", "V5.0.0.0")
            SaveSetting("CNCLatheElf", "main", "SN", strSNNumber)
            SaveSetting("CNCLatheElf", "main", "regN", "12345")
            '该程序仍可能被用户重新修改，还需要读LTMAUI文件中的数据，如果本文件不符还要重新写入；

        End If
        Exit Sub
L0:
        MsgBox("系统设置失败！请暂时关闭防病毒程序后重试", vbOKOnly, "数控车模拟精灵提示：")
        End
    End Sub

    Private Sub howManyTimes()
        bombPer(0) = 0.05 : bombPer(1) = 0.1 : bombPer(2) = 0.2 : bombPer(3) = 0.3

        Dim usedT As Short

        Dim isOK As Boolean = SNIsOK()

        ' Thresholds sit 10, 20 and 30 above firstTimes. With firstTimes=30 they are 40, 50 and
        ' 60; times=45 gives ILL=1 and times=62 gives ILL=3.
        SecondTimes = firstTimes + 10
        thirdTimes = firstTimes + 20
        FourthTimes = firstTimes + 30

        ' times comes from the data file via SNIsOK; a gap of more than 5 from the settings
        ' counter is treated as a fault (error 3).
        usedT = Abs(My.Settings.usedTimes - times)

        '首先清除次数有误的错假系统；

        If usedT > 5 Then
            Dim messOne As String
            messOne = "  数据文件受到非法修改，程序运行可能不正常！errNumber:3。如果是由于你" & vbCrLf
            messOne = messOne & "移动了软件的安装目录而引起此故障，请立即退出程序，把文件恢复到原位置。" & vbCrLf
            messOne = messOne & "模拟精灵版本升级也必须安装到原来位置（覆盖老版本文件）！！！"
            MsgBox(messOne, vbOKOnly, "数控车模拟精灵提示：")
            dataErr = 3 : ILL = 3
            Exit Sub
        End If

        If times > firstTimes Then

            If times >= SecondTimes And times < thirdTimes Then
                MsgBox("学习版系统数据异常！errNumber:1。", vbOKOnly, "System data error!")
                Log = False : ILL = 1
            End If

            If times >= thirdTimes And times < FourthTimes Then
                MsgBox("学习版系统数据异常，程序运行可能不正常！errNumber:2。", vbOKOnly, "数控车模拟精灵提示：")
                Log = False : ILL = 2
            End If

            If times >= FourthTimes Then
                MsgBox("学习版系统数据异常，程序运行可能不正常！errNumber:3。", vbOKOnly, "数控车模拟精灵提示：")
                Log = False : ILL = 3
            End If

        End If

        Dim jie As String
        jie = "   你使用本软件已超过专业版试用期，现在起转为学习版，要求登录后使用。" & vbCr
        jie = jie + "你可以在登录窗口输入公共用户名：Guest；口令：CNCLathe Elf 实现登录。" & vbCr
        jie = jie + "学习版功能有一定限制，注册升级到专业版可不必登录并使用全部功能。"

        ' With firstTimes=30, oldTimes 31 to 34 shows the trial-ended notice and clears Log. From
        ' 35 Log is cleared silently, and at or below 30 Log is set.
        If ClsBinFile.oldTimes > firstTimes Then
            If ClsBinFile.oldTimes > firstTimes And ClsBinFile.oldTimes <= firstTimes + 4 Then
                MsgBox(jie, vbOKOnly, "数控车模拟精灵提示：")
                Log = False
            ElseIf ClsBinFile.oldTimes > firstTimes + 4 Then
                Log = False
            End If
        Else
            Log = True
        End If



        '=========================================================
        'START VERSION 2014
        '=========================================================
        Dim leftUsed As Short

        ' Warns during the last 10 trial runs. For example firstTimes=30 and oldTimes=25 reports 5
        ' runs left; negative values give no warning.
        leftUsed = firstTimes - ClsBinFile.oldTimes

        If leftUsed <= 10 And leftUsed >= 0 Then

            Dim messOne = "专业版试用期即将到期，你还可以使用" & Str(leftUsed) & "次；" & vbCrLf

            messOne = messOne & "到期后将转为学习版,以下功能将受限制：" & vbCrLf
            messOne = messOne & "加工时间计算、用户自定义刀具、宏程序、" & vbCrLf
            messOne = messOne & "复合循环、四方刀架转动、排刀换刀功能等。" & vbCrLf
            messOne = messOne & "需要注册升级到专业版的用户请与作者联系；" & vbCrLf
            messOne = messOne & "详见主菜单 《帮助》->《关于注册》。"

            MsgBox(messOne, vbOKOnly, "数控车模拟精灵提示：")

        End If
        '=========================================================
        'START VERSION 2014
        '=========================================================


    End Sub

    ''' <summary>
    ''' Returns False when neither data file exists. Otherwise it reads the file chosen by is2012New
    ''' and loads firstTimes and times (stored count plus one). The file serial, formatted as "SN"
    ''' plus six digits, must equal the CNCLatheElf SN registry value.
    ''' </summary>
    Public Function SNIsOK() As Boolean


        If Dir(prgnm, FileAttribute.Normal) = "" And Dir(prgnmNew, FileAttribute.Normal) = "" Then
            SNIsOK = False
            Exit Function
        End If

        If is2012New() Then
            ClsBinFile.fileName = prgnmNew
        Else
            ClsBinFile.fileName = prgnm
        End If

        ClsBinFile.readThreeInt32(20810)
        Dim isn As Integer = ClsBinFile.sn
        Dim strSNNow As Object
        strSNNow = "SN" + Format(isn, "000000")
        firstTimes = ClsBinFile.firstTimes
        times = ClsBinFile.oldTimes + 1
        strTimes = Str(times)

        If strSNNow = GetSetting("CNCLatheElf", "main", "SN", "") Then
            SNIsOK = True

        Else
            SNIsOK = False

        End If

    End Function

    ''' <summary>
    ''' Only an 8-character serial is accepted. Its last six digits are reordered (positions 4, 2,
    ''' 0, 5, 3, 1), subtracted from 1000000, and returned in hexadecimal. Any other length shows a
    ''' message and returns an empty string.
    ''' </summary>
    Public Shared Function regNumber(ByVal sNumber As String) As String

        Dim namnm, reg_nm As String
        Dim effect_no As Integer
        Dim chk(6) As Integer

        Select Case Len(sNumber)
            Case 8
                sNumber = Microsoft.VisualBasic.Strings.Right(sNumber, 6)
                namnm = sNumber(4) + sNumber(2) + sNumber(0) + sNumber(5) + sNumber(3) + sNumber(1)
                effect_no = 1000000 - CDbl(namnm)
                reg_nm = Hex(effect_no)
            Case Else
                MsgBox("It is wrong!")
                reg_nm = ""
        End Select
        regNumber = reg_nm
        Exit Function
    End Function

    Public Shared Function regNumber_old(ByVal sNumber As String) As String

        Dim namnm, reg_nm As String
        Dim j, effect_no As Integer
        Dim chk(6) As Integer

        Select Case Len(sNumber)
            Case 8
                sNumber = Microsoft.VisualBasic.Strings.Right(sNumber, 6)
                namnm = ""
                effect_no = 0
                ' Reads five overlapping two-digit windows, so chk(5) stays 0; each value is then
                ' shifted into a character range and weighted by its index.
                For j = 1 To Len(sNumber) - 1
                    chk(j - 1) = Val(Mid(sNumber, j, 2))
                Next j
                For j = 0 To 5
                    If chk(j) < 65 And chk(j) > 6 Then chk(j) = chk(j) + 58
                    If chk(j) <= 6 Then chk(j) = chk(j) + 65
                    If chk(j) > 90 And chk(j) < 97 Then chk(j) = chk(j) + 7

                    namnm = namnm + Chr(chk(j))

                    effect_no = effect_no + chk(j) * j
                Next j
                reg_nm = effect_no
            Case Else
                MsgBox("It is wrong!")
                reg_nm = ""
        End Select
        regNumber_old = reg_nm
        Exit Function
    End Function


    ''' <summary>
    ''' Skipped when the settings counter is below thirdTimes or the program is registered.
    ''' Otherwise it ends the program with probability per, e.g. per=0.1 about one run in ten.
    ''' </summary>
    Public Shared Sub Bomb(ByVal per As Single)
        Dim iy As Single
        Dim ierr As String = "因学习版缺陷引起的系统数据错误，程序将中止运行，请重试？！"
        If My.Settings.usedTimes < thirdTimes Then Exit Sub
        If isReged Then Exit Sub
        Randomize()
        iy = Rnd(1)
        If iy < per Then
            MsgBox(ierr, vbOKOnly, "数控车模拟精灵提示：")
            End
        End If
    End Sub

    ''' <summary>
    ''' Returns True with probability per unless registered; it does not reseed, so it relies on an
    ''' earlier Randomize.
    ''' </summary>
    Public Shared Function bombA(ByVal per As Single) As Boolean
        Dim iy As Single
        If isReged Then bombA = False : Exit Function
        iy = Rnd(1)
        If iy < per Then
            bombA = True
        Else
            bombA = False
        End If

    End Function

    ''' <summary>
    ''' Returns True only when just the application data file exists. When both or neither exist the
    ''' function keeps its default of False, so the system-folder path is used.
    ''' </summary>
    Public Shared Function is2012New() As Boolean
        If Dir(prgnm, FileAttribute.Normal) = "" And Dir(prgnmNew, FileAttribute.Normal) <> "" Then is2012New = True
        If Dir(prgnm, FileAttribute.Normal) <> "" And Dir(prgnmNew, FileAttribute.Normal) = "" Then is2012New = False
    End Function

End Class
