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
        Assert.Equal(CSng(f.PictureBox1.ClientSize.Width \ 2 - 15), ModuleValue("PelRadius"))
        Assert.Equal(strNotRunning, f.btnStart.Text)
        Assert.Equal("0>7", f.ToolStripStatusLabel4.Text)
        Assert.False(WindowsApplication1.My.Forms.Form3.Visible)
    End Sub
End Class
