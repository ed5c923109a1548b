''' <summary>
''' Settings dialog: on load it copies the shared settings into its controls. OK copies them back
''' and then applies them in turn: it reopens the port, rescales the bars, applies the calibration,
''' shows or hides the terminal and packet lines, saves, and shows or closes the large dial before a
''' fresh ProcessMain(True) step. Closing without OK changes nothing.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Progname & " (F11)"
        txtCallSign.Text = strCallSign
        txtLatitude.Text = strFixlatitude
        txtLongitude.Text = strFixLongitude
        txtArrowlength.Text = strArrowlength
        txtComment.Text = strComment
        cboRig.SelectedItem = Rig.ToString
        ' The port list runs in ComportCfg order from 1, so the index is one lower; OK adds the 1
        ' back.
        cboPort.SelectedIndex = ComportCfg - 1
        cboBaud.SelectedItem = BaudRateCfg.ToString
        ' A NumericUpDown throws when a stored value lies outside its Minimum and Maximum.
        nudTimingDelay.Value = TimingDelaymSec
        nudMaxAverageCycles.Value = MaxAverageCycles
        nudCalibration.Value = PelCaliBrationValue360
        nudSquelch.Value = SquelchLevel
        chkArrowPoint.Checked = bArrowPoint
        chkChangeSenseAntDirection.Checked = bChangeSenseAntDirection
        chkChangeXYaxis.Checked = bChangeXYaxis
        chkReflines.Checked = bReflines
        chkTerminal.Checked = bTerminal
        chkTerminalInRxTx.Checked = bTerminalInRxTx
        chkPacketLog.Checked = bPacketLog
        chkPelorusBig.Checked = bPelorusBig
        chkAutoStart.Checked = bAutoStart
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        strCallSign = txtCallSign.Text
        strFixlatitude = txtLatitude.Text
        strFixLongitude = txtLongitude.Text
        strArrowlength = txtArrowlength.Text
        strComment = txtComment.Text
        ' The selected text becomes the rig number, so "817" gives 817, which the tests read back
        ' as Param.ft817.
        Rig = CInt(cboRig.SelectedItem)
        ComportCfg = cboPort.SelectedIndex + 1
        BaudRateCfg = CInt(cboBaud.SelectedItem)
        TimingDelaymSec = CInt(nudTimingDelay.Value)
        MaxAverageCycles = CInt(nudMaxAverageCycles.Value)
        PelCaliBrationValue360 = CInt(nudCalibration.Value)
        SquelchLevel = CInt(nudSquelch.Value)
        bArrowPoint = chkArrowPoint.Checked
        bChangeSenseAntDirection = chkChangeSenseAntDirection.Checked
        bChangeXYaxis = chkChangeXYaxis.Checked
        bReflines = chkReflines.Checked
        bTerminal = chkTerminal.Checked
        bTerminalInRxTx = chkTerminalInRxTx.Checked
        bPacketLog = chkPacketLog.Checked
        bPelorusBig = chkPelorusBig.Checked
        bAutoStart = chkAutoStart.Checked

        Form1.OpenComPort()
        Form1.ScaleBars()
        UpdateTheBug(PelCaliBrationValue360)
        AdjustShowTerminalPacketText()
        SaveCfg()
        ' Closing Form4 clears bPelorusBig and hands the dial back to Form1.
        If bPelorusBig Then
            Form4.Show()
        Else
            Form4.Close()
        End If
        ProcessMain(True)
        Me.Close()
    End Sub
End Class
