''' <summary>
''' Machining time through frmTime's command (moveTime adds up every move of the run).
''' </summary>
Public Class TimeTests

    Friend Shared Function timeOf(ByVal program As String, Optional ByVal ncType As Short = 0, Optional ByVal subFiles As Dictionary(Of String, String) = Nothing) As frmTime
        TestStart.Open(ncType, program, subFiles)
        Dim f As frmTime = Global.Elf2014.My.MyProject.Forms.frmTime
        f.Show()
        f.txtRapidV.Text = "6000"
        f.txtRapidVx.Text = "3000"
        f.Button1.PerformClick()
        f.Hide()
        Return f
    End Function

    ''' <summary>
    ''' From the reference point a rapid to X20 Z0 takes the longer of its Z and X (radial) times at
    ''' 6000 and 3000 mm/min; then 50 mm at F100 mm/min is 30 s, and so is 50 mm at F0.2 mm/rev
    ''' and S500.
    ''' </summary>
    <Fact>
    Public Sub TimeOfFeedRapidAndToolChangeIsAddedUp()
        Dim f As frmTime = timeOf(TestStart.Prg("G98 G00 X20 Z0", "T0202", "G01 X20 Z-50 F100", "M30"))
        Dim rapid As Double = Math.Max(Math.Abs(TestStart.RefL) / 6000, (TestStart.RefD - 20) / 2 / 3000) * 60
        Assert.Equal(30 + rapid, frmTime.allTime, 2)
        Assert.Equal(1, frmTime.changeToolTimes)
        Assert.False(frmTime.onlyTime)
        Assert.Contains(Math.Round(frmTime.allTime, 1).ToString(), f.lblTime.Text)

        timeOf(TestStart.Prg("G99 S500 G00 X20 Z0", "G01 X20 Z-50 F0.2", "M30"))
        Assert.Equal(30 + rapid, frmTime.allTime, 2)
    End Sub

    ''' <summary>
    ''' An F given by a variable (HNC and Fanuc F#1, Siemens F=R1) is the feed of its own block:
    ''' 50 mm at F100 take 30 s after a first block at F300.
    ''' </summary>
    <Fact>
    Public Sub FeedByAVariableHoldsForItsOwnBlock()
        timeOf(TestStart.Prg("%0001", "G94 G00 X20 Z0", "G01 X20 Z-1 F300", "#1=100", "G01 X20 Z-51 F#1", "M30"), 2)
        Dim hnc As Double = frmTime.allTime
        timeOf(TestStart.Prg("G94 G00 X20 Z0", "G01 X20 Z-1 F300", "G01 X20 Z-51 F100", "M30"), 2)
        Assert.Equal(frmTime.allTime, hnc, 2)
        timeOf(TestStart.Prg("G94 G00 X20 Z0", "G01 X20 Z-1 F300", "R1=100", "G01 X20 Z-51 F=R1", "M30"), 3)
        Assert.Equal(frmTime.allTime, hnc, 2)
        timeOf(TestStart.Prg("G98 G00 X20 Z0", "G01 X20 Z-1 F300", "#1=100", "G01 X20 Z-51 F#1", "M30"), 4)
        Assert.Equal(frmTime.allTime, hnc, 2)
    End Sub

    ''' <summary>
    ''' A subprogram goes on in its caller's feed mode and feed: 50 mm at F0.2 mm/rev and S500
    ''' (GSK980) or at F100 mm/min (Siemens) take as long in a subprogram as in the main program.
    ''' </summary>
    <Fact>
    Public Sub SubprogramGoesOnInItsCallersFeed()
        Dim subs As New Dictionary(Of String, String) From {{"O1001.CNC", TestStart.Prg("G01 X20 Z-51", "M99")},
            {"L10.SPF", TestStart.Prg("G01 X20 Z-51", "M17")}}
        timeOf(TestStart.Prg("G99 S500 G00 X20 Z0", "G01 X20 Z-1 F0.2", "G01 X20 Z-51", "M30"))
        Dim direct As Double = frmTime.allTime
        timeOf(TestStart.Prg("G99 S500 G00 X20 Z0", "G01 X20 Z-1 F0.2", "M98 P1001", "M30"), 0, subs)
        Assert.Equal(direct, frmTime.allTime, 2)
        timeOf(TestStart.Prg("G94 G00 X20 Z0", "G01 X20 Z-1 F100", "L10", "M30"), 3, subs)
        Assert.Equal(direct, frmTime.allTime, 2)
    End Sub
End Class
