''' <summary>
''' Produces the tool moves for a stock-removal turning cycle whose contour is held in a separate
''' .SPF file. main records the start point, getData parses that file into G71Data_1, and cycle
''' settings are read from hzV. Then the roughing generator (ClsG71_2010), the contour-following
''' finish pass (runG70) or both run, and the tool rapids back to the start. getData must run first,
''' since both passes read G71Data_1. Every move goes through the shared Dnext, Lnext and mvType
''' fields and moveType.main, and a reset ends the cycle at the next check.
''' </summary>
Public Class ClsG71_Sms
    Inherits ClsG71_Hnc
    ''' <summary>
    ''' Roughing (G01) feed from hzV(111); in mode 99, main multiplies it by lineAll.mS.
    ''' </summary>
    Public Shared Fr As Single
    ''' <summary>
    ''' Finishing feed from hzV(112), stored as given.
    ''' </summary>
    Public Shared Ff As Single

    ''' <summary>
    ''' 0 runs roughing only, 1 the finish pass only, and 3 roughing followed by the finish pass;
    ''' main sets it from the method code.
    ''' </summary>
    Dim cutType As Short

    Public Overrides Sub main()
        '西门子标准格式
        D0 = Dnow
        L0 = Lnow

        getData()
        If reset Then Exit Sub

        U1 = hzV(108)  'R
        R1 = hzV(110)  '轮廓精加工余量
        ' hzV(106) feeds both U2 and W2; only U2 is negated later for an inside contour.
        U2 = hzV(106)    'Z
        W2 = hzV(106)    'Z精加工余量
        Fr = hzV(111) 'G01 F


        '来自传值
        Ff = hzV(112)
        ' Mode 98 uses the feed as given, while 99 scales it by lineAll.mS, so 0.2 with mS 1000
        ' gives 200; any other mode leaves Fm0 unchanged.
        If mG_98 = "98" Then
            Fm0 = hzV(111)


        ElseIf mG_98 = "99" Then
            Fm0 = hzV(111) * lineAll.mS

            '来自传值
            Fr = hzV(111) * lineAll.mS 'G01 F

        End If

        Dim method As Single = hzV(105)
        ' Codes 1–3, 5–7 and 9–11 select roughing, finishing and both, in that order. Within each
        ' group of three, the first is outside 71, the second 72 and the third inside 71. Codes 2,
        ' 6 and 10 leave Inside as it was, and a code outside 1–12 leaves cutType and G7X
        ' unchanged.
        Select Case method
            Case 1
                cutType = 0
                line_SmsNew.G7X = 71
                Inside = False
            Case 2
                cutType = 0
                line_SmsNew.G7X = 72
            Case 3
                cutType = 0
                line_SmsNew.G7X = 71
                Inside = True
            Case 5
                cutType = 1
                line_SmsNew.G7X = 71
                Inside = False
            Case 6
                cutType = 1
                line_SmsNew.G7X = 72
            Case 7
                cutType = 1
                line_SmsNew.G7X = 71
                Inside = True
            Case 9
                cutType = 3
                line_SmsNew.G7X = 71
                Inside = False
            Case 10
                cutType = 3
                line_SmsNew.G7X = 72
            Case 11
                cutType = 3
                line_SmsNew.G7X = 71
                Inside = True
            ' These codes are refused with a message, and the run is stopped.
            Case 4, 8, 12
                MsgBox("本软件不支持LCYC95横向内部加工")
                frmMain.ext()
                Exit Sub
        End Select

        ' Inside cutting flips the sign of the U2 allowance handed to ClsG71_2010.
        If Inside Then U2 = -U2

        mF = hzV(111)
        ' Passes run only when G7X is 71; with 72 the tool only rapids back to the start.
        If line_SmsNew.G7X = 71 Then
            Select Case cutType
                Case 0
                    G71_2010()
                Case 1
                    runG70()
                Case 3
                    G71_2010()
                    runG70()
            End Select
        End If
        Dnext = D0
        Lnext = L0
        mvType = 0
        moveType.main()
    End Sub
    ''' <summary>
    ''' Loads &lt;main program folder&gt;\&lt;cName&gt;.SPF and parses one G71Data_1 entry per line.
    ''' An error (a missing file, say) is shown in a message box and stops the run (frmMain.ext), so
    ''' main makes no pass from the contour of an earlier cycle.
    ''' </summary>
    Sub getData()
        Try
            Dim sourceFile As String = frmMain.frmPrg1.prgFileName
            Dim fInfo As System.IO.FileInfo
            fInfo = My.Computer.FileSystem.GetFileInfo(sourceFile)
            Dim pName As String = fInfo.DirectoryName
            ' The contour file sits beside the main program and is named after cName with .SPF.
            Dim sourceFile_G71 As String = pName & "\" & line_SmsNew.cName & ".SPF"
            ' The runner is kept on frmMain as clsRunPrg_sub, replacing any earlier one.
            frmMain.clsRunPrg_sub = New ClsRunPrg(sourceFile_G71)
            ClsPrj.subPrgName = sourceFile_G71

            ' Lines are split on CRLF only, after the line breaks at the end of the text are
            ' dropped, so the last element is the last line.
            Dim lines() As String = (Split(frmMain.clsRunPrg_sub.prgLines.TrimEnd(ControlChars.Cr, ControlChars.Lf), vbCrLf))

            ReDim G71Data_1(UBound(lines))
            G71Data_1(0).Ln = Lnow

            ' One parser is reused for every line; its GM, D, L and R are read after each main
            ' call.
            Dim myLine As lineCode
            myLine = New lineCode()

            For j As Short = 0 To UBound(lines)
                myLine.cmdLine = lines(j)
                myLine.main()
                With G71Data_1(j)
                    .Gcd = myLine.GM
                    ' One-digit G codes are padded, so "1" becomes "01".
                    If .Gcd.Length = 1 Then .Gcd = "0" & .Gcd

                    .Dn = myLine.D
                    .Ln = myLine.L
                    .Rn = myLine.R

                End With
            Next


            ' A trailing end or return word is not part of the contour, so its entry is dropped; a
            ' file holding only that word leaves an empty array, and no passes are cut.
            If lines(UBound(lines)) = "M2" Or _
                lines(UBound(lines)) = "M02" Or _
                lines(UBound(lines)) = "M17" Or _
                lines(UBound(lines)) = "M30" Or _
                lines(UBound(lines)) = "RET" Then
                ReDim Preserve G71Data_1(UBound(lines) - 1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            frmMain.ext()
        End Try
    End Sub
    ''' <summary>
    ''' Finish pass: follows each contour entry in order at the hzV(112) feed, using the entry's G
    ''' code as the move type and its R as Rc, and stops on reset.
    ''' </summary>
    Private Sub runG70()
        If mG_98 = "98" Then
            Fm0 = hzV(112)


        ElseIf mG_98 = "99" Then
            Fm0 = hzV(112) * lineAll.mS

        End If
        For i As Short = 0 To UBound(G71Data_1)
            With G71Data_1(i)
                Dnext = .Dn
                Lnext = .Ln
                Rc = .Rn
                mvType = CInt(.Gcd)
                moveType.main()
                If reset Then Exit Sub
            End With
        Next
    End Sub

    ''' <summary>
    ''' Hands roughing to a fresh ClsG71_2010 with the allowances, the start point and a copy of the
    ''' contour, plus runType "71" or "72" from G7X; W1 and G71Au are passed as this object holds
    ''' them.
    ''' </summary>
    Public Sub G71_2010()
        Dim clsG71_2010_1 As New ClsG71_2010

        clsG71_2010_1.U1 = U1
        clsG71_2010_1.U2 = U2
        clsG71_2010_1.G71Au = G71Au
        clsG71_2010_1.R1 = R1

        clsG71_2010_1.D0 = D0
        clsG71_2010_1.L0 = L0
        clsG71_2010_1.W1 = W1
        clsG71_2010_1.W2 = W2

        ' The contour is copied field by field into the new object's own array.
        ReDim clsG71_2010_1.G71Data_1(UBound(G71Data_1))
        For i As Short = 0 To UBound(G71Data_1)
            clsG71_2010_1.G71Data_1(i).Gcd = G71Data_1(i).Gcd
            clsG71_2010_1.G71Data_1(i).Dn = G71Data_1(i).Dn
            clsG71_2010_1.G71Data_1(i).Ln = G71Data_1(i).Ln
            clsG71_2010_1.G71Data_1(i).Rn = G71Data_1(i).Rn
        Next

        Select Case line_SmsNew.G7X
            Case 71
                clsG71_2010_1.runType = "71"
            Case 72
                clsG71_2010_1.runType = "72"

        End Select
        clsG71_2010_1.main()
    End Sub
End Class
