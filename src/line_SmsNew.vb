''' <summary>
''' 西门子 801/802: G90/G91 (MdlVar.UW), G94/G95, G00-G03 with CR=, G33 Z K, R parameters, labels with
''' GOTOF/GOTOB, subprograms called by name, LCYC95 and LCYC97.
''' </summary>
Public Class line_SmsNew
    Inherits Line_GSK980New
    ''' <summary>
    ''' The contour subprogram of LCYC95, set by _CNAME="name" (ClsG71_Sms loads name.SPF).
    ''' </summary>
    Public Shared cName As String = ""

    Public Overrides Sub Main()
        GOther = "" '功能码置空

        For Each w As String In LineAr
            If Left(w, 7) = "_CNAME=" Or Left(w, 6) = "CNAME=" Then
                cName = Replace(w.Substring(InStr(w, "=")), """", "")
            End If
        Next

        Select Case keyWord
            Case "GetV"
                MacroSmsNew.getVvalue(cmdLine)
                Exit Sub
            Case "IF", "GOTOF", "GOTOB"
                MacroSmsNew.doGoto(LineAr)
                Exit Sub
            Case "LCYC95"
                Dim clsG71_S As New ClsG71_Sms
                clsG71_S.main()
                G7X = 0
                Exit Sub
            Case "LCYC97"
                Dim clsG76_S As New ClsG76_Sms
                clsG76_S.main()
                Exit Sub
            Case "RET"
                endSub()
                Exit Sub
        End Select
        If strM = "17" Then endSub() : Exit Sub

        ' A subprogram is called by its name: L10 P2 runs L10.SPF twice, KONTUR runs KONTUR.SPF.
        Dim subName As String = ""
        If strL <> "" And IsNumeric(strL) Then subName = "L" & strL
        For Each w As String In LineAr
            If isSubName(w) Then subName = w
        Next
        If subName <> "" Then
            Dim subP As Int16 = 1
            If strP <> "" Then subP = Val(strP)
            subprgSms = True
            doSubPrg(subName, subP)
            subprgSms = False
            Exit Sub
        End If

        If strX <> "" Then
            If UW Then
                moveType.Dnext = moveType.Dnow + lookV(strX)
            Else
                moveType.Dnext = lookV(strX)
            End If
            mD = moveType.Dnext
        End If
        If strZ <> "" Then
            If UW Then
                moveType.Lnext = moveType.Lnow + lookV(strZ)
            Else
                moveType.Lnext = lookV(strZ)
            End If
            mL = moveType.Lnext
        End If
        ' CR=5 is parsed as C with the value "R=5".
        If Left(strC, 2) = "R=" Then mR = lookV(strC.Substring(2))
        If Left(strF, 1) = "=" Or Left(strF, 1) = myCal_2010.vMark Then mF = lookV(strF) : setFm0()

        If moveType.Dnow = moveType.Dnext And moveType.Lnow = moveType.Lnext Then
            Exit Sub
        End If

        Select Case mG_1
            Case "00", "01", "02", "03"
                moveType.mvType = mG_1
                If Left(strC, 2) = "R=" Then moveType.Rc = mR
                moveType.main()
                mR = 0
            Case "33"
                ' K is the lead.
                If strK <> "" Then moveType.Fm = lookV(strK)
                moveType.mvType = 4
                moveType.mS = mS
                If mS <= 0 Then
                    MsgBox("车螺纹必须有适当的主轴转速。", , "数控车模拟精灵提示：")
                    Exit Sub
                End If
                moveType.main()
        End Select
    End Sub

    ''' <summary>
    ''' In a subprogram M2 (M02, M30) ends the subprogram, as M17 does, and not the program.
    ''' </summary>
    Public Overrides Sub doCmdLine()
        MyBase.doCmdLine()
        If endPrg And M98 Then endPrg = False : endSub()
    End Sub

    ''' <summary>
    ''' M17, RET or M2: the subprogram's run goes past its last line.
    ''' </summary>
    Private Sub endSub()
        If M98 Then frmMain.clsRunPrg_sub.runNumber = UBound(frmMain.clsRunPrg_sub.prgLns)
    End Sub

    Public Overrides Sub findG(ByVal Gcode As String)
        Select Case Gcode
            Case "00", "0"
                mG_1 = "00"
            Case "01", "1"
                mG_1 = "01"
            Case "02", "2"
                mG_1 = "02"
            Case "03", "3"
                mG_1 = "03"
            Case "33"
                mG_1 = "33"
            Case "90"
                UW = False
            Case "91"
                UW = True
            Case "94"
                mG_98 = "98"
            Case "95"
                mG_98 = "99"
        End Select
    End Sub

    ''' <summary>
    ''' A subprogram name: two capital letters, then capitals, digits or _ (ClsFmtSms.CheckPrg passes these too).
    ''' </summary>
    Friend Shared Function isSubName(ByVal w As String) As Boolean
        Return w Like "[A-Z][A-Z]*" And Not w Like "*[!A-Z0-9_]*"
    End Function

    ''' <summary>
    ''' A number, or X=R1, X=R1+2: the R-parameter expression is worked out by MacroSmsNew.
    ''' </summary>
    Private Function lookV(ByVal strTmp As String) As Single
        If Left(strTmp, 1) = "=" Then strTmp = strTmp.Substring(1)
        If IsNumeric(strTmp) Then Return CSng(strTmp)
        Return MacroSmsNew.calFml(strTmp)
    End Function

    Friend Overrides Sub setData()
        keyWords = "IF GOTOF GOTOB LCYC95 LCYC97 RET"
    End Sub

    ''' <summary>
    ''' A new run starts in G90; the line object of a subprogram (M98 set) keeps the mode.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If Not M98 Then UW = False
    End Sub
    Public Sub New(ByVal _cmdLine As String)
        MyBase.New()
        If Not M98 Then UW = False
        cmdLine = _cmdLine
        doCmdLine()
    End Sub
End Class
