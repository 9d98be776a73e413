''' <summary>
''' line_SmsNew (controller 3, 西门子 802) run through the main window and ClsRunPrg.
''' </summary>
Public Class SmsTests

    Private Const Kontur As String = "G01 X20 Z0" & vbCrLf & "Z-20" & vbCrLf & "X30" & vbCrLf & "Z-30" & vbCrLf & "X52" & vbCrLf & "M17"

    Private Shared Sub RunSms(ByVal prg As String, Optional ByVal subFiles As Dictionary(Of String, String) = Nothing)
        TestStart.Begin()
        TestStart.Run(3, prg, subFiles)
    End Sub

    <Fact>
    Public Sub ProgramWithCyclesArcsThreadSubprogramAndG91EndsAtItsLastPoint()
        Dim subs As New Dictionary(Of String, String)
        subs("KONTUR.SPF") = Kontur
        subs("L10.SPF") = "G91 G01 X-1 F0.2" & vbCrLf & "G90" & vbCrLf & "M17"
        RunSms(String.Join(vbCrLf, {
            "G90 G95 S500 M03", "T1 D1", "G00 X52 Z2", "G01 X30 Z0 F0.2", "Z-10", "G02 X40 Z-15 CR=5",
            "G01 X48", "G33 Z-30 K1.5", "G00 X52", "Z2",
            "_CNAME=""KONTUR""", "R105=9 R106=0.2 R108=1 R109=0 R110=1 R111=0.3 R112=0.1", "LCYC95",
            "R100=48 R101=0 R102=48 R103=-25 R104=1.5 R105=1 R106=0.1 R109=2 R110=1 R111=0.9 R112=0 R113=3",
            "LCYC97", "L10 P2", "G91 G00 X-2 Z-1", "M30"}), subs)
        TestStart.AssertEnd(46, 1)
    End Sub

    ''' <summary>
    ''' GOTOF and GOTOB both find the line that starts with the label; IF .. GOTOB loops while true.
    ''' </summary>
    <Fact>
    Public Sub GotoFindsTheLabelLineAndIfGotobLoops()
        RunSms(String.Join(vbCrLf, {
            "R1=0", "G00 X40 Z2", "GOTOF MB1", "G00 X30 Z8", "MB1: R2=2",
            "MA1: G91 G01 Z=-R2 F0.2", "R1=R1+1", "IF R1 < 3 GOTOB MA1", "G90", "M30"}))
        TestStart.AssertEnd(40, -4)
    End Sub

    ''' <summary>A jump to a label that no line carries stops the run, not starts it again.</summary>
    <Fact>
    Public Sub GotoToAMissingLabelStopsTheRun()
        hzV(9) = 0
        RunSms(TestStart.Prg("G00 X40 Z2", "R9=R9+1", "IF R9 < 3 GOTOF MX", "M30"))
        Assert.Equal({"跳转标记MX不存在！"}, TestStart.Boxes)
        Assert.Equal(1.0F, hzV(9))
    End Sub

    ''' <summary>
    ''' R105: 1 roughs, 5 runs the contour once, 9 does both; 2 (G72 direction) cuts nothing.
    ''' The feed path length (moveTime.lTotal) tells them apart; each ends back at the start.
    ''' </summary>
    <Fact>
    Public Sub Lcyc95R105ChoosesRoughingFinishingOrBoth()
        Dim subs As New Dictionary(Of String, String)
        subs("KONTUR.SPF") = Kontur
        Dim len As New Dictionary(Of Integer, Single)
        frmTime.onlyTime = True
        Try
            For Each r105 As Integer In {1, 2, 5, 9}
                moveTime.lTotal = 0
                RunSms(String.Join(vbCrLf, {"G00 X52 Z2", "_CNAME=""KONTUR""",
                    "R105=" & r105 & " R106=0.2 R108=1 R109=0 R110=1 R111=0.3 R112=0.1", "LCYC95", "M30"}), subs)
                TestStart.AssertEnd(52, 2)
                len(r105) = moveTime.lTotal
            Next
        Finally
            frmTime.onlyTime = False
        End Try
        ' From (52, 2) to (20, 0), then 20 + 5 + 10 + 11 along the contour.
        Assert.Equal(Math.Sqrt(16 * 16 + 2 * 2) + 46, len(5), 2)
        Assert.Equal(0.0F, len(2))
        Assert.True(len(1) > 0 And len(1) <> len(5))
        Assert.Equal(len(1) + len(5), len(9), 2)
    End Sub

    ''' <summary>
    ''' LCYC95 reads a contour file that ends with a line break as one without; a missing file stops
    ''' the run with its message before any pass, also after an earlier cycle.
    ''' </summary>
    <Fact>
    Public Sub Lcyc95ReadsItsContourFileOrStopsWithoutIt()
        Dim prg As String = TestStart.Prg("G00 X52 Z2", "_CNAME=""KONTUR""",
            "R105=9 R106=0.2 R108=1 R109=0 R110=1 R111=0.3 R112=0.1", "LCYC95", "M30")
        RunSms(prg, New Dictionary(Of String, String) From {{"KONTUR.SPF", Kontur & vbCrLf}})
        TestStart.AssertEnd(52, 2)
        RunSms(prg.Replace("KONTUR", "NONE"))
        Assert.Equal(1, TestStart.Boxes.Count)
        Assert.Contains("系统复位", TestStart.Main.TextBox2.Text)
    End Sub

    ''' <summary>
    ''' A subprogram called by its name (SUBA.SPF beside the program) passes the check on opening and
    ''' runs; a wrong G code on a program with such a call is still an error.
    ''' </summary>
    <Fact>
    Public Sub SubprogramCalledByNamePassesTheCheckAndRuns()
        Dim subs As New Dictionary(Of String, String)
        subs("SUBA.SPF") = "G91 G01 X-2 F0.2" & vbCrLf & "G90" & vbCrLf & "M17"
        RunSms(TestStart.Prg("G00 X40 Z2", "SUBA P2", "M30"), subs)
        Assert.DoesNotContain("（程序有错误）", TestStart.Main.frmPrg1.Text)
        TestStart.AssertEnd(36, 2)
        TestStart.Open(3, TestStart.Prg("SUBA", "G200 X30", "M30"))
        Assert.Contains("（程序有错误）", TestStart.Main.frmPrg1.Text)
    End Sub

    ''' <summary>
    ''' A subprogram that ends in M2 returns to its caller, each of its P passes, as with M17.
    ''' </summary>
    <Fact>
    Public Sub SubprogramEndingInM2ReturnsToTheCaller()
        Dim subs As New Dictionary(Of String, String)
        subs("L10.SPF") = "G91 G01 X-2 F0.2" & vbCrLf & "G90" & vbCrLf & "M2"
        RunSms(TestStart.Prg("G00 X40 Z2", "L10 P2", "G00 Z10", "M30"), subs)
        TestStart.AssertEnd(36, 10)
    End Sub
End Class
