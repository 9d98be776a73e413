''' <summary>
''' Animates a tool moving from the current position (Dnow, Lnow) to a target (Dnext, Lnext) by
''' stepping through intermediate points and redrawing the tool on frmMain at each one. Callers set
''' the target, mvType, Fm0, and also Rc, Fm and mS where needed, then call main. main picks a step
''' multiplier, then dispatches: types 0 and 1 are straight moves (MoveLine), 2 and 3 are arcs
''' (calCo then drawR), and 4 is a screw move stepped by Fm. D values are kept at twice the scale of
''' L, which is why D differences are halved and D steps doubled throughout. When the move
''' completes, main copies the target into Dnow/Lnow.
''' </summary>
Public Class moveType

    Public Shared mvType As Short
    Public Shared Dnext, Lnext, Dnow, Lnow, sp, Rc, Fm, Fm0 As Single

    Public Const pi As Single = 3.14159265358979
    Public Shared mT As String = "01"
    Private Shared poX, poY As Single
    Public Shared startA, endA As Single
    ''' <summary>
    ''' Initialised once here, but main recomputes it on every call so that changes to frmMain.per
    ''' take effect.
    ''' </summary>
    Private Shared fV As Single = 1 / frmMain.per
    Public Shared mS, poL, poHD As Single

    Public Shared Sub main()

        ' A zero-length move returns at once, with no redraw, no timing pass and no state change.
        If Dnow = Dnext And Lnow = Lnext Then
            Exit Sub
        End If


        fV = 1 / frmMain.per

        ' Maps Fm0 to a speed multiplier. For example, Fm0 = 120 falls in the 111–150 band, so sp
        ' = 1.
        Select Case Fm0
            Case Is <= 50
                sp = 0.25
            Case 51 To 80
                sp = 0.5
            Case 81 To 110
                sp = 0.75
            Case 111 To 150
                sp = 1
            Case 151 To 200
                sp = 1.25
            Case 201 To 300
                sp = 1.5
            Case 301 To 400
                sp = 2
            Case Is > 400
                sp = 2.25

        End Select

        ' High-speed mode ignores the Fm0 band and uses a fixed multiplier.
        If MdlVar.highSpeed Then
            sp = 1.5
        End If

        ' Type 0 uses its own fixed multiplier regardless of Fm0. Values outside 0–4 run no motion
        ' but still commit the target below.
        Select Case mvType
            Case 0
                sp = 2.5
                If MdlVar.highSpeed Then
                    sp = 1.5
                End If
                Move0()
            Case 1
                Move1()
            Case 2
                Move2()
            Case 3
                Move3()
            Case 4
                Move4()
        End Select

        ' On a data error, return before the commit, so Dnow/Lnow keep their old values.
        If MdlVar.dataErr Then Exit Sub

        ' On a stop request, the stepping routines have already written the stopped position into
        ' Dnow/Lnow, so skipping the commit preserves it.
        If MdlVar.Esp Then Exit Sub
        With frmMain
            .txtDnow.Text = Dnext
            .txtLnow.Text = Lnext

            If MdlVar.highSpeed Then
                .clstool1.showTool(mT, Dnext, Lnext)
            End If
        End With
        ' In time-only mode, the matching moveTime routine is run for the same move type.
        If frmTime.onlyTime Then
            Select Case mvType
                Case 0
                    moveTime.Move0_T()
                Case 1
                    moveTime.Move1_T()
                Case 2
                    moveTime.Move2_T()
                Case 3
                    moveTime.Move3_T()
                Case 4
                    moveTime.Move4_T()
            End Select
        End If
        Dnow = Dnext
        Lnow = Lnext

    End Sub

    Public Shared Sub Move0()
        MoveLine(sp)
    End Sub

    Public Shared Sub Move1()
        MoveLine(sp)
    End Sub

    Public Shared Sub Move2()
        calCo(2)
        If MdlVar.dataErr Then Exit Sub
        drawR(sp)
    End Sub

    Public Shared Sub Move3()
        calCo(3)
        If MdlVar.dataErr Then Exit Sub
        drawR(sp)
    End Sub

    Public Shared Sub Move4()
        moveScrew()
        If MdlVar.reset Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Chooses one of three paths: D nearly unchanged (step along L), L nearly unchanged (step
    ''' along D), or a diagonal interpolated along the dominant axis. Each step advances by fV*sp1.
    ''' </summary>
    Public Shared Sub MoveLine(ByVal sp1)
        '控制刀架单轴运动

        Dim dir As Single
        Dim StepD As Single

        If Math.Abs(Dnext - Dnow) < 0.05 Then
            If Lnext <> Lnow Then
                ' With per = 100 and sp1 = 0.5, each step is 0.005 in the direction of travel
                ' along L.
                StepD = Math.Sign(Lnext - Lnow) * fV * sp1
            Else
                ' Gives a positive step when L does not change, so the loop runs once at Lnow.
                StepD = fV * sp1
            End If

            For L As Single = Lnow To Lnext Step StepD
                frmMain.clstool1.moveTool(mT, Dnext, L)
                frmMain.txtDnow.Text = Dnext
                frmMain.txtLnow.Text = L
                Adr.Pause()
                If MdlVar.Esp Then
                    Lnow = L
                    Exit For
                End If
            Next

        ElseIf Math.Abs(Lnext - Lnow) < 0.05 Then
            dir = Math.Sign(Dnext - Dnow) * fV * sp1
            If dir = 0 Then
                dir = fV * sp1
            End If
            ' The D step is doubled to match D's doubled scale.
            For D As Single = Dnow To Dnext Step dir * 2
                frmMain.clstool1.moveTool(mT, D, Lnext)
                frmMain.txtDnow.Text = D
                frmMain.txtLnow.Text = Lnext
                Adr.Pause()
                If MdlVar.Esp Then
                    Dnow = D
                    Exit For
                End If
            Next

        Else
            Dim AD, aL, k, DL As Single

            ' Worked example: D 0→10 and L 0→20 give AD = 5, aL = 20, k = 0.25, so the loop steps
            ' along L with V = CL*0.5, reaching D = 10 at CL = 20.
            AD = (Dnext - Dnow) / 2
            aL = Lnext - Lnow
            k = AD / aL
            DL = fV * sp1
            Dim V As Single

            ' Stepping along whichever axis has the larger (halved) travel keeps each step on the
            ' other axis no larger than DL.
            If Math.Abs(k) <= 1 Then
                If aL <= 0 Then
                    DL = -DL
                End If

                For CL As Single = Lnow To Lnext Step DL
                    V = Dnow + (CL - Lnow) * k * 2
                    frmMain.clstool1.moveTool(mT, V, CL)
                    frmMain.txtDnow.Text = V
                    frmMain.txtLnow.Text = CL
                    Adr.Pause()
                    If MdlVar.Esp Then
                        Lnow = CL
                        Dnow = V
                        Exit For
                    End If
                Next
            Else
                If AD <= 0 Then
                    DL = -DL
                End If

                For CD As Single = Dnow To Dnext Step DL
                    ' Inverse of the line equation: recovers L from D using the same slope k.
                    V = Lnow + (CD - Dnow) / 2 / k
                    frmMain.clstool1.moveTool(mT, CD, V)
                    frmMain.txtDnow.Text = CD
                    frmMain.txtLnow.Text = V
                    Adr.Pause()
                    If MdlVar.Esp Then
                        Dnow = CD
                        Lnow = V
                        Exit For
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sweeps the angle from startA to endA around the center (poL, poHD) set by calCo. Dividing fV
    ''' by Rc makes each step cover an arc length of about fV*sp1.
    ''' </summary>
    Public Shared Sub drawR(ByVal sp1)
        Dim fv1 As Single = 1 / Rc * fV

        Dim CA As Single
        Dim stepA As Single = fv1 * sp1

        '顺逆时针转

        If mvType = 3 And endA < startA Then
            endA += 6.2831855
        End If
        ' For type 2 the angle must decrease, so endA is shifted down by 2π.
        If mvType = 2 And endA > startA Then
            endA = -1 * (6.2831855 - endA)
        End If

        If startA > endA Then stepA = -stepA

        For CA = startA To endA Step stepA
            Dim adr1 As New Adr(CA)
            Dim CL, CD
            CL = adr1.dL + poL
            ' Adr supplies the offset for angle CA. The D offset plus the center is doubled into
            ' D's scale.
            CD = (adr1.dhD + poHD) * 2
            adr1 = Nothing

            frmMain.clstool1.moveTool(mT, CD, CL)
            frmMain.txtDnow.Text = CD
            frmMain.txtLnow.Text = CL
            Adr.Pause()
            If MdlVar.Esp Then Lnow = CL : Dnow = CD : Exit For

        Next
    End Sub

    ''' <summary>
    ''' Steps by Fm, draws the tool, and waits in a DoEvents loop before hiding it again. Unlike the
    ''' other routines, it does not check MdlVar.Esp or record a stopped position.
    ''' </summary>
    Public Shared Sub moveScrew()
        Dim CL As Single
        Dim StepD As Single
        Dim ms1, ms2, ms3 As Double


        If Math.Abs(Dnext - Dnow) < 0.05 Then
            ' Multiplies Fm by the sign of the L travel.
            StepD = (Math.Abs(Lnext - Lnow) / (Lnext - Lnow)) * Fm
            For CL = Lnow To Lnext Step StepD
                frmMain.clstool1.showTool(mT, Dnext, CL)

                ' The delay count scales with scrawSpeed and inversely with mS. For example,
                ' scrawSpeed = 1 and mS = 400 give 1000 DoEvents iterations.
                ms1 = 400000 * MdlVar.scrawSpeed / mS


                ' The picture box is repainted each step only when high-speed mode is off.
                If Not MdlVar.highSpeed Then frmMain.PictureBox1.Refresh()
                For ms2 = 0 To ms1
                    My.Application.DoEvents()
                Next



                frmMain.txtDnow.Text = Dnext
                frmMain.txtLnow.Text = CL
                ' Hides the tool at the same point where it was shown, before the next step draws
                ' it again.
                frmMain.clstool1.hideTool(mT, Dnext, CL)

            Next

        ElseIf Math.Abs(Lnext - Lnow) < 0.05 Then
            Dim CD, dir As Single
            dir = Math.Abs(Dnext - Dnow) / (Dnext - Dnow) * Fm

            For CD = Dnow To Dnext Step dir * 2
                frmMain.clstool1.showTool(mT, CD, Lnext)

                ms1 = 400000 * MdlVar.scrawSpeed / mS
                If Not MdlVar.highSpeed Then frmMain.PictureBox1.Refresh()
                For ms2 = 0 To ms1
                    My.Application.DoEvents()
                Next
                frmMain.txtDnow.Text = CD
                frmMain.txtLnow.Text = Lnext
                frmMain.clstool1.hideTool(mT, CD, Lnext)

            Next

        Else
            Dim AD, aL, k, DL As Single
            Dim V As Single

            AD = (Dnext - Dnow) / 2
            aL = Lnext - Lnow
            k = AD / aL
            DL = Fm
            If Math.Abs(k) <= 1 Then
                If aL <= 0 Then DL = -DL
                For CL = Lnow To Lnext Step DL
                    V = Dnow + (CL - Lnow) * k * 2
                    frmMain.clstool1.showTool(mT, V, CL)

                    ms1 = 400000 * MdlVar.scrawSpeed / mS
                    If Not MdlVar.highSpeed Then frmMain.PictureBox1.Refresh()
                    For ms2 = 0 To ms1
                        My.Application.DoEvents()
                    Next
                    frmMain.txtDnow.Text = V
                    frmMain.txtLnow.Text = CL
                    frmMain.clstool1.hideTool(mT, V, CL)

                Next
            Else
                If AD <= 0 Then DL = -DL
                For CD As Single = Dnow To Dnext Step DL
                    V = Lnow + (CD - Dnow) / 2 / k
                    frmMain.clstool1.showTool(mT, CD, V)


                    ms1 = 400000 * MdlVar.scrawSpeed / mS
                    If Not MdlVar.highSpeed Then frmMain.PictureBox1.Refresh()
                    For ms2 = 0 To ms1
                        My.Application.DoEvents()
                    Next

                    frmMain.txtDnow.Text = CD
                    frmMain.txtLnow.Text = V
                    frmMain.clstool1.hideTool(mT, CD, V)

                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills poL, poHD, startA and endA from calC.calCircle for drawR to use. dr passes the move
    ''' type (2 or 3).
    ''' </summary>
    Public Shared Sub calCo(ByVal dr As Short)
        Dim arrR() As Single = calC.calCircle(Dnow, Dnext, Lnow, Lnext, Rc, dr)
        poL = arrR(0)
        poHD = arrR(1)
        startA = arrR(2)
        endA = arrR(3)

    End Sub
End Class
