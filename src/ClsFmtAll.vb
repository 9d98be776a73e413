' Formats and checks program text made of words that are an address letter and a value, such as G
' codes. main calls setData to load the token lists. It then calls doSpace, which collapses
' spaces, splits run-together words on each line, and passes the joined text to dospace2 and
' dospace3 to space keywords, math symbols and comparison operators. CheckPrg then walks the
' formatted lines word by word and sends each word to checkG, checkL or checkOther by its address
' letter, showing a message box and setting checkErr for each bad word. The token lists and vMark
' are shared state read by these steps, so setData must run before the rest.
Imports System.Math

Public Class ClsFmtAll
    Public FStr As String
    Public checkErr As Boolean
    ''' <summary>
    ''' Each list is a space-separated string that the methods below split into tokens. setData is
    ''' the overridable place where they are assigned, and this class assigns none of them.
    ''' </summary>
    Friend keywordStr, goodG, cantG, funcStr, LinearStr, otherStr, compStr, mathStr, vMark As String

    Sub New(prgStr As String)
        Me.FStr = prgStr
    End Sub
    ''' <summary>
    ''' Returns the formatted text. Because FStr goes to doSpace by reference, FStr is left holding
    ''' only the space-collapsed text, while the checks run on the fully formatted result and only
    ''' add messages and checkErr.
    ''' </summary>
    Public Function main() As String
        setData()
        main = doSpace(FStr)
        CheckPrg(main)
    End Function
    ''' <summary>
    ''' Empty here; main calls it before any formatting, so an override can assign the token lists
    ''' and vMark.
    ''' </summary>
    Friend Overridable Sub setData()

    End Sub
    Public Function doSpace(ByRef fstr As String) As String
        Dim letr As String = "", letrIn As Boolean, i As Integer
        ' Collapses each run of spaces into one. letrIn records that the previous character was a
        ' space.
        For i = 0 To fstr.Length - 1
            If fstr(i) <> " " Then
                letr = letr & fstr(i)
                letrIn = False
            Else
                If letrIn = False Then
                    letr = letr & fstr(i)
                End If
                letrIn = True
            End If
        Next
        fstr = letr

        ' Larr has one slot per line. An empty line leaves its slot unset, and arr2Str drops it
        ' unless it is the first slot, in which case the result starts with a line break.
        Dim arr() As String = Split(fstr, vbNewLine), Larr(UBound(arr)) As String, i2 As Int16, i3 As Int16
        For i2 = 0 To UBound(arr)           '判断每一行
            If arr(i2) = "" Then Continue For
            arr(i2) = Trim(arr(i2))
            If Left(arr(i2), 1) = "/" Or Left(arr(i2), 1) = "(" Or Left(arr(i2), 1) = ";" Then
                Larr(i2) = arr(i2)                      '自身不做处理，只一起转换
            Else
                ' The first two characters are copied as they are and the last is appended after
                ' the loop, so only inner characters are tested. A space goes before a letter that
                ' starts a new word when the character before it is a digit or ']': G1X2Z3 becomes
                ' G1 X2 Z3.
                Larr(i2) = Left(arr(i2), 2)             '尝试将所有第3字符后面的KEY前加入空格
                For i3 = 3 To arr(i2).Length - 1
                    If isAdressNew(Mid(arr(i2), i3, 1), Mid(arr(i2), i3 + 1, 1)) Then
                        If (Asc(Mid(arr(i2), i3 - 1, 1)) >= 48 And Asc(Mid(arr(i2), i3 - 1, 1)) <= 57) Or Mid(arr(i2), i3 - 1, 1) = "]" Then
                            Larr(i2) = Larr(i2) & " " & Mid(arr(i2), i3, 1)     '字母前一位是数字，加上空格，这种情况出现这个工具误判
                        Else
                            Larr(i2) = Larr(i2) & Mid(arr(i2), i3, 1)
                        End If
                    Else
                        Larr(i2) = Larr(i2) & Mid(arr(i2), i3, 1)
                    End If
                Next
                ' A line of two characters or fewer is already whole from Left; a 3-character line
                ' has no loop pass and gets its last character here.
                If arr(i2).Length > 2 Then Larr(i2) = Larr(i2) & Right(arr(i2), 1) '加入最后一个字符
                ' A trailing ; always ends up with one space before it, so G1X2; becomes G1 X2 ;.
                If Right(arr(i2), 1) = ";" AndAlso Right(arr(i2), 2) <> " ;" Then Larr(i2) = Left(Larr(i2), Larr(i2).Length - 1) & " ;"
            End If
        Next
        Dim s As String = "", s2 As String
        ' dospace2 returns the text unchanged here and serves as an overridable step before
        ' dospace3.
        s = arr2Str(Larr) : s2 = dospace2(s)

        s2 = dospace3(s2)
        Return s2
    End Function

    ''' <summary>
    ''' Same steps as doSpace, except that clineCounter packs non-empty lines into consecutive
    ''' slots, so blank lines vanish, including a leading one that doSpace would keep as a leading
    ''' line break.
    ''' </summary>
    Public Function doSpace1(ByRef fstr As String) As String    'For V2,不加空格
        Dim letr As String = "", letrIn As Boolean, i As Integer
        For i = 0 To fstr.Length - 1
            If fstr(i) <> " " Then
                letr = letr & fstr(i)
                letrIn = False
            Else
                If letrIn = False Then
                    letr = letr & fstr(i)
                End If
                letrIn = True
            End If
        Next
        fstr = letr

        Dim arr() As String = Split(fstr, vbNewLine), Larr(UBound(arr)) As String, i2 As Int16, i3 As Int16, clineCounter As Short = -1
        For i2 = 0 To UBound(arr)           '判断每一行
            If arr(i2) = "" Then Continue For
            clineCounter += 1 : arr(i2) = Trim(arr(i2))
            If Left(arr(i2), 1) = "/" Or Left(arr(i2), 1) = "(" Or Left(arr(i2), 1) = ";" Then
                Larr(clineCounter) = arr(i2)                      '自身不做处理，只一起转换
            Else
                Larr(clineCounter) = Left(arr(i2), 2)           '尝试，不加空格 
                For i3 = 3 To arr(i2).Length - 1                '可能原写法是G1X2Z3
                    If isAdressNew(Mid(arr(i2), i3, 1), Mid(arr(i2), i3 + 1, 1)) Then
                        If (Asc(Mid(arr(i2), i3 - 1, 1)) >= 48 And Asc(Mid(arr(i2), i3 - 1, 1)) <= 57) Or Mid(arr(i2), i3 - 1, 1) = "]" Then
                            Larr(clineCounter) = Larr(clineCounter) & " " & Mid(arr(i2), i3, 1)     '字母前一位是数字，加上空格，这种情况出现这个工具误判
                        Else
                            Larr(clineCounter) = Larr(clineCounter) & Mid(arr(i2), i3, 1)
                        End If
                    Else
                        Larr(clineCounter) = Larr(clineCounter) & Mid(arr(i2), i3, 1)
                    End If
                Next
                If arr(i2).Length > 2 Then Larr(clineCounter) = Larr(clineCounter) & Right(arr(i2), 1) '加入最后一个字符
                If Right(arr(i2), 1) = ";" AndAlso Right(arr(i2), 2) <> " ;" Then Larr(clineCounter) = Left(Larr(clineCounter), Larr(clineCounter).Length - 1) & " ;"
            End If
        Next
        Dim s As String = "", s2 As String
        s = arr2Str(Larr) : s2 = dospace2(s)

        s2 = dospace3(s2)
        Return s2
    End Function
    ''' <summary>
    ''' Joins with line breaks, skipping empty or unset entries after the first; the first entry is
    ''' always taken, even when empty.
    ''' </summary>
    Friend Function arr2Str(ByVal arr() As String) As String
        Dim s As String = "":       '还原成行的表示
        For i2 As Int16 = 0 To UBound(arr)
            If i2 = 0 Then
                s = arr(i2)
            Else
                If arr(i2) <> "" Then s = s & vbNewLine & arr(i2)
            End If
        Next
        Arr2Str = s
    End Function
    Friend Overridable Function dospace2(ByVal prgTxt As String) As String
        dospace2 = prgTxt
    End Function
    ''' <summary>
    ''' Works on each line in three passes, each reading one list: keywordStr words get a space on
    ''' both sides, mathStr symbols lose any space beside them, and compStr operators after IF or
    ''' WHILE get a space on both sides.
    ''' </summary>
    Friend Overridable Function dospace3(ByVal prgTxt As String) As String
        Dim arr() As String = Split(keywordStr), Larr() As String = Split(prgTxt, vbCrLf),
        larr3(UBound(Larr)) As String, l1, l2, index1, index2, start, j As Int16, arr2() As String,
        i, index, index3, index4 As Int16

        For i = 0 To UBound(Larr)
            For j = 0 To UBound(arr)
                ' Every keyword of the line is spaced, except one that ends a longer word (IF in
                ' ENDIF). Replace acts on every occurrence of that keyword in the line.
                index1 = InStr(Larr(i), arr(j))
                If ncType = "0" And arr(j) = "GOTO" Then Continue For
                If index1 > 0 Then
                    If index1 > 1 AndAlso isAdress(Mid(Larr(i), index1 - 1, 1)) Then Continue For
                    If index1 > 1 AndAlso Mid(Larr(i), index1 - 1, 1) <> " " Then
                        Larr(i) = Replace(Larr(i), arr(j), " " & arr(j))
                    End If
                    ' Searched again because the inserted space moved the keyword one place right.
                    ' With GOTO, IF[#1GT2]GOTO5 becomes IF[#1GT2] GOTO5, then IF[#1GT2] GOTO 5.
                    index1 = InStr(Larr(i), arr(j))
                    If index1 + Len(arr(j)) - 1 = Len(Larr(i)) OrElse Mid(Larr(i), index1 + Len(arr(j)), 1) = " " Then Continue For
                    Larr(i) = Replace(Larr(i), arr(j), arr(j) & " ")
                End If
            Next
        Next

        arr2 = Split(mathStr)       '处理数学符号两边加空格
        For index3 = 0 To UBound(Larr)
            For index4 = 0 To UBound(arr2)
                ' Only the first occurrence is tested, but Replace then strips the space from
                ' every occurrence of that symbol in the line; with + in mathStr, #1 + 2 becomes
                ' #1+ 2, then #1+2.
                index = InStr(Larr(index3), arr2(index4))
                If index > 1 Then
                    If Mid(Larr(index3), index - 1, 1) = " " Then Larr(index3) = Replace(Larr(index3), " " & arr2(index4), arr2(index4))
                    index = InStr(Larr(index3), arr2(index4))
                    If Mid(Larr(index3), index + Len(arr2(index4)), 1) = " " Then Larr(index3) = Replace(Larr(index3), arr2(index4) & " ", arr2(index4))
                End If
            Next
        Next

        '处理比较符号前后加空格
        arr2 = Split(compStr)
        For l1 = 0 To UBound(Larr)
            ' IF is found ignoring case, WHILE only in upper case.
            index1 = InStr(1, Larr(l1), "IF", CompareMethod.Text) : start = 0
            index2 = InStr(Larr(l1), "WHILE")
            If index1 > 0 Then start = index1
            ' If a line holds both IF and WHILE, the scan for comparison operators starts after
            ' WHILE, so the LE inside the word WHILE is not taken for one.
            If index2 > 0 Then start = index2 + 5

            If start > 0 Then
                For l2 = 0 To UBound(arr2)
                    index3 = InStr(start, Larr(l1), arr2(l2), CompareMethod.Text)
                    ' An operator is spaced only when its first match from start lies past
                    ' position 4 and past where WHILE begins.
                    If index3 > 4 And index3 > index2 Then
                        If Mid(Larr(l1), index3 - 1, 1) <> " " Then
                            ' Replace with a start position returns only the text from start on,
                            ' so the part before start is put back in front. With GT in compStr,
                            ' IF[#1GT2] becomes IF[#1 GT2], then IF[#1 GT 2].
                            Larr(l1) = Left(Larr(l1), start - 1) & Replace(Larr(l1), arr2(l2), " " & arr2(l2), start)
                        End If
                        index3 = InStr(start, Larr(l1), arr2(l2))
                        If Mid(Larr(l1), index3 + Len(arr2(l2)), 1) <> " " Then
                            Larr(l1) = Left(Larr(l1), start - 1) & Replace(Larr(l1), arr2(l2), arr2(l2) & " ", start)
                        End If
                    End If
                Next
            End If
        Next

        dospace3 = arr2Str(Larr)
    End Function
    ''' <summary>
    ''' 检查程序是否有未知关键词，检测到并提示；不改变FStr，只检查
    ''' </summary>
    ''' <param name="fstr"></param>
    ''' <remarks></remarks>
    Public Overridable Sub CheckPrg(ByRef fstr As String)
        ' Line and word numbers in messages are 1-based positions after splitting on line breaks.
        ' Lines holding IF, WHILE, END, GOTO, SQRT, % or =, and lines starting with /, O, ( or ;,
        ' are not checked.
        Dim arr() As String = Split(fstr, vbCrLf),
            gArr() As String, keyWord() As String = Split(keywordStr),
            l1 As Int16, adress As String, j As Int16, k, p, z As Int16
        For l1 = 0 To UBound(arr)
            If arr(l1) = "" Then Continue For
            If Left(arr(l1), 1) = "/" Or Left(arr(l1), 1) = "O" Then Continue For
            If Left(arr(l1), 1) = "/" Or Left(arr(l1), 1) = "(" Then Continue For
            If InStr(arr(l1), "IF") > 0 Then Continue For      'IF语句跳过
            If InStr(arr(l1), "WHILE") > 0 Then Continue For        'WHILE语句跳过
            If InStr(arr(l1), "END") > 0 Then Continue For      'END语句跳过
            If InStr(arr(l1), "GOTO") > 0 Then Continue For      'GOTO语句跳过
            If InStr(arr(l1), "SQRT") > 0 Then Continue For      'SQRT语句跳过
            If InStr(arr(l1), "#") > 0 And InStr(arr(l1), "=") > 0 Then Continue For     '自定义变量语句跳过
            If arr(l1) = "" Then Continue For
            If Left(arr(l1), 1) = "/" Or Left(arr(l1), 1) = ";" Or Left(arr(l1), 1) = "(" Then Continue For

            If InStr(arr(l1), "%") > 0 Then Continue For    '自定义语句，暂时添加自定义语句方法，方括号中，以@开头的过滤掉不解析
            If InStr(arr(l1), "=") > 0 Then Continue For
            gArr = Split(arr(l1))
            ' A word equal to any keyword jumps to label 102, which ends the check of the whole
            ' line rather than just that word; label 101 moves on to the next word.
            For j = 0 To UBound(gArr)              '逐个取得G代码，单行只取第一个possible G代码
                For k = 0 To UBound(keyWord)
                    If gArr(j) = keyWord(k) Then GoTo 102
                Next
                adress = Left(gArr(j), 1)
                If adress = ";" Then Exit For       '注释后面的忽略
                ' The first character is the address and the rest of the word is its value, which
                ' the check methods receive separately.
                If adress = "G" Then
                    checkG(gArr(j).Substring(1), l1, j)
                    Continue For
                End If
                Dim lcom() As String = Split(LinearStr)
                For p = 0 To UBound(lcom)
                    If adress = lcom(p) Then
                        checkL(gArr(j).Substring(1), l1, j, adress)
                        GoTo 101    '跳头，等同continue for
                    End If
                Next

                Dim gcom() As String = Split(otherStr)
                For z = 0 To UBound(gcom)
                    If adress = gcom(z) Then
                        checkOther(gArr(j).Substring(1), l1, j, adress)
                        GoTo 101    '跳头，等同continue for
                    End If
                Next

                MsgBox("错误！未知代码：第" & l1 + 1 & "行，第" & j + 1 & "个字段处：" & adress & gArr(j).Substring(1))
                ' Only True is ever assigned to checkErr in this class, so once set it stays set
                ' here.
                checkErr = True
