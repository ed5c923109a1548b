''' <summary>
''' No serial device exists here and Mono opens no pseudo-terminal as a port, so these tests set
''' the port after the start, which leaves it closed: the run's steps still go through the rig path.
''' </summary>
Public Class RigTests
    Inherits ProgramTest

    <Fact>
    Public Sub RigRunSwitchesTheAntennaAndWaitsForTheReply()
        Dim f = Start()
        ComportCfg = Param.com1
        Press(Keys.F3)
        Assert.True(f.tmrComPort.Enabled)
        Assert.True(PumpUntil(Function() f.lblY.Text = ""))
        Assert.Equal("X", f.lblX.Text)
        Assert.False(f.tmrComPort.Enabled)
        Assert.False(f.tmrDemo.Enabled)
        Assert.Equal(0, TxCount)
    End Sub

    <Fact>
    Public Sub TerminalLineShowsThePortUnderTheDial()
        Dim f = Start()
        ComportCfg = Param.com2
        bTerminal = True
        AdjustShowTerminalPacketText()
        ProcessMain(True)
        Assert.True(f.lblTerminal.Visible)
        Assert.Equal(cForm1Height + f.lblTerminal.Height + 3, f.ClientSize.Height)
        Assert.StartsWith("Com=2 Baud=" & f.SerialPort1.BaudRate & " DataBits=8", f.lblTerminal.Text)
        ShowTerminal(New Byte() {0, 0, 0, 0, 231}, True, "(Ask RSSI 001x)")
        Assert.Equal("TX> 0,0,0,0,231 (Ask RSSI 001x)", f.lblTerminal.Text)
    End Sub
End Class
