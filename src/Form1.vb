Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Progname
        LoadCfg()
        ScaleBars()
        OpenComPort()
        AdjustShowTerminalPacketText()
        UpdateTheBug(PelCaliBrationValue360, True)
        If bFirstStart Then
            Form3.Show()
            bFirstStart = False
        End If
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
        ProgressBar1.Maximum = MaxRSSI
        ProgressBar2.Maximum = MaxRSSI
    End Sub

    ''' <summary>
    ''' Closes the port and opens it again for COM1..COM5 at BaudRateCfg.
    ''' </summary>
    Public Sub OpenComPort()
        SerialPort1.Close()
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
End Class
