''' <summary>
''' 各数控系统的程序格式化与检查：每个系统一个ClsFmtAll子类，只在setData中填写该系统的代码表。
''' goodG：解释程序执行的G代码（01与1两种写法）；cantG：该系统有、本模拟系统忽略的G代码（只提示）；
''' LinearStr：可带坐标或变量的地址；otherStr：其余地址；keywordStr、compStr、mathStr：宏语句用词。
''' </summary>
Partial Class ClsFmtAll
    ''' <summary>
    ''' 按数控系统(MdlVar.ncType)取得格式化类，编号同ClsRunPrg：5、6、7及其他用GSK980。
    ''' </summary>
    Public Shared Function ofNcType(ByVal nc As Short, ByVal prgStr As String) As ClsFmtAll
        ' nc 1, 2, 3, 4 and 8 each get their own table. 0, 5, 6, 7 and any other value, negative
        ' or too large included, fall through to ClsFmt980, so an unknown setting still gets a
        ' formatter rather than Nothing.
        Select Case nc
            Case 1 : Return New ClsFmt928(prgStr)
            Case 2 : Return New ClsFmtHnc(prgStr)
            Case 3 : Return New ClsFmtSms(prgStr)
            Case 4 : Return New ClsFmtFanuc(prgStr)
            Case 8 : Return New ClsFmt928TEa(prgStr)
            Case Else : Return New ClsFmt980(prgStr)
        End Select
    End Function
End Class

''' <summary>
''' GSK980TDb(0、5、6、7)：G65 H宏指令、#变量、IF/WHILE（GOTO不加空格，单独的GOTO12须连写）。
''' </summary>
Public Class ClsFmt980
    Inherits ClsFmtAll
    Sub New(prgStr As String)
        MyBase.New(prgStr)
    End Sub
    Friend Overrides Sub setData()
        ' Each code below 10 is listed in both spellings, 3 and 03, so a block written either way
        ' is found. This table is the same as ClsFmtFanuc's goodG; the two differ only in cantG
        ' and keywordStr.
        goodG = "0 00 1 01 2 02 3 03 4 04 28 30 32 50 65 70 71 72 73 75 76 90 92 94 98 99"
        cantG = "5 05 10 11 20 21 31 33 34 36 37 40 41 42 54 55 56 57 58 59 74 96 97"
        LinearStr = "X Z U W R I K F P Q H A B C D E J V Y"
        otherStr = "N M S T L"
        keywordStr = "WHILE IF THEN DO"
        compStr = "GT GE LT LE EQ NE AND OR"
        mathStr = "+ - * / ="
        vMark = "#"
    End Sub
End Class

''' <summary>
''' FANUC 0i(4)：G65 P宏程序调用、#变量、IF [..] GOTO/THEN、WHILE [..] DO/END。
''' </summary>
Public Class ClsFmtFanuc
    Inherits ClsFmtAll
    Sub New(prgStr As String)
        MyBase.New(prgStr)
    End Sub
    Friend Overrides Sub setData()
        goodG = "0 00 1 01 2 02 3 03 4 04 28 30 32 50 65 70 71 72 73 75 76 90 92 94 98 99"
        cantG = "10 11 17 18 19 20 21 31 34 40 41 42 52 53 54 55 56 57 58 59 66 67 74 96 97"
        LinearStr = "X Z U W R I K F P Q H A B C D E J V Y"
        otherStr = "N M S T L"
        ' Unlike ClsFmt980's list, GOTO is a keyword word of its own here.
        keywordStr = "WHILE IF THEN GOTO DO"
        compStr = "GT GE LT LE EQ NE AND OR"
        mathStr = "+ - * / ="
        vMark = "#"
    End Sub
End Class

