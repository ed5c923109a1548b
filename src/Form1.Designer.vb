<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblX = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblY = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.lblTurnPrompt = New System.Windows.Forms.Label
        Me.btnStart = New System.Windows.Forms.Button
        Me.lblTerminal = New System.Windows.Forms.Label
        Me.lblPacket = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tmrDemo = New System.Windows.Forms.Timer(Me.components)
        Me.tmrComPort = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAuto = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.DarkGray
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 200)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblX
        '
        Me.lblX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblX.Location = New System.Drawing.Point(216, 8)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(40, 23)
        Me.lblX.TabIndex = 1
        Me.lblX.Text = "X"
        Me.lblX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(262, 8)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(130, 23)
        Me.ProgressBar1.TabIndex = 2
        '
        'lblY
        '
        Me.lblY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblY.Location = New System.Drawing.Point(216, 37)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(40, 23)
        Me.lblY.TabIndex = 3
        Me.lblY.Text = "Y"
        Me.lblY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(262, 37)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(130, 23)
        Me.ProgressBar2.TabIndex = 4
        '
        'lblTurnPrompt
        '
        Me.lblTurnPrompt.BackColor = System.Drawing.Color.Silver
        Me.lblTurnPrompt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTurnPrompt.Location = New System.Drawing.Point(216, 66)
        Me.lblTurnPrompt.Name = "lblTurnPrompt"
        Me.lblTurnPrompt.Size = New System.Drawing.Size(40, 23)
        Me.lblTurnPrompt.TabIndex = 5
        Me.lblTurnPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(216, 180)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(176, 28)
        Me.btnStart.TabIndex = 6
        Me.btnStart.Text = "&Start (F3)"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'lblTerminal
        '
        Me.lblTerminal.Location = New System.Drawing.Point(8, 215)
        Me.lblTerminal.Name = "lblTerminal"
        Me.lblTerminal.Size = New System.Drawing.Size(384, 15)
        Me.lblTerminal.TabIndex = 7
        Me.lblTerminal.Visible = False
        '
        'lblPacket
        '
        Me.lblPacket.Location = New System.Drawing.Point(8, 215)
        Me.lblPacket.Name = "lblPacket"
        Me.lblPacket.Size = New System.Drawing.Size(384, 30)
        Me.lblPacket.TabIndex = 8
        Me.lblPacket.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel4})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 218)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(400, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 9
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(24, 17)
        Me.ToolStripStatusLabel4.Text = "0>0"
        '
        'tmrDemo
        '
        Me.tmrDemo.Interval = 250
        '
        'tmrComPort
        '
        Me.tmrComPort.Interval = 250
        '
        'tmrAuto
        '
        Me.tmrAuto.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(400, 240)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblPacket)
        Me.Controls.Add(Me.lblTerminal)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblTurnPrompt)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTurnPrompt As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblTerminal As System.Windows.Forms.Label
    Friend WithEvents lblPacket As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrDemo As System.Windows.Forms.Timer
    Friend WithEvents tmrComPort As System.Windows.Forms.Timer
    Friend WithEvents tmrAuto As System.Windows.Forms.Timer

End Class
