''' <summary>
''' Drives the settings dialog, the packet log, the calibration and the large dial against a started
''' main window. It then reads the settings file back or checks the labels, markers and dial radius
''' that follow.
''' </summary>
Public Class SettingsTests
    Inherits ProgramTest

    <Fact>
    Public Sub PopupOkSetsSavesAndAppliesTheSettings()
        Dim f = Start()
        Using Popup As New Form2
            Popup.Show()
            ' Defaults: no callsign, rig 840 and the Demo port.
            Assert.Equal(strNoCall, Popup.txtCallSign.Text)
            Assert.Equal("840", Popup.cboRig.Text)
            Assert.Equal("Demo", Popup.cboPort.Text)
            Popup.txtCallSign.Text = "DL1ABC"
            Popup.cboRig.SelectedItem = "817"
            Popup.nudMaxAverageCycles.Value = 5
            Popup.chkPacketLog.Checked = True
            Popup.btnOK.PerformClick()
        End Using
        Assert.Equal(15, f.ProgressBar1.Maximum)
        Assert.Equal("0>5", f.ToolStripStatusLabel4.Text)
        Assert.True(f.lblPacket.Visible)
        ' Showing the packet line grows the client height by its height plus 3.
        Assert.Equal(cForm1Height + f.lblPacket.Height + 3, f.ClientSize.Height)
        ' Resetting and reloading proves that OK saved the values to the file.
        DefaultParams()
        LoadCfg()
        Assert.Equal("DL1ABC", strCallSign)
        Assert.Equal(Param.ft817, CType(Rig, Param))
        Assert.Equal(Param.Demo, CType(ComportCfg, Param))
        Assert.Equal(5, MaxAverageCycles)
        Assert.True(bPacketLog)
    End Sub

    <Fact>
    Public Sub PacketLogAsksForACallsignThenWritesEachBearing()
        bPacketLog = True
        strComment = "Test"
        Dim f = Start()
        Press(Keys.F3)
        ' Without a callsign the packet line asks for one; once it is set, the next bearing writes
        ' Packet.txt and shows the same lines.
        Assert.True(PumpUntil(Function() f.lblPacket.Text = "Press F11 and add a Callsign !"))
        strCallSign = "DL1ABC"
        Assert.True(PumpUntil(Function() f.lblPacket.Text.StartsWith("DL1ABC>")))
        Dim Lines = File.ReadAllText(Path.Combine(Folder, "Packet.txt")).Split({vbNewLine}, StringSplitOptions.None)
        Assert.Equal(f.lblPacket.Text, String.Join(vbNewLine, Lines))
        ' The header's length field equals the length of the line that follows.
        Assert.Equal("DL1ABC>APDF02 <UI R Len=" & Lines(1).Length & ">:", Lines(0))
        ' Group 3 is the three-digit bearing, which recurs after %DF.
        Assert.Matches("^;(\d\d):(\d\d):\d\d \*\d\d\1\2/0000\.00N\\00000\.00E\\(\d{3})/200 %DF\3°(/[1-9])?Test$", Lines(1)) ' day, hour, minute
    End Sub

    <Fact>
    Public Sub CalibrationTurnsTheBearingAndMovesTheMarkers()
        strCallSign = "DL1ABC"
        bPacketLog = True
        Dim f = Start()
        ' Each DrawPelorus call with True fills the next marker slot with that point's bearing.
        DrawPelorus(7, 3, True, 1)
        DrawPelorus(-2, 9, True, 1)
        Dim First = CalcDegrees(New PointF(7, 3))
        Assert.Equal({First, CalcDegrees(New PointF(-2, 9))}, Markers().Take(2))
        PelCaliBrationValue360 = 30
        UpdateTheBug(PelCaliBrationValue360)
        ' Calibration 30 adds 30 to the first marker and empties the second.
        Assert.Equal({First + 30, cNoDegrees}, Markers().Take(2))
        DrawPelorus(7, 3, True, 1)
        Assert.Contains("%DF" & Format(First + 30, str3zeros) & "°", f.lblPacket.Text)
    End Sub

    <Fact>
    Public Sub LargeDialTakesTheDialUntilItCloses()
        Dim f = Start()
        Using Popup As New Form2
            Popup.Show()
            Popup.chkPelorusBig.Checked = True
            Popup.btnOK.PerformClick()
        End Using
        Dim Big = WindowsApplication1.My.Forms.Form4
        Assert.True(Big.Visible)
        Assert.StartsWith(Progname & " (", Big.Text)
        Dim Box = Big.PictureBox1.ClientRectangle
        ' The large dial's radius is the smaller half of its box less 10; closing it stores the
        ' window size and restores Form1's radius.
        Assert.Equal(CSng(Math.Min(Box.Width \ 2, Box.Height \ 2) - 10), ModuleValue("PelRadius"))
        Big.Close()
        Assert.False(bPelorusBig)
        Assert.True(F4Width > 0)
        Assert.Equal(CSng(f.PictureBox1.ClientSize.Width \ 2 - 15), ModuleValue("PelRadius"))
    End Sub
End Class