''' <summary>
''' GSK928(1)：没有变量和宏语句；M98 P L调用程序内的子程序。
''' </summary>
Public Class ClsFmt928
    Inherits ClsFmtAll
    Sub New(prgStr As String)
        MyBase.New(prgStr)
    End Sub
    Friend Overrides Sub setData()
        goodG = "0 00 1 01 2 02 3 03 4 04 28 30 33 50 71 72 75 90 92 94 98 99"
        cantG = "20 21 22 26 27 29 32 40 41 42 73 74 76 80 96 97"
        LinearStr = "X Z U W R I K P E F"
        otherStr = "N M S T L"
        keywordStr = ""
        compStr = ""
        mathStr = ""
        ' This system has no variables, yet vMark is r. That is the same mark frmMain.setNcType
        ' gives myCal_2010 for nc 1 and 8.
        vMark = "r"
    End Sub
End Class

''' <summary>
''' GSK928TEa(8)：r变量（r1=...）、if (..) then .. else ..，比较符只有 &gt; &lt; =。
''' </summary>
Public Class ClsFmt928TEa
    Inherits ClsFmtAll
    Sub New(prgStr As String)
        MyBase.New(prgStr)
    End Sub
    Friend Overrides Sub setData()
        goodG = "0 00 1 01 2 02 3 03 4 04 28 30 33 50 51 71 72 75 90 92 94 98 99 710"
        cantG = "20 21 22 26 27 29 32 40 41 42 73 74 76 80 96 97 720"
        LinearStr = "X Z U W R I K P E F Q"
        otherStr = "N M S T L"
        keywordStr = "if then else"
        ' Only single-character comparison marks are listed; no two-character form such as >= is
        ' listed.
        compStr = "> < ="
        mathStr = "+ - * /"
        vMark = "r"
    End Sub
End Class

''' <summary>
''' 华中世纪星(2)：#变量、IF/ELSE/ENDIF、WHILE/ENDW，G80、G81、G82循环，G90/G91、G94/G95。
''' </summary>
Public Class ClsFmtHnc
    Inherits ClsFmtAll
    Sub New(prgStr As String)
        MyBase.New(prgStr)
    End Sub
    Friend Overrides Sub setData()
        goodG = "0 00 1 01 2 02 3 03 4 04 28 30 32 50 65 71 72 76 80 81 82 90 91 94 95"
        cantG = "17 18 19 20 21 29 36 37 40 41 42 52 53 54 55 56 57 58 59 73 74 75 92 96 97"
        LinearStr = "X Z U W R I K F P Q E C A V H B D J Y"
        otherStr = "N M S T L"
        keywordStr = "ENDIF ENDW ELSE WHILE IF"
        compStr = "GT GE LT LE EQ NE AND OR"
        mathStr = "+ - * / ="
        vMark = "#"
    End Sub
End Class

''' <summary>
''' 西门子801/802(3)：R参数、IF .. GOTOF/GOTOB、LCYC95/LCYC97、RET。比较符只列两个字符的，
''' 因为dospace3逐个替换，单个的 &gt; 会把 &gt;= 拆开；单个的 &gt; &lt; 请写空格。
''' </summary>
Public Class ClsFmtSms
    Inherits ClsFmtAll
    Sub New(prgStr As String)
        MyBase.New(prgStr)
    End Sub
    Friend Overrides Sub setData()
        goodG = "0 00 1 01 2 02 3 03 4 04 33 90 91 94 95"
        cantG = "9 09 17 18 19 22 23 25 26 40 41 42 53 54 55 56 57 58 59 60 64 70 71 74 75 96 97 158 500"
        LinearStr = "X Z U W I K F"
        otherStr = "N M S T D L P H"
        keywordStr = "IF GOTOF GOTOB LCYC95 LCYC97 RET"
        compStr = ">= <= == <>"
        mathStr = "+ - * / ="
        ' R is the variable mark here, and LinearStr has no R address; every other table in this
        ' file lists R in LinearStr.
        vMark = "R"
    End Sub
    ''' <summary>
    ''' 标号（NAME:）不是地址字，检查前去掉；按名调用的子程序（SUBA、KONTUR，同line_SmsNew）也去掉。
    ''' </summary>
    Public Overrides Sub CheckPrg(ByRef fstr As String)
        ' In multiline mode ^ matches at the start of each line, so a label is removed from every
        ' line together with one following space: "LBL1: G01 X10" becomes "G01 X10". The pattern
        ' cannot cross a line break, so the text keeps its line count before it is split on
        ' vbCrLf.
        Dim s() As String = Split(Text.RegularExpressions.Regex.Replace(fstr, "(?m)^[A-Za-z_]\w*: ?", ""), vbCrLf)
        Dim kw() As String = Split(keywordStr)
        For i As Integer = 0 To UBound(s)
            ' Each line is split on single spaces. A word is kept when it is in kw, or when
            ' line_SmsNew.isSubName rejects it, so a keyword such as LCYC95 or RET stays whatever
            ' isSubName says of it. The kept words are rejoined with one space.
            s(i) = Join(Array.FindAll(Split(s(i)), Function(w) Array.IndexOf(kw, w) >= 0 Or Not line_SmsNew.isSubName(w)), " ")
        Next
        ' Joining with vbCrLf gives back one line per source line, so the base check sees the
        ' lines in their original number and order.
        MyBase.CheckPrg(Join(s, vbCrLf))
    End Sub
End Class
