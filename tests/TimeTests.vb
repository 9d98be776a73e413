''' <summary>
''' Machining time through frmTime's command (moveTime adds up every move of the run).
''' </summary>
Public Class TimeTests

    <Fact>
    Public Sub TimeOfFeedRapidAndToolChangeIsAddedUp()
        ' From the reference point X100 Z50: a rapid to X20 Z0 (Z 50 mm at 6000 mm/min = 0.5 s,
        ' X 40 mm radial at 3000 mm/min = 0.8 s: 0.8 s), then 50 mm at F100 mm/min = 30 s.
        TestStart.Open(0, "G98 G00 X20 Z0" & vbCrLf & "T0202" & vbCrLf & "G01 X20 Z-50 F100" & vbCrLf & "M30")
        Dim f As frmTime = Global.Elf2014.My.MyProject.Forms.frmTime
        f.Show()
        f.txtRapidV.Text = "6000"
        f.txtRapidVx.Text = "3000"
        f.Button1.PerformClick()
        f.Hide()
        Assert.Equal(30.8, frmTime.allTime, 2)
        Assert.Equal(1, frmTime.changeToolTimes)
        Assert.False(frmTime.onlyTime)
        Assert.Contains("30.8", f.lblTime.Text)
    End Sub
End Class
