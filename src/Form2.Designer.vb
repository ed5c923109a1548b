<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCallSign = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLatitude = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLongitude = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtArrowlength = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboRig = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboPort = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboBaud = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.nudTimingDelay = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.nudMaxAverageCycles = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.nudCalibration = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.nudSquelch = New System.Windows.Forms.NumericUpDown
        Me.chkArrowPoint = New System.Windows.Forms.CheckBox
        Me.chkChangeSenseAntDirection = New System.Windows.Forms.CheckBox
        Me.chkChangeXYaxis = New System.Windows.Forms.CheckBox
        Me.chkReflines = New System.Windows.Forms.CheckBox
        Me.chkTerminal = New System.Windows.Forms.CheckBox
        Me.chkTerminalInRxTx = New System.Windows.Forms.CheckBox
        Me.chkPacketLog = New System.Windows.Forms.CheckBox
        Me.chkPelorusBig = New System.Windows.Forms.CheckBox
        Me.chkAutoStart = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.nudTimingDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxAverageCycles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCalibration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSquelch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Callsign"
        '
        'txtCallSign
        '
        Me.txtCallSign.Location = New System.Drawing.Point(110, 12)
        Me.txtCallSign.Name = "txtCallSign"
        Me.txtCallSign.Size = New System.Drawing.Size(150, 20)
        Me.txtCallSign.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Latitude"
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(110, 38)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.Size = New System.Drawing.Size(150, 20)
        Me.txtLatitude.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Longitude"
        '
        'txtLongitude
        '
        Me.txtLongitude.Location = New System.Drawing.Point(110, 64)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.Size = New System.Drawing.Size(150, 20)
        Me.txtLongitude.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Arrow length"
        '
        'txtArrowlength
        '
        Me.txtArrowlength.Location = New System.Drawing.Point(110, 90)
        Me.txtArrowlength.Name = "txtArrowlength"
        Me.txtArrowlength.Size = New System.Drawing.Size(150, 20)
        Me.txtArrowlength.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Comment"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(110, 116)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(150, 20)
        Me.txtComment.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Rig (Yaesu FT-)"
        '
        'cboRig
        '
        Me.cboRig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRig.FormattingEnabled = True
        Me.cboRig.Items.AddRange(New Object() {"817", "840", "847", "857", "897"})
        Me.cboRig.Location = New System.Drawing.Point(110, 142)
        Me.cboRig.Name = "cboRig"
        Me.cboRig.Size = New System.Drawing.Size(150, 21)
        Me.cboRig.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Port"
        '
        'cboPort
        '
        Me.cboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "Demo"})
        Me.cboPort.Location = New System.Drawing.Point(110, 168)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(150, 21)
        Me.cboPort.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 197)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Baud"
        '
        'cboBaud
        '
        Me.cboBaud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaud.FormattingEnabled = True
        Me.cboBaud.Items.AddRange(New Object() {"4800", "9600", "19200", "38400", "57600"})
        Me.cboBaud.Location = New System.Drawing.Point(110, 194)
        Me.cboBaud.Name = "cboBaud"
        Me.cboBaud.Size = New System.Drawing.Size(150, 21)
        Me.cboBaud.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 223)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Delay (ms)"
        '
        'nudTimingDelay
        '
        Me.nudTimingDelay.Location = New System.Drawing.Point(110, 220)
        Me.nudTimingDelay.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudTimingDelay.Name = "nudTimingDelay"
        Me.nudTimingDelay.Size = New System.Drawing.Size(150, 20)
        Me.nudTimingDelay.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 249)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Average cycles"
        '
        'nudMaxAverageCycles
        '
        Me.nudMaxAverageCycles.Location = New System.Drawing.Point(110, 246)
        Me.nudMaxAverageCycles.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudMaxAverageCycles.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMaxAverageCycles.Name = "nudMaxAverageCycles"
        Me.nudMaxAverageCycles.Size = New System.Drawing.Size(150, 20)
        Me.nudMaxAverageCycles.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 275)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Calibration (°)"
        '
        'nudCalibration
        '
        Me.nudCalibration.Location = New System.Drawing.Point(110, 272)
        Me.nudCalibration.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.nudCalibration.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.nudCalibration.Name = "nudCalibration"
        Me.nudCalibration.Size = New System.Drawing.Size(150, 20)
        Me.nudCalibration.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 301)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Squelch"
        '
        'nudSquelch
        '
        Me.nudSquelch.Location = New System.Drawing.Point(110, 298)
        Me.nudSquelch.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudSquelch.Name = "nudSquelch"
        Me.nudSquelch.Size = New System.Drawing.Size(150, 20)
        Me.nudSquelch.TabIndex = 23
        '
        'chkArrowPoint
        '
        Me.chkArrowPoint.AutoSize = True
        Me.chkArrowPoint.Location = New System.Drawing.Point(280, 14)
        Me.chkArrowPoint.Name = "chkArrowPoint"
        Me.chkArrowPoint.Size = New System.Drawing.Size(158, 17)
        Me.chkArrowPoint.TabIndex = 24
        Me.chkArrowPoint.Text = "With sense antenna (F1)"
        Me.chkArrowPoint.UseVisualStyleBackColor = True
        '
        'chkChangeSenseAntDirection
        '
        Me.chkChangeSenseAntDirection.AutoSize = True
        Me.chkChangeSenseAntDirection.Location = New System.Drawing.Point(280, 40)
        Me.chkChangeSenseAntDirection.Name = "chkChangeSenseAntDirection"
        Me.chkChangeSenseAntDirection.Size = New System.Drawing.Size(146, 17)
        Me.chkChangeSenseAntDirection.TabIndex = 25
        Me.chkChangeSenseAntDirection.Text = "Reverse sense antenna"
        Me.chkChangeSenseAntDirection.UseVisualStyleBackColor = True
        '
        'chkChangeXYaxis
        '
        Me.chkChangeXYaxis.AutoSize = True
        Me.chkChangeXYaxis.Location = New System.Drawing.Point(280, 66)
        Me.chkChangeXYaxis.Name = "chkChangeXYaxis"
        Me.chkChangeXYaxis.Size = New System.Drawing.Size(140, 17)
        Me.chkChangeXYaxis.TabIndex = 26
        Me.chkChangeXYaxis.Text = "Swap X and Y antenna"
        Me.chkChangeXYaxis.UseVisualStyleBackColor = True
        '
        'chkReflines
        '
        Me.chkReflines.AutoSize = True
        Me.chkReflines.Location = New System.Drawing.Point(280, 92)
        Me.chkReflines.Name = "chkReflines"
        Me.chkReflines.Size = New System.Drawing.Size(122, 17)
        Me.chkReflines.TabIndex = 27
        Me.chkReflines.Text = "Scale every 22.5°"
        Me.chkReflines.UseVisualStyleBackColor = True
        '
        'chkTerminal
        '
        Me.chkTerminal.AutoSize = True
        Me.chkTerminal.Location = New System.Drawing.Point(280, 118)
        Me.chkTerminal.Name = "chkTerminal"
        Me.chkTerminal.Size = New System.Drawing.Size(98, 17)
        Me.chkTerminal.TabIndex = 28
        Me.chkTerminal.Text = "Terminal line"
        Me.chkTerminal.UseVisualStyleBackColor = True
        '
        'chkTerminalInRxTx
        '
        Me.chkTerminalInRxTx.AutoSize = True
        Me.chkTerminalInRxTx.Location = New System.Drawing.Point(280, 144)
        Me.chkTerminalInRxTx.Name = "chkTerminalInRxTx"
        Me.chkTerminalInRxTx.Size = New System.Drawing.Size(158, 17)
        Me.chkTerminalInRxTx.TabIndex = 29
        Me.chkTerminalInRxTx.Text = "Terminal shows requests"
        Me.chkTerminalInRxTx.UseVisualStyleBackColor = True
        '
        'chkPacketLog
        '
        Me.chkPacketLog.AutoSize = True
        Me.chkPacketLog.Location = New System.Drawing.Point(280, 170)
        Me.chkPacketLog.Name = "chkPacketLog"
        Me.chkPacketLog.Size = New System.Drawing.Size(110, 17)
        Me.chkPacketLog.TabIndex = 30
        Me.chkPacketLog.Text = "APRS packet log"
        Me.chkPacketLog.UseVisualStyleBackColor = True
        '
        'chkPelorusBig
        '
        Me.chkPelorusBig.AutoSize = True
        Me.chkPelorusBig.Location = New System.Drawing.Point(280, 196)
        Me.chkPelorusBig.Name = "chkPelorusBig"
        Me.chkPelorusBig.Size = New System.Drawing.Size(80, 17)
        Me.chkPelorusBig.TabIndex = 31
        Me.chkPelorusBig.Text = "Large dial"
        Me.chkPelorusBig.UseVisualStyleBackColor = True
        '
        'chkAutoStart
        '
        Me.chkAutoStart.AutoSize = True
        Me.chkAutoStart.Location = New System.Drawing.Point(280, 222)
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.chkAutoStart.Size = New System.Drawing.Size(74, 17)
        Me.chkAutoStart.TabIndex = 32
        Me.chkAutoStart.Text = "Autostart"
        Me.chkAutoStart.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(316, 290)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 33
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 290)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 34
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(480, 325)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkAutoStart)
        Me.Controls.Add(Me.chkPelorusBig)
        Me.Controls.Add(Me.chkPacketLog)
        Me.Controls.Add(Me.chkTerminalInRxTx)
        Me.Controls.Add(Me.chkTerminal)
        Me.Controls.Add(Me.chkReflines)
        Me.Controls.Add(Me.chkChangeXYaxis)
        Me.Controls.Add(Me.chkChangeSenseAntDirection)
        Me.Controls.Add(Me.chkArrowPoint)
        Me.Controls.Add(Me.nudSquelch)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.nudCalibration)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.nudMaxAverageCycles)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.nudTimingDelay)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cboBaud)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboRig)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtArrowlength)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtLongitude)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLatitude)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCallSign)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form2"
        CType(Me.nudTimingDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxAverageCycles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCalibration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSquelch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCallSign As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLongitude As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtArrowlength As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboRig As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboBaud As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents nudTimingDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nudMaxAverageCycles As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudCalibration As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents nudSquelch As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkArrowPoint As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangeSenseAntDirection As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangeXYaxis As System.Windows.Forms.CheckBox
    Friend WithEvents chkReflines As System.Windows.Forms.CheckBox
    Friend WithEvents chkTerminal As System.Windows.Forms.CheckBox
    Friend WithEvents chkTerminalInRxTx As System.Windows.Forms.CheckBox
    Friend WithEvents chkPacketLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkPelorusBig As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
