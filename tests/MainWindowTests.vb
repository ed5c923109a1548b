''' <summary>
''' Checks the main window end to end through ProgramTest. Values set before Start reach the window
''' only through the saved settings file, since Start saves them and resets to defaults before
''' opening. The cases cover the first draw, the first-start window, demo runs started and stopped
''' with F3, the F1 arrow switch, autostart, and settings kept across a close.
''' </summary>
Public Class MainWindowTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartReadsTheSettingsAndDrawsTheEmptyDial()
        strCallSign = "DL1ABC"
        Rig = Param.ft817
        MaxAverageCycles = 7
        Dim f = Start()
        Assert.Equal(Progname, f.Text)
        Assert.Equal("DL1ABC", strCallSign)
        Assert.Equal(15, f.ProgressBar1.Maximum)
        Assert.Equal(15, f.ProgressBar2.Maximum)
        Assert.Equal(15.0F, MaxInputXYValues)
        Assert.Equal(f.PictureBox1.Height, f.PictureBox1.Width)
        ' The dial's radius is half the box width less 15.
        Assert.Equal(CSng(f.PictureBox1.ClientSize.Width \ 2 - 15), ModuleValue("PelRadius"))
        Assert.Equal(strNotRunning, f.btnStart.Text)
        ' The status shows complete cycles, then the cycle limit: 0 of the 7 set here.
        Assert.Equal("0>7", f.ToolStripStatusLabel4.Text)
        Assert.False(WindowsApplication1.My.Forms.Form3.Visible)
    End Sub

    <Fact>
    Public Sub PictureWindowShowsAtTheFirstStartOnly()
        bFirstStart = True
        Start()
        Assert.True(WindowsApplication1.My.Forms.Form3.Visible)
        Assert.False(bFirstStart)
    End Sub

    <Fact>
    Public Sub DemoRunMeasuresUntilF3StopsIt()
        Dim f = Start()
        Press(Keys.F3)
        Assert.Equal(strRunning, f.btnStart.Text)
        Assert.True(PumpUntil(Function() CompleteCyclusCounts = 2))
        ' With default settings the limit reads 15.
        Assert.Equal("2>15", f.ToolStripStatusLabel4.Text)
        Assert.True(f.ProgressBar1.Value > 0 Or f.ProgressBar2.Value > 0)
        Assert.Contains(Markers(), Function(Degrees) Degrees <> cNoDegrees)
        Press(Keys.F3)
        Assert.Equal(strNotRunning, f.btnStart.Text)
        Assert.False(f.tmrDemo.Enabled)
    End Sub

    <Fact>
    Public Sub F1SwitchesBetweenArrowAndCross()
        Dim f = Start()
        Press(Keys.F1)
        Assert.False(bArrowPoint)
        Press(Keys.F3)
        Dim Names As New List(Of String)
        PumpUntil(Function()
                      Names.Add(f.lblX.Text & f.lblY.Text)
                      Return CompleteCyclusCounts = 2
                  End Function)
        ' With the arrow off, no step names the antenna in the labels and no marker slot is
        ' filled.
        Assert.DoesNotContain(Names, Function(Name) Name.Contains(strAntToken))
        Assert.DoesNotContain(Markers(), Function(Degrees) Degrees <> cNoDegrees)
        Press(Keys.F1)
        Assert.True(bArrowPoint)
        ' Switching back runs ProcessMain(True), which leaves the cycle count at 0.
        Assert.Equal(0, CompleteCyclusCounts)
    End Sub

    <Fact>
    Public Sub AutostartStartsTheRun()
        bAutoStart = True
        Dim f = Start()
        Assert.True(PumpUntil(Function() f.btnStart.Text = strRunning))
        Assert.True(PumpUntil(Function() CompleteCyclusCounts > 0))
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnCloseAndReadAtTheNextStart()
        Start()
        Press(Keys.F1)
        PelCaliBrationValue360 = 45
        ' Closing saves the settings; Open then reloads without saving again, so the F1 state and
        ' calibration can only come from that save.
        MainWindow.Close()
        DefaultParams()
        Open()
        Assert.False(bArrowPoint)
        Assert.Equal(45, PelCaliBrationValue360)
    End Sub
End Class