101:        Next
102:    Next
    End Sub
    Friend Overridable Sub checkG(ByVal gNum As String, ByVal i As Int16, ByVal j As Int16)
        ' Three outcomes: a value in goodG passes silently, a value in cantG only shows a notice
        ' and leaves checkErr alone, and any other value is an error. Matching is by exact text,
        ' so 01 and 1 are different entries unless both are listed.
        If Not IsNumeric(gNum) Then
            MsgBox("错误：第" & i + 1 & "行，第" & j + 1 & "个字段处：G" & gNum)
            checkErr = True : Exit Sub
        End If
        Dim gArr() As String = Split(goodG), i2 As Int16,
            gArr2() As String = Split(cantG), i3 As Int16
        For i2 = 0 To UBound(gArr)
            If gNum = gArr(i2) Then Exit Sub
        Next
        For i3 = 0 To UBound(gArr2)
            If gNum = gArr2(i3) Then MsgBox("本模拟系统目前不支持:G" & gNum & "，程序可以运行，该指令将被忽略") : Exit Sub
        Next
        MsgBox("无效G指令：G" & gNum & "；第" & i + 1 & "行，第" & j + 1 & "个字段处")
        checkErr = True : Exit Sub
    End Sub
    Friend Overridable Sub checkL(ByVal gNum As String, ByVal i As Int16, ByVal j As Int16, ByVal adr As String)
        '基本检查是否是字母开头，开头应该是地址
        If Not IsNumeric(gNum) Then
            ' A non-numeric value still passes when it starts with vMark, either directly or after
            ' - or [.
            If Left(gNum, 1) = vMark Or Left(gNum, 2) = "-" & vMark Or Left(gNum, 2) = "[" & vMark Then Exit Sub
            MsgBox("错误：第" & i + 1 & "行，第" & j + 1 & "个字段处：" & adr & gNum)
            checkErr = True : Exit Sub
        End If
    End Sub
    Friend Overridable Sub checkOther(ByVal gNum As String, ByVal i As Int16, ByVal j As Int16, ByVal adr As String)
        '基本检查是否是字母开头，开头应该是地址
        If Not IsNumeric(gNum) Then
            ' Unlike checkL, no vMark form is accepted here; any non-numeric value is an error.
            MsgBox("错误：第" & i + 1 & "行，第" & j + 1 & "个字段处：" & adr & gNum)
            checkErr = True : Exit Sub
        End If
    End Sub

    Friend Overridable Function isAdress(ByRef c As String) As Boolean
        ' Only the first character is tested. dospace3 uses this to recognise a keyword that ends
        ' a longer word.
        If (Asc(c) >= 65 And Asc(c) <= 90) Or c = ";" Then
            isAdress = True
        Else
            isAdress = False
        End If
    End Function
    Private Function isAdressNew(ByRef c As String, ByVal c2 As String) As Boolean
        ' In X2Y3 the Y qualifies. The O of GOTO5 also qualifies, but doSpace adds no space
        ' because the T before it is not a digit or ].
        If Asc(c) >= 65 And Asc(c) <= 90 Then
            If IsNumeric(c2) Or c2 = vMark Or c2 = "-" Or c2 = "[" Or c2 = "(" Then
                isAdressNew = True
            Else
                isAdressNew = False
            End If
        Else
            isAdressNew = False
        End If
    End Function
End Class
