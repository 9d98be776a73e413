Public Class ClsG75_928
    Inherits ClsG75
    ''' <summary>
    ''' Reads the current line, not the next one, with no subprogram branch. A missing Z gets no
    ''' default here, and a missing E only where the zero step would never end the loop.
    ''' </summary>
    Public Overrides Sub G75Data()
        Dim prgLns() As String = Split(frmMain.clsRunPrg1.prgLns(frmMain.clsRunPrg1.runNumber), " ")

        D0 = Dnow
        L0 = Lnow

        For i As Short = 0 To UBound(prgLns)
            Dim v As String = prgLns(i).Substring(1)
            Select Case prgLns(i)(0)
                Case "X"
                    D2 = v
                Case "Z"
                    L2 = v
                Case "E"
                    Dim cutStep As Single = v
                    ' E is given in mm, e.g. E2.5 becomes Q2 = 2500.
                    Q2 = cutStep * 1000
                Case "F"
                    If mG_98 = "98" Then
                        Fm0 = v
                        mF = Str(Fm0)
                    ElseIf mG_98 = "99" Then
                        Fm0 = v * lineAll.mS
                        mF = Str(Fm0)
                    End If
            End Select
        Next
        ' Without E the loop is skipped and one plunge is cut at Z, but only for a Z below the start;
        ' elsewhere a zero step never ends the loop, and a step of 1 gives the same single plunge.
        If Q2 = 0 And L2 >= L0 Then Q2 = 1
    End Sub
End Class
