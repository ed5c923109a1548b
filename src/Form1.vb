''' <summary>
''' Main window that reads the settings, sizes the signal bars to the rig, opens the serial port and
''' then drives a measuring run through ProcessMain. The Start button's caption doubles as the run
''' state. While running, tmrDemo or tmrComPort (chosen by ComportCfg) calls ProcessMain on each
''' tick, and bytes arriving on the port are handed to ProcessMain2 on the window's thread. F1
''' toggles the arrow, F3 starts or stops the run and F11 opens the settings dialog. Closing stops
''' the timers, saves the settings and closes the port.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Progname
        ' LoadCfg must come first, because ScaleBars, OpenComPort and the calibration below read
        ' Rig, ComportCfg, BaudRateCfg and PelCaliBrationValue360 from it.
        LoadCfg()
        ScaleBars()
        OpenComPort()
        AdjustShowTerminalPacketText()
        UpdateTheBug(PelCaliBrationValue360, True)
        If bFirstStart Then
            Form3.Show()
            bFirstStart = False
        End If
        ' With autostart on, tmrAuto's tick presses Start once the window is up.
        tmrAuto.Enabled = bAutoStart
    End Sub

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ProcessMain(True)
    End Sub

    ''' <summary>
    ''' The dial is drawn straight onto the window, so a repaint wipes it: the empty dial is drawn
    ''' again once the paint is done, and the next step of a run adds the arrow and the markers.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        BeginInvoke(New MethodInvoker(Sub() DrawPelorus(0, 0, False, 0)))
    End Sub

    ''' <summary>
    ''' Both bars take the scale of the rig's RSSI, for example Param.ft817 -> Param.ft817s.
    ''' </summary>
    Public Sub ScaleBars()
        Dim MaxRSSI As Integer
        Select Case Rig
            Case Param.ft817
                MaxRSSI = Param.ft817s
            Case Param.ft840
                MaxRSSI = Param.ft840s
            Case Param.ft847
                MaxRSSI = Param.ft847s
            Case Param.ft857
                MaxRSSI = Param.ft857s
            Case Param.ft897
                MaxRSSI = Param.ft897s
        End Select
        ' A rig outside the five cases leaves MaxRSSI at 0, so both bars get a Maximum of 0; for
        ' ft817 the tests read 15.
        ProgressBar1.Maximum = MaxRSSI
        ProgressBar2.Maximum = MaxRSSI
    End Sub

    ''' <summary>
    ''' Closes the port and opens it again for COM1..COM5 at BaudRateCfg.
    ''' </summary>
    Public Sub OpenComPort()
        SerialPort1.Close()
        ' Closing first lets a new port or speed take effect. The Demo setting leaves the port
        ' closed, and a failed open only shows the message, so the port stays closed.
        Select Case ComportCfg
            Case Param.com1 To Param.com5
                Try
                    SerialPort1.PortName = "COM" & ComportCfg.ToString
                    SerialPort1.BaudRate = BaudRateCfg
                    SerialPort1.Open()
                Catch ex As Exception
                    MessageBox.Show("Couldn't open COM" & ComportCfg.ToString & vbNewLine & ex.Message, Progname, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Starting runs one ProcessMain(True) step before the timer. A ComportCfg outside Demo and
        ' COM1..COM5 changes the caption but starts no timer.
        If btnStart.Text = strNotRunning Then
            ProcessMain(True)
            btnStart.Text = strRunning
            Select Case ComportCfg
                Case Param.Demo
                    tmrDemo.Start()
                Case Param.com1 To Param.com5
                    tmrComPort.Start()
            End Select
        Else
            tmrDemo.Stop()
            tmrComPort.Stop()
            btnStart.Text = strNotRunning
        End If
    End Sub

    Private Sub tmrDemo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDemo.Tick, tmrComPort.Tick
        ProcessMain()
    End Sub

    Private Sub tmrAuto_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAuto.Tick
        If btnStart.Text = strNotRunning Then btnStart.PerformClick()
    End Sub

    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' DataReceived is raised on a worker thread, so the step is queued onto the window's
        ' thread.
        Me.BeginInvoke(New MethodInvoker(AddressOf ProcessMain2))
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                bArrowPoint = Not bArrowPoint
                ProcessMain(True)
            Case Keys.F3
                btnStart.PerformClick()
            Case Keys.F11
                Using Popup As New Form2
                    Popup.ShowDialog(Me)
                End Using
        End Select
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tmrDemo.Stop()
        tmrComPort.Stop()
        tmrAuto.Stop()
        SaveCfg()
        SerialPort1.Close()
    End Sub
End Class
