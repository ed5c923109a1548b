' Drives a two-axis radio direction finder. Each step switches the antenna lines through the
' serial port's RTS and DTR signals, then asks the selected rig for a signal strength, or draws a
' random value in Demo mode. The reading is averaged per antenna and the resulting bearing is
' drawn on a round dial. ProcessMain(True) resets state, lays out the dial and clears the marker
' history, and each later ProcessMain call stops the timers, switches antennas and requests a
' reading. ProcessMain2 decodes the rig's reply, and ProcessMain3 averages it, derives signs and
' squelch, draws through DrawPelorus and DrawTheBug, advances Count and restarts the timers. All
' state lives in module fields shared with Form1 and Form4, and SaveCfg and LoadCfg persist
' settings line by line.
Imports System.IO.Ports
Imports System.Math
Module Module1
    ''' <summary>
    ''' One enum holds several unrelated groups, so values repeat across groups (ft817s, ft857s and
    ''' ft897s are all 15; ft840s and ft847s are both 255); compare values only within one group.
    ''' </summary>
    Public Enum Param As Integer
        ''' <summary>
        ''' ComportCfg values; 1 to 5 select a real port and are tested as a range in several Select
        ''' Case blocks, while Demo replaces rig readings with random values.
        ''' </summary>
        NoPort = 0
        com1 = 1
        com2 = 2
        com3 = 3
        com4 = 4
        com5 = 5
        Demo = 6

        ''' <summary>
        ''' BaudRateCfg values in bits per second.
        ''' </summary>
        baud1 = 4800
        baud2 = 9600
        baud3 = 19200
        baud4 = 38400
        baud5 = 57600

        ''' <summary>
        ''' Rig identifiers; only ft817 and ft840 get a request packet in GetRSSI and a decode in
        ''' ProcessMain2.
        ''' </summary>
        ft817 = 817
        ft840 = 840
        ft847 = 847
        ft857 = 857
        ft897 = 897

        ft817s = 15
        ft840s = 255
        ft847s = 255
        ft857s = 15
        ft897s = 15

        ''' <summary>
        ''' The four measuring steps held in Count: 100→101→102→103 with the sense antenna, 100→102
        ''' without, and ProcessMain wraps anything above 103 (or 0) back to Xaxis.
        ''' </summary>
        Xaxis = 100
        XplusSense = 101
        Yaxis = 102
        YplusSense = 103
    End Enum

    ''' <summary>
    ''' Pin numbers on a 9-pin serial connector; RTS and DTR are the two lines SwitchAntennes
    ''' drives.
    ''' </summary>
    Public Enum DB9 As Integer
        rxd = 2
        txd = 3
        ground = 5
        rts = 7
        dtr = 4
        cts = 6
    End Enum

    ''' <summary>
    ''' Sample rates in hertz; DefaultParams picks b1.
    ''' </summary>
    Public Enum Sound As Integer
        b1 = 8000
        b2 = 11025
        b3 = 22050
        b4 = 44100
        b5 = 88200
    End Enum

    Public Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMillisonds As Long)

    ''' <summary>
    ''' LoadCfg accepts a config file only if its first line contains this exact text, so changing
    ''' it makes every saved file load defaults.
    ''' </summary>
    Public Const Progname As String = "((C))CALNOBEX HF-Peiler v1.06" ' Programname
    ''' <summary>
    ''' These names are appended directly to strAppPath, which is why each starts with a backslash.
    ''' </summary>
    Public Const strFnCfg As String = "\HF-Peiler.cfg"
    Public Const strFnHelp As String = "\HF-Peiler.txt"
    Public Const strFnPacket As String = "\Packet.txt"

    ''' <summary>
    ''' Only the 90 and 360 values are saved in the config; DrawPelorus adds PelCaliBrationValue360
    ''' to every computed bearing.
    ''' </summary>
    Public PelCalibrationValue As Integer = 0
    Public PelCalibrationValue90 As Integer = 0
    Public PelCaliBrationValue360 As Integer = 0
    Public SquelchLevel As Integer = 0

    ''' <summary>
    ''' Read once when the module initialises, so later changes of the working directory don't move
    ''' the config or packet files.
    ''' </summary>
    Public strAppPath As String = My.Computer.FileSystem.CurrentDirectory
    Public arrComPorts As String()

    ''' <summary>
    ''' MaxAverageCycles sets both the averaging window in ProcessMain3 and the marker history size
    ''' (MaxAverageCycles + 1 slots) in ClearTheBugArray.
    ''' </summary>
    Public MaxAverageCycles As Integer
    Public TimingDelaymSec As Integer
    Public SoundCardHandle As Integer
    Public Samplerate As Integer
    ''' <summary>
    ''' Full-scale reading, copied from Form1.ProgressBar1.Maximum by PelorusParams;
    ''' ScaleVectorLength maps it to the dial radius.
    ''' </summary>
    Public MaxInputXYValues As Single

    ''' <summary>
    ''' Eleven slots that Hyde reads in a fixed shuffled order.
    ''' </summary>
    Public MyDat As String() = New String(10) {}

    ''' <summary>
    ''' Running averages per antenna step: 0 = X, 1 = X with sense, 2 = Y, 3 = Y with sense; a zero
    ''' means no reading yet.
    ''' </summary>
    Private XYAmplitudes As Single() = New Single(3) {}
    ''' <summary>
    ''' Reply buffer; ProcessMain2 reallocates it to five bytes before each read.
    ''' </summary>
    Public arrRXbuff As Byte() = {0, 0, 0, 0, 0, 0}
    Public RSSI As Integer = 0
    Public Rig As Integer
    Public ComportCfg As Integer
    Public BaudRateCfg As Integer
    ''' <summary>
    ''' Marker history ring for DrawTheBug, where cNoDegrees marks a free slot; it is Nothing until
    ''' ClearTheBugArray allocates it.
    ''' </summary>
    Private arrTheBugDegrees As Integer()


    ''' <summary>
    ''' Current antenna step, one of Param.Xaxis to Param.YplusSense.
    ''' </summary>
    Public Count As Integer
    ''' <summary>
    ''' Completed measuring cycles since the last reset; ProcessMain3 restarts averaging when this
    ''' reaches MaxAverageCycles.
    ''' </summary>
    Public CompleteCyclusCounts As Integer
    ''' <summary>
    ''' Request and reply counters that ProcessMain2 compares to detect a lost or extra reply.
    ''' </summary>
    Public RxCount As Integer
    Public TxCount As Integer


    ''' <summary>
    ''' Signed components passed to DrawPelorus; CalcDegrees treats averagedY as the 0° direction
    ''' and averagedX as the 90° direction.
    ''' </summary>
    Public averagedX As Single
    Public averagedY As Single

    ''' <summary>
    ''' Dial geometry in pixels, filled by PelorusParams and read by every drawing method; the
    ''' offsets are the top-left corners of the boxes for the outer circle (1), the centre spot (2)
    ''' and the inner dot (3).
    ''' </summary>
    Private PelCenterX As Single
    Private PelcenterY As Single
    Private PelRadius As Single
    Private PelRadiusBig As Single
    Private PelOffset1x As Single
    Private PelOffset1y As Single
    Private PelOffset2x As Single
    Private PelOffset2y As Single
    Private PelOffset3x As Single
    Private PelOffset3y As Single
    Private PelRadiusSmall As Single
    Private pelRadiusDot As Single


    Public F4Width As Integer
    Public F4Height As Integer
    Public F4Top As Integer
    Public F4Left As Integer

    Public strOtherCom As String
    Public strCallSign As String
    Public strFixLongitude As String
    Public strFixlatitude As String
    Public strArrowlength As String
    Public strComment As String
    Public Const str3zeros As String = "000"
    Public Const strmSec As String = " ms"
    Public Const strDegreesChar As String = "°"
    Public Const strNoCall As String = "NOCALL"
    Public Const strEmpty As String = "---"
    Public Const strAntToken As String = "+s"

    Public Const strRunning As String = "&Running (F3)"
    Public Const strNotRunning As String = "&Start (F3)"
    Public bFirstStart As Boolean
    Public bAutoStart As Boolean
    Public bArrowPoint As Boolean
    Public bChangeSenseAntDirection As Boolean
    Public bChangeXYaxis As Boolean
    Public bReflines As Boolean
    Public bPelorusBig As Boolean
    Public bTerminal As Boolean
    Public bTerminalInRxTx As Boolean
    Public bSquelchOpen As Boolean
    Public bTest As Boolean
    Public bPacketLog As Boolean
    Public Const cForm1Height As Integer = 240
    ''' <summary>
    ''' Sentinel for no bearing, outside 0–360; LimitDegrees returns it unchanged.
    ''' </summary>
    Public Const cNoDegrees As Integer = 999

    Public Const twopi As Double = PI * 2
    Public Const rad As Double = PI / 180  ' degree to radians
    Public Const rad1 As Double = 180 / PI  ' radians to degree

    Public Const W2 As Single = 1.4142135F  '1.4142135623730950488016887242097
    Public Const invW2 As Single = 1 / W2 ' 1/1.4142135623731

    ''' <summary>
    ''' Port settings come from SerialPort1 itself, but the port number is the configured ComportCfg
    ''' value.
    ''' </summary>
    Public Function GetTerminalStartText() As String
        With Form1.SerialPort1
            GetTerminalStartText = "Com=" & ComportCfg.ToString _
            & " Baud=" & .BaudRate.ToString _
            & " DataBits=" & .DataBits.ToString _
            & " Parity= " & .Parity.ToString _
            & " StopBits=" & .StopBits.ToString
        End With
    End Function

    ''' <summary>
    ''' Advances a four-frame spinner by one frame per call; at counter 3 it shows "0" and resets so
    ''' the next call starts at frame 0. A red call only recolours the label and leaves the frame
    ''' unchanged. In big-dial mode the frame appears in Form4's title instead of the label.
    ''' </summary>
    Public Sub TurnPrompt(Optional ByVal bColorRed As Boolean = False)
        Static iCounter As Integer = 0
        Dim sVal As String = ""
        With Form1.lblTurnPrompt
            If bColorRed Then
                .BackColor = Color.Red
            Else
                .BackColor = Color.Silver
                Select Case iCounter
                    Case 0
                        sVal = "\"
                    Case 1
                        sVal = "-"
                    Case 2
                        sVal = "\"
                    Case 3
                        sVal = "0"
                        ' Set to -1 so the increment below brings it back to 0.
                        iCounter = -1
                End Select
                iCounter += 1
                If bPelorusBig Then
                    Form4.Text = Progname & " (" & sVal & ")"
                Else
                    .Text = sVal
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Recomputes the dial geometry for the active surface and clears that surface; call it before
    ''' drawing after any size or mode change. Example in big mode with a 200×150 client area:
    ''' centre (100, 75), radius 75 − 10 = 65, outer box at (35, 10) with side 130.
    ''' </summary>
    Public Sub PelorusParams()
        Dim GraphX As Graphics

        Dim PelSmallDotRadius As Single
        Dim PelSmallDotOffset As Single

        If bPelorusBig = True Then  'Landscape
            With Form4.PictureBox1
                .BorderStyle = BorderStyle.Fixed3D
                Dim x As Rectangle = .ClientRectangle
                PelCenterX = x.Width \ 2
                PelcenterY = x.Height \ 2
                PelSmallDotRadius = 6

                ' The radius follows the shorter half so the circle fits inside; the ElseIf always
                ' holds when the If fails.
                If PelCenterX >= PelcenterY Then
                    PelRadius = PelcenterY - 10
                ElseIf PelCenterX < PelcenterY Then
                    PelRadius = PelCenterX - 10
                End If
                PelOffset1x = PelCenterX - PelRadius
                PelOffset1y = PelcenterY - PelRadius
                PelRadiusBig = PelRadius * 2

                PelRadiusSmall = PelSmallDotRadius * 2
                PelSmallDotOffset = 3

                pelRadiusDot = PelSmallDotOffset * 2

                GraphX = .CreateGraphics
                GraphX.Clear(Color.DarkGray)
            End With
        Else
            With Form1.PictureBox1
                PelSmallDotRadius = 4
                PelSmallDotOffset = 2

                ' Compact mode forces the box square, so only the width is needed for centre and
                ' radius.
                .Width = .Height
                .BorderStyle = BorderStyle.Fixed3D
                Dim x As Rectangle = .ClientRectangle
                PelCenterX = x.Width \ 2
                PelcenterY = PelCenterX
                PelRadius = PelCenterX - 15
                PelOffset1x = PelCenterX - PelRadius
                PelOffset1y = PelcenterY - PelRadius
                PelRadiusBig = PelRadius * 2

                PelRadiusSmall = PelSmallDotRadius * 2
                pelRadiusDot = PelSmallDotOffset * 2
                GraphX = .CreateGraphics
                GraphX.Clear(Color.DarkGray)
            End With
        End If

        PelOffset2x = PelCenterX - PelSmallDotRadius
        PelOffset2y = PelcenterY - PelSmallDotRadius



        PelOffset3x = PelCenterX - PelSmallDotOffset
        PelOffset3y = PelcenterY - PelSmallDotOffset

        ' ScaleVectorLength and the packet quality both divide by this value, so the progress bar
        ' maximum must be nonzero.
        MaxInputXYValues = Form1.ProgressBar1.Maximum
        GraphX.Dispose()
    End Sub


    ''' <summary>
    ''' ReDim gives MaxAverageCycles + 1 slots, e.g. 16 for the default 15, all marked free.
    ''' </summary>
    Public Sub ClearTheBugArray()
        ReDim arrTheBugDegrees(MaxAverageCycles)
        For i = 0 To UBound(arrTheBugDegrees)
            arrTheBugDegrees(i) = cNoDegrees
        Next
    End Sub

    ''' <summary>
    ''' Redraws the whole dial on every call, because CreateGraphics output isn't retained. The
    ''' order is caption, black disk, bearing arrow or cross, compass ticks, centre spot and finally
    ''' the marker trail. The bearing part is skipped while the squelch is closed or no cycle has
    ''' completed.
    ''' </summary>
    Public Sub DrawPelorus(ByVal x As Single, ByVal y As Single, ByVal bSquelchOpen As Boolean, ByVal CyclusCount As Integer)
        Dim Degrees As Integer
        Const bDrawArrow As Boolean = True
        Dim ArrowLength As Single

        Dim PelCenter As New System.Drawing.PointF(PelCenterX, PelcenterY)
        Dim PelArrowPoint As New System.Drawing.PointF


        Dim PelSourcePoint As New PointF(x, y)
        Dim PelOpposit As New System.Drawing.PointF
        Dim PelArrowPoint2 As New System.Drawing.PointF
        Dim ArcX, ArcY As Single
        Dim DegreesStep As Single
        Dim DegreesCalc As Single
        Dim textFont As Font

        Dim GraphX As Graphics
        If bPelorusBig Then
            GraphX = Form4.PictureBox1.CreateGraphics
        Else
            GraphX = Form1.PictureBox1.CreateGraphics
        End If


        Dim s As String
        If bArrowPoint = True Then
            s = "With Sense ant                   (F1)"
        Else
            s = "No Sense ant                     (F1)"
        End If
        textFont = New Font("sans MS", 7, FontStyle.Bold)
        GraphX.DrawString(s, textFont, Brushes.Black, 1, 1)
        textFont.Dispose()


        Dim rectF1 As New RectangleF(PelOffset1x, PelOffset1y, PelRadiusBig, PelRadiusBig)
        Dim pen1 As New Pen(Color.Blue, 4)

        GraphX.FillEllipse(Brushes.Black, rectF1)
        GraphX.DrawEllipse(pen1, rectF1)


        ' Jumping to ExitDrawPelorus still draws the ticks and a red centre spot, so the dial
        ' stays visible without a bearing.
        If bSquelchOpen = False Then GoTo ExitDrawPelorus
        If CyclusCount = 0 Then GoTo ExitDrawPelorus
        ' arrow
        ArrowLength = GetArrowLength(PelSourcePoint)
        Degrees = CalcDegrees(PelSourcePoint)
        ' Calibration is added before wrapping, e.g. 350 + 20 = 370 becomes 10.
        Degrees = LimitDegrees(Degrees + PelCaliBrationValue360)
        PelArrowPoint = ScaleVectorLength(PelCenter, ArrowLength, Degrees) ' The Arrow

        ' Without the sense antenna the direction is ambiguous, so a cross is drawn along the
        ' bearing and at right angles to it. Degrees then becomes cNoDegrees, so neither the
        ' number nor a marker is drawn.
        If bArrowPoint = False Then ' Cross
            pen1.Dispose()
            pen1 = New Pen(Color.Yellow, 2)
            PelOpposit = ScaleVectorLength(PelCenter, ArrowLength, Degrees + 180) ' Opposit
            GraphX.DrawLine(pen1, PelArrowPoint, PelOpposit) ' The Arrow

            PelOpposit = ScaleVectorLength(PelCenter, ArrowLength, Degrees + 90) ' Opposit
            PelArrowPoint2 = ScaleVectorLength(PelCenter, ArrowLength, Degrees + 270) ' Opposit
            GraphX.DrawLine(pen1, PelOpposit, PelArrowPoint2) ' The Arrow

            Degrees = cNoDegrees
        Else ' with Arrowpoint 
            If bArrowPoint = bDrawArrow Then
                ' No arrow is drawn when the bearing is missing or the scaled point coincides with
                ' the centre.
                If Degrees <> cNoDegrees And PelArrowPoint <> PelCenter Then
                    pen1.Dispose()
                    pen1 = New Pen(Color.White, 2)
                    GraphX.DrawLine(pen1, PelCenter, PelArrowPoint) ' The Arrow
                    DrawPelorusArrowPoint(PelCenter, PelArrowPoint)
                End If
            End If
        End If

        ' The number goes below the centre for bearings 0–90 and 270–360, where the arrow points
        ' upward, and above it for 91–269, keeping the text off the arrow.
        If Degrees <> cNoDegrees Then
            textFont = New Font("sans MS", 8, FontStyle.Bold)
            Select Case Degrees
                Case 0 To 90, 270 To 360
                    GraphX.DrawString(Format(Degrees, str3zeros) & strDegreesChar, textFont, Brushes.Cyan, PelCenter.X - 12, PelCenter.Y + 15)

                Case 91 To 269
                    GraphX.DrawString(Format(Degrees, str3zeros) & strDegreesChar, textFont, Brushes.Cyan, PelCenter.X - 12, PelCenter.Y - 25)
            End Select

            textFont.Dispose()
        End If
ExitDrawPelorus:
        If bReflines Then
            DegreesStep = 22.5
        Else
            DegreesStep = 10
        End If
        ' Ticks come every 22.5° with bReflines, otherwise every 10°. The -90° shift puts 0° at
        ' the top, and angles run clockwise because screen y grows downward. Each tick runs
        ' outward from the rim to PelRadius × ScaleDot, longest and red at 0°.
        For DegreesCalc = 0 To 359.9999! Step DegreesStep

            Dim angle As Double = (DegreesCalc - 90) * rad

            Dim x1 As Single = CSng(Math.Cos(angle)) * PelRadius
            Dim y1 As Single = CSng(Math.Sin(angle)) * PelRadius

            ArcX = PelCenter.X + x1
            ArcY = PelCenter.Y + y1
            Dim ScaleDot As Single

            pen1.Dispose()
            Select Case DegreesCalc
                Case 0
                    ScaleDot = 1.11
                    pen1 = New System.Drawing.Pen(Color.Red, 4)
                ' With 22.5° steps only 0, 90, 180 and 270 match these cases; the 30° cases apply
                ' only to 10° steps.
                Case 90, 180, 270
                    ScaleDot = 1.11
                    pen1 = New System.Drawing.Pen(Color.Black, 4)
                Case 30, 60, 120, 150, 210, 240, 300, 330
                    ScaleDot = 1.06
                    pen1 = New System.Drawing.Pen(Color.Magenta, 3)
                Case Else
                    ScaleDot = 1.04
                    pen1 = New System.Drawing.Pen(Color.White, 2)
            End Select
            x1 = PelCenter.X + x1 * ScaleDot
            y1 = PelCenter.Y + y1 * ScaleDot
            GraphX.DrawLine(pen1, ArcX, ArcY, x1, y1)

        Next
        ' A green and yellow spot shows an open squelch, a red and white one a closed squelch.
        If bSquelchOpen = True Then
            GraphX.FillEllipse(Brushes.LightGreen, PelOffset2x, PelOffset2y, PelRadiusSmall, PelRadiusSmall)
            GraphX.FillEllipse(Brushes.Yellow, PelOffset3x, PelOffset3y, pelRadiusDot, pelRadiusDot)
        Else
            GraphX.FillEllipse(Brushes.Red, PelOffset2x, PelOffset2y, PelRadiusSmall, PelRadiusSmall)
            GraphX.FillEllipse(Brushes.White, PelOffset3x, PelOffset3y, pelRadiusDot, pelRadiusDot)
        End If
        GraphX.Dispose()
        pen1.Dispose()

        ' Markers and packets are produced only with the sense antenna, after at least one full
        ' cycle and for a nonzero vector.
        If bArrowPoint = True Then
            If CyclusCount > 0 Then
                If x = 0 And y = 0 Then Degrees = cNoDegrees
                If Degrees <> cNoDegrees Then
                    DrawTheBug(Degrees, PelCenter)
                    ' Quality scales the vector length to 0–9 of full scale, e.g. x at full scale
                    ' and y = 0 gives 9; a full-scale diagonal gives 13, which PacketLogging
                    ' leaves out.
                    If bPacketLog Then PacketLogging(Degrees, CInt(Math.Sqrt(x ^ 2 + y ^ 2) / MaxInputXYValues * 9))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rotates the stored markers when the calibration changes. bSet = True only records the
    ''' baseline, and later calls shift every stored bearing by the difference; e.g. baseline 0 and
    ''' new value 20 move a marker at 350 to 10. The surface is cleared and the newest entry, just
    ''' before the first free slot, is dropped; markers reappear on the next DrawTheBug.
    ''' </summary>
    Public Sub UpdateTheBug(ByVal CalibDegrees As Integer, Optional ByVal bSet As Boolean = False)
        Static MemCalibDegrees As Integer = 0
        Dim NewDegrees As Integer
        If bSet Then
            MemCalibDegrees = CalibDegrees
        Else
            NewDegrees = (CalibDegrees - MemCalibDegrees)
            If NewDegrees = 0 Then
                MemCalibDegrees = CalibDegrees
            Else
                Dim GraphX As Graphics
                If bPelorusBig Then
                    With Form4.PictureBox1
                        GraphX = .CreateGraphics
                        GraphX.Clear(Color.DarkGray)
                    End With
                Else
                    With Form1.PictureBox1
                        GraphX = .CreateGraphics
                        GraphX.Clear(Color.DarkGray)
                    End With
                End If

                GraphX.Dispose()

                ' Marker nachführen
                For i = 0 To UBound(arrTheBugDegrees)
                    If arrTheBugDegrees(i) <> cNoDegrees Then
                        arrTheBugDegrees(i) = LimitDegrees(arrTheBugDegrees(i) + NewDegrees)
                    End If
                Next
                ' Find the last one
                For i = 0 To UBound(arrTheBugDegrees)
                    If arrTheBugDegrees(i) = cNoDegrees Then
                        Dim Free As Integer = i
                        ' When slot 0 is the first free one, nothing is dropped and the search
                        ' continues to the next free slot.
                        If Free > 0 Then
                            arrTheBugDegrees(i - 1) = cNoDegrees
                            Exit For
                        End If
                    End If
                Next
                MemCalibDegrees = CalibDegrees
            End If
        End If

    End Sub
    ' marker for the Bug
    Public Sub DrawTheBug(ByVal degrees As Integer, ByVal pcenter As PointF)
        ' Keeps up to UB + 1 markers at radius PelRadius + 7 as a ring, with one free slot as the
        ' gap. Each new bearing fills the gap, and the next slot (the oldest) is erased and freed;
        ' older markers are drawn pale green and the newest red. MemDegrees holds the previous
        ' call's bearing; an unchanged bearing stores nothing, but the slot after the gap is still
        ' freed.
        Static MemDegrees As Integer = cNoDegrees

        Dim pDot As New PointF

        Dim angle As Double


        Dim pIndex As Integer
        Dim i As Integer
        Dim GraphX As Graphics
        Dim UB As Integer = UBound(arrTheBugDegrees)
        Dim r As Double

        r = PelRadius + 7

        If bPelorusBig Then
            GraphX = Form4.PictureBox1.CreateGraphics
        Else
            GraphX = Form1.PictureBox1.CreateGraphics
        End If

        ' pIndex is the first free slot; when no slot is free it keeps its initial 0, which is how
        ' the ring wraps.
        For i = 0 To UB
            If arrTheBugDegrees(i) = cNoDegrees Then
                pIndex = i
                Exit For
            End If
        Next

        If MemDegrees <> degrees Then
            ' Slot 0 means either an empty history or a full one wrapping around, so every stored
            ' dot is painted over in the background colour and the last slot is freed before slot
            ' 0 is written. With 16 slots, the 17th bearing lands in slot 0 this way.
            If pIndex = 0 Then

                For i = 0 To UB
                    If arrTheBugDegrees(i) <> cNoDegrees Then
                        angle = (arrTheBugDegrees(i) - 90) * rad
                        pDot.X = pcenter.X + CSng(Math.Cos(angle) * r)
                        pDot.Y = pcenter.Y + CSng(Math.Sin(angle) * r)

                        GraphX.FillEllipse(Brushes.DarkGray, pDot.X - 5, pDot.Y - 5, 10, 10)
                    End If
                Next
                arrTheBugDegrees(UB) = cNoDegrees
            End If
            arrTheBugDegrees(pIndex) = degrees '  array speichern
        End If

        ' Paints over the oldest dot, which follows the gap; the draw loop below then frees its
        ' slot.
        If pIndex < UB Then
            i = pIndex + 1
            If arrTheBugDegrees(i) <> cNoDegrees Then
                angle = (arrTheBugDegrees(i) - 90) * rad
                pDot.X = pcenter.X + CSng(Math.Cos(angle) * r)
                pDot.Y = pcenter.Y + CSng(Math.Sin(angle) * r)

                GraphX.FillEllipse(Brushes.DarkGray, pDot.X - 5, pDot.Y - 5, 10, 10)
            End If
        End If

        ' Draws every stored marker except the newest, which is drawn red below, and the one just
        ' freed.
        For i = 0 To UB
            If arrTheBugDegrees(i) <> cNoDegrees Then

                angle = (arrTheBugDegrees(i) - 90) * rad
                pDot.X = pcenter.X + CSng(Math.Cos(angle) * r)
                pDot.Y = pcenter.Y + CSng(Math.Sin(angle) * r)

                Select Case i
                    Case pIndex + 1
                        arrTheBugDegrees(pIndex + 1) = cNoDegrees  'erased next neu anlegen
                    Case pIndex
                        ' next erased  the moest right one
                    Case Else
                        GraphX.FillEllipse(Brushes.PaleGreen, pDot.X - 3, pDot.Y - 3, 6, 6)
                End Select

            End If
        Next
        ' Bug rot zeichnen
        If arrTheBugDegrees(pIndex) <> cNoDegrees Then
            ' Red dot with a white centre for the bearing stored in this call.
            angle = (arrTheBugDegrees(pIndex) - 90) * rad
            pDot.X = pcenter.X + CSng(Math.Cos(angle) * r)
            pDot.Y = pcenter.Y + CSng(Math.Sin(angle) * r)


            GraphX.FillEllipse(Brushes.Red, pDot.X - 3, pDot.Y - 3, 6, 6)
            GraphX.FillEllipse(Brushes.White, pDot.X - 1, pDot.Y - 1, 2, 2)
        End If
        MemDegrees = degrees
        GraphX.Dispose()
    End Sub

    ''' <summary>
    ''' Vector magnitude; with both components at full scale it is about 1.41 times full scale,
    ''' which ScaleVectorLength clamps to the radius.
    ''' </summary>
    Public Function GetArrowLength(ByVal p As System.Drawing.PointF) As Single
        Return CSng(Sqrt(p.X ^ 2 + p.Y ^ 2))
    End Function 'Scale vector length based on specified center & radius

    ''' <summary>
    ''' Maps a reading to a point on the dial, with full scale reaching the rim; e.g. radius 100 and
    ''' full scale 255 turn a length of 127.5 into 50 pixels, and longer vectors are clamped at the
    ''' rim. The -90° shift puts 0° at the top, with bearings running clockwise.
    ''' </summary>
    Public Function ScaleVectorLength(ByVal pcenter As PointF, ByVal arrowlenght As Single, ByVal degrees As Integer) As PointF
        Dim currLenght As Single = (PelRadius * arrowlenght) / MaxInputXYValues
        Dim newPoint As PointF
        Dim angle, i, j As Double
        Dim x, y As Single

        If currLenght > PelRadius Then currLenght = PelRadius

        angle = (degrees - 90) * rad
        i = Math.Cos(angle)
        j = Math.Sin(angle)

        x = CSng(i * currLenght)
        y = CSng(j * currLenght)


        newPoint.X = pcenter.X + x
        newPoint.Y = pcenter.Y + y
        Return newPoint
    End Function ' ScaleVectorLength(

    ''' <summary>
    ''' Wraps into 0–360 and keeps 360 itself, e.g. 370 → 10, -30 → 330, 720 → 360. The cNoDegrees
    ''' case is tested first, so 999 is returned unwrapped.
    ''' </summary>
    Public Function LimitDegrees(ByVal degrees As Integer) As Integer
        Select Case degrees
            Case cNoDegrees
                LimitDegrees = cNoDegrees
            Case Is > 0
                LimitDegrees = degrees
                While LimitDegrees > 360
                    LimitDegrees -= 360
                End While
            Case Is = 0
                LimitDegrees = degrees
            Case Is < 0
                LimitDegrees = degrees
                While LimitDegrees < 0
                    LimitDegrees += 360
                End While
        End Select
    End Function

    ''' <summary>
    ''' Shows completed and total cycles as text such as 3&gt;15. With a window of 1 or less the
    ''' colour stays neutral; otherwise it is red until the first cycle completes and green after
    ''' that.
    ''' </summary>
    Public Sub ShowToolStripStatusLabel4(ByVal Cyclus As Single, ByVal MaxCyclus As Single)
        With Form1.ToolStripStatusLabel4
            Select Case MaxCyclus
                Case Is <= 1
                    .BackColor = Form1.BackColor
                Case Else
                    If Cyclus = 0 Then
                        .BackColor = Color.Red
                    Else
                        .BackColor = Color.LightGreen
                    End If
            End Select
            .Text = Cyclus.ToString & ">" & MaxCyclus.ToString
        End With
    End Sub

    ''' <summary>
    ''' bReset = True starts a fresh run: counters, averages, progress bars, dial geometry and
    ''' marker history are reset and an empty dial is drawn. Otherwise one measuring step starts:
    ''' the timers are stopped, the antenna for Count is selected and the optional delay passes. A
    ''' reading is then produced directly in Demo mode or requested from the rig.
    ''' </summary>
    Public Sub ProcessMain(Optional ByVal bReset As Boolean = False)
        ' This static flag is separate from the module field bSquelchOpen that ProcessMain3
        ' updates; here it only feeds the empty dial drawn on reset.
        Static bSquelchOpen As Boolean
        If bReset Then
            Count = Param.Xaxis
            CompleteCyclusCounts = 0
            averagedX = 0
            averagedY = 0
            bSquelchOpen = False

            TurnPrompt()
            Average(0, 0, True) ' reset values for new Rig
            With Form1
                .ProgressBar1.Value = 0
                .ProgressBar2.Value = 0
            End With

            ShowToolStripStatusLabel4(CompleteCyclusCounts, MaxAverageCycles)


            ' PelorusParams and ClearTheBugArray must run before DrawPelorus, which uses the
            ' geometry, MaxInputXYValues and the marker array.
            PelorusParams()
            ClearTheBugArray()
            DrawPelorus(averagedX, averagedY, bSquelchOpen, CompleteCyclusCounts)
            If bTerminal Then
                With Form1
                    .lblTerminal.BackColor = Color.White
                    .lblTerminal.Text = GetTerminalStartText()
                End With
            End If
        Else
            ' if not resetted

            ShowToolStripStatusLabel4(CompleteCyclusCounts, MaxAverageCycles)
            ' The timers are restarted at the end of ProcessMain3, or by ProcessMain2 on a read
            ' error, so a step never overlaps the previous one.
            With Form1
                Select Case ComportCfg
                    Case Param.Demo
                        .tmrDemo.Stop()
                    Case Param.com1 To Param.com5
                        .tmrComPort.Stop()
                End Select
                If bAutoStart Then
                    .tmrAuto.Stop()
                End If
            End With

            TurnPrompt()


            '  TURN PROMPT
            '  Do Before Selecting
            Select Case Count
                ' Values above 103 come from the increments in ProcessMain3, e.g. 103 + 1 or 102 +
                ' 2 = 104, and wrap here to the X step.
                Case Is > Param.YplusSense, 0
                    Count = Param.Xaxis
            End Select
            Select Case Count
                Case Param.Xaxis
                    SwitchAntennes(Param.Xaxis)
                Case Param.XplusSense
                    SwitchAntennes(Param.XplusSense)
                Case Param.Yaxis
                    SwitchAntennes(Param.Yaxis)
                Case Param.YplusSense
                    SwitchAntennes(Param.YplusSense)
            End Select

            ' Blocks the UI thread for the configured delay after switching, before the reading is
            ' taken.
            If TimingDelaymSec > 0 Then
                WaitSomeMilliSecs(TimingDelaymSec)
            End If

            Select Case ComportCfg
                Case Param.Demo
                    ProcessMain3(GetRndInputValue())
                Case Param.com1 To Param.com5
                    ' Only sends the request; ProcessMain2 reads and decodes the reply and passes
                    ' it to ProcessMain3.
                    GetRSSI()
            End Select
        End If  ' End If bReset 
    End Sub

    ''' <summary>
    ''' Reads five reply bytes, compares the request and reply counters, optionally shows the bytes,
    ''' and turns the reply into an RSSI value for ProcessMain3. If the start button shows the
    ''' not-running text, it only rearms the timers and returns without measuring.
    ''' </summary>
    Public Sub ProcessMain2()
        Dim Values As Integer = 4
        ReDim arrRXbuff(Values)
        With Form1
            Try
                ' A read failure, for example a timeout, restarts the port timer only while
                ' running and drops this step.
                .SerialPort1.Read(arrRXbuff, 0, Values + 1)
            Catch
                ' ProcessMain stopped the timer for this request: the next tick asks again.
                If .btnStart.Text = strRunning Then .tmrComPort.Start()
                Exit Sub
            End Try

            RxCount += 1

            ' Counters out of step mean a reply was lost or extra, so the code beeps. When
            ' requests are ahead, Count steps back by one (except at the X step) before
            ' ProcessMain3 books the value, and the counters are then resynchronised.
            If RxCount = TxCount And RxCount > 0 Then
            Else
                Beep()
                If TxCount > RxCount Then
                    If bArrowPoint Then
                        Select Case Count
                            Case Param.Xaxis
                            Case Param.XplusSense
                                Count -= 1
                            Case Param.Yaxis
                                Count -= 1
                            Case Param.YplusSense
                                Count -= 1
                        End Select
                    Else
                        Select Case Count
                            Case Param.Xaxis
                            Case Param.Yaxis
                                Count -= 1
                            Case Else
                                ' nothing
                        End Select
                    End If
                    TxCount = RxCount ' not sinchronized so synchronise
                End If

            End If

            If Not (bTerminal And bTerminalInRxTx) Then ShowTerminal(arrRXbuff, False, " {Data recieved Tx and Rx " & Format(TxCount, str3zeros) & ">" & Format(RxCount, str3zeros) & "x}")
            ' RxCount wraps 999 → 0 here and TxCount wraps 1000 → 1 in GetRSSI, so both continue
            ' at 1 after the 999th exchange and stay equal.
            If RxCount >= 999 Then RxCount = 0


            If .btnStart.Text = strNotRunning Then
                Select Case ComportCfg
                    Case Param.Demo
                        .tmrDemo.Start()
                    Case Param.com1 To Param.com5
                        .tmrComPort.Stop()
                End Select
                If bAutoStart = True And .btnStart.Text = strNotRunning And .btnStart.Enabled Then
                    .tmrAuto.Enabled = True
                    .tmrAuto.Start()
                End If
                Exit Sub ' nut now
            End If
        End With
        RSSI = 0
        ' Rigs other than ft817 and ft840 leave RSSI at 0.
        Select Case Rig
            Case Param.ft817
                ' Sums the four low bits of the first byte, which equals byte 0 And 15; a byte of
                ' 167 (binary 10100111) gives 7, and the maximum is 15.
                If arrRXbuff(0) And 8 Then
                    RSSI = 8
                End If
                If arrRXbuff(0) And 4 Then
                    RSSI += 4
                End If
                If arrRXbuff(0) And 2 Then
                    RSSI += 2
                End If
                If arrRXbuff(0) And 1 Then
                    RSSI += 1
                End If
            Case Param.ft840
                ' The reading is accepted only when the fifth reply byte equals the last byte of
                ' the ft840 request.
                If arrRXbuff(4) = 247 Then
                    RSSI = arrRXbuff(0)
                End If
        End Select
        ProcessMain3(RSSI)
    End Sub

    ''' <summary>
    ''' Books one reading for the current step: progress bar, running average, the signed X and Y
    ''' components, squelch state and cycle count. It then draws the dial and advances Count. The
    ''' value must lie within the progress bar range, because setting Value outside it throws.
    ''' </summary>
    Public Sub ProcessMain3(ByRef RSSI As Integer)
        Const bDrawArrow As Boolean = True
        With Form1
            ' The prompt turns red at 90 % of full scale or more, e.g. at 230 and above when full
            ' scale is 255.
            If RSSI >= MaxInputXYValues - MaxInputXYValues * 0.1 Then TurnPrompt(True)

            Select Case Count
                Case Param.Xaxis
                    .ProgressBar1.Value = RSSI
                Case Param.XplusSense
                    .ProgressBar1.Value = RSSI
                Case Param.Yaxis
                    .ProgressBar2.Value = RSSI
                Case Param.YplusSense
                    .ProgressBar2.Value = RSSI
            End Select


            Average(RSSI, Count)

            Select Case Count
                Case Param.Xaxis
                    averagedX = XYAmplitudes(0)
                Case Param.XplusSense
                    averagedX = XYAmplitudes(1)
                Case Param.Yaxis
                    averagedY = XYAmplitudes(2)
                Case Param.YplusSense
                    averagedY = XYAmplitudes(3)
            End Select

            ' Both components at full scale trigger a modal warning, which halts the step until it
            ' is dismissed.
            If averagedX = MaxInputXYValues And averagedY = MaxInputXYValues Then
                If Not (averagedX = 0 And averagedY = 0) Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                    MessageBox.Show("Some wrong with the Antenna's " & vbNewLine _
                                    & "Both antennes deliver same max RSSI-value", Progname, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

            ' The squelch opens when either plain average exceeds SquelchLevel and closes when
            ' both are zero; at a cycle's last step it also opens on equality.
            If XYAmplitudes(0) > SquelchLevel Or XYAmplitudes(2) > SquelchLevel Then bSquelchOpen = True
            If XYAmplitudes(0) = 0 And XYAmplitudes(2) = 0 Then bSquelchOpen = False
            Select Case Count
                Case Param.Yaxis
                    If (XYAmplitudes(0) >= SquelchLevel Or XYAmplitudes(2) >= SquelchLevel) And bArrowPoint = False Then bSquelchOpen = True

                Case Param.YplusSense
                    If (XYAmplitudes(0) >= SquelchLevel Or XYAmplitudes(2) >= SquelchLevel) And bArrowPoint = True Then bSquelchOpen = True
            End Select
            ' A cycle ends at YplusSense with the sense antenna and at Yaxis without it.
            Select Case Count
                Case Param.YplusSense
                    If bArrowPoint = True Then
                        CompleteCyclusCounts += 1
                        ShowToolStripStatusLabel4(CompleteCyclusCounts, MaxAverageCycles)
                    End If
                Case Param.Yaxis
                    If bArrowPoint = False Then
                        CompleteCyclusCounts += 1
                        ShowToolStripStatusLabel4(CompleteCyclusCounts, MaxAverageCycles)
                    End If
            End Select
            ' The sense reading's magnitude gets a sign from comparing it with the plain reading
            ' on the same axis. It is +1 when the sense average is at least the plain one: X 100
            ' with X+s 120 gives +1, and with X+s 80 gives -1, reversed by
            ' bChangeSenseAntDirection. The sign picks between two opposite bearings.
            If bArrowPoint Then ' measuring the signs
                Select Case Count
                    Case Param.XplusSense
                        averagedX = GetSetSign(XYAmplitudes(0), XYAmplitudes(1)) * averagedX
                    Case Param.YplusSense
                        averagedY = GetSetSign(XYAmplitudes(2), XYAmplitudes(3)) * averagedY
                End Select
                ' Before the first complete cycle the components stay zero, so no arrow is drawn.
                If CompleteCyclusCounts = 0 And Count = Param.Xaxis Then
                    averagedX = 0
                    averagedY = 0
                End If
            Else
                ' Without the sense antenna only the unsigned plain averages are used.
                If CompleteCyclusCounts > 0 Then
                    averagedX = XYAmplitudes(0)
                    averagedY = XYAmplitudes(2)
                Else
                    averagedX = 0
                    averagedY = 0
                End If
            End If
            If averagedX = 0 And averagedY = 0 Then bSquelchOpen = False

            DrawPelorus(averagedX, averagedY, bSquelchOpen, CompleteCyclusCounts)

            ' After MaxAverageCycles cycles the averages restart, so each bearing reflects at most
            ' that many cycles.
            If CompleteCyclusCounts >= MaxAverageCycles Then
                Count = Param.Xaxis
                CompleteCyclusCounts = 0
                Average(0, 0, True) ' reset XYAmplitudes values
            Else
                If bArrowPoint = False Then
                    ' Skips the sense steps: 100 → 102 → 104, which ProcessMain wraps back to 100.
                    Count += 2
                Else
                    If bArrowPoint = bDrawArrow Then
                        Count += 1
                    End If
                End If
            End If

            ' Restarts the timers stopped in ProcessMain; the next tick starts the next step.
            Select Case ComportCfg
                Case Param.Demo
                    .tmrDemo.Start()
                Case Param.com1 To Param.com5
                    .tmrComPort.Start()
            End Select
            If bAutoStart = True And .btnStart.Text = strNotRunning And .btnStart.Enabled Then
                .tmrAuto.Enabled = True
                .tmrAuto.Start()
            End If

        End With
    End Sub
    ''' <summary>
    ''' Sends a five-byte request whose last byte depends on the rig; for other rigs the length
    ''' stays 0 and nothing is written. Both buffers are discarded first so stale bytes can't be
    ''' read as this reply, and TxCount is advanced for ProcessMain2's comparison.
    ''' </summary>
    Public Function GetRSSI() As Integer
        Dim LenTXbuffer As Integer = 0
        Dim RigTXScanPacket As Byte()
        RigTXScanPacket = New Byte(0) {0}
        With Form1
            Select Case Rig
                Case Param.ft817
                    RigTXScanPacket = New Byte(4) {0, 0, 0, 0, 231}
                    LenTXbuffer = 5

                Case Param.ft840
                    RigTXScanPacket = New Byte(4) {0, 0, 0, 0, 247}
                    LenTXbuffer = 5

                Case Param.ft847
                Case Param.ft857
                Case Param.ft897
            End Select
            ' Lets pending window messages run before the port is used.
            My.Application.DoEvents()
            If .SerialPort1.IsOpen Then
                ' Flush the Transfer buffer (TX)
                ' Flush the receive buffer (RX)
                .SerialPort1.DiscardInBuffer()
                .SerialPort1.DiscardOutBuffer()
                TxCount += 1
                If TxCount >= 1000 Then TxCount = 1
                If bTerminal = True And bTerminalInRxTx = True Then ShowTerminal(RigTXScanPacket, True, "(Ask RSSI " & Format(TxCount, str3zeros) & "x)") ' Sends a byte arry

                .SerialPort1.Write(RigTXScanPacket, 0, LenTXbuffer)
            End If
        End With

    End Function

    ''' <summary>
    ''' Formats bytes as a comma list, e.g. {0,0,0,0,231} → 0,0,0,0,231; a one-element array skips
    ''' the loop and shows just its byte. Received data gets a green background, sent data a red
    ''' one.
    ''' </summary>
    Public Sub ShowTerminal(ByVal arrBytes As Byte(), ByVal bTx As Boolean, ByVal Comment As String)
        Dim str As String = ""
        With Form1
            If UBound(arrBytes) > 0 Then
                For i = 0 To UBound(arrBytes) - 1
                    str &= arrBytes(i).ToString & ","
                Next
            End If
            str &= arrBytes(UBound(arrBytes)).ToString
            Select Case bTx
                Case False '  Rx
                    .lblTerminal.BackColor = Color.LightGreen
                    .lblTerminal.Text = "RX< " & str & " " & Comment
                Case True '  tx
                    .lblTerminal.BackColor = Color.Red
                    .lblTerminal.Text = "TX> " & str & " " & Comment
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Uniform value from 0 to full scale, rounded by CInt.
    ''' </summary>
    Public Function GetRndInputValue() As Integer
        Return CInt(MaxInputXYValues * Rnd())
    End Function


    ''' <summary>
    ''' Keeps a running mean per step that halves the weight of older readings: 100 is stored as is,
    ''' then 50 gives 75, then 75 keeps 75. A stored 0 counts as empty, so the next value replaces
    ''' it. Type values outside 100–103 land in slot 0.
    ''' </summary>
    Public Sub Average(ByVal Value As Integer, ByVal Type As Integer, Optional ByVal bReset As Boolean = False)
        Dim lToNewMMValue As Integer
        If bReset Then
            ReDim XYAmplitudes(3)
        Else
            Select Case Type
                Case Param.Xaxis ' = 100
                    lToNewMMValue = 0
                Case Param.XplusSense '=101
                    lToNewMMValue = 1
                Case Param.Yaxis ' =102
                    lToNewMMValue = 2
                Case Param.YplusSense '=103

                    lToNewMMValue = 3
            End Select


            If XYAmplitudes(lToNewMMValue) = 0 Then
                XYAmplitudes(lToNewMMValue) = Value
            Else
                XYAmplitudes(lToNewMMValue) = ((XYAmplitudes(lToNewMMValue) + Value) / 2)
            End If
        End If  ' bReset Then 
    End Sub


    ''' <summary>
    ''' Writes one value per line in a fixed order that LoadCfg reads back by position, so inserting
    ''' or reordering a line makes existing files load wrongly or fall back to defaults.
    ''' bPelorusBig, bTerminalInRxTx and PelCalibrationValue are not stored.
    ''' </summary>
    Public Sub SaveCfg()
        Dim StrNew As String = ""


        StrNew = Progname & vbNewLine
        StrNew &= strOtherCom & vbNewLine
        StrNew &= strCallSign & vbNewLine
        StrNew &= strFixlatitude & vbNewLine
        StrNew &= strFixLongitude & vbNewLine
        StrNew &= strArrowlength & vbNewLine
        StrNew &= strComment & vbNewLine


        StrNew &= Rig.ToString & vbNewLine
        StrNew &= ComportCfg.ToString & vbNewLine
        StrNew &= BaudRateCfg.ToString & vbNewLine


        StrNew &= TimingDelaymSec.ToString & vbNewLine
        StrNew &= MaxAverageCycles.ToString & vbNewLine
        StrNew &= PelCalibrationValue90.ToString & vbNewLine
        StrNew &= PelCaliBrationValue360.ToString & vbNewLine


        StrNew &= SquelchLevel.ToString & vbNewLine
        StrNew &= SoundCardHandle.ToString & vbNewLine
        StrNew &= Samplerate.ToString & vbNewLine
        StrNew &= bFirstStart.ToString & vbNewLine
        StrNew &= bAutoStart.ToString & vbNewLine
        StrNew &= bChangeXYaxis.ToString & vbNewLine
        StrNew &= bArrowPoint.ToString & vbNewLine
        StrNew &= bChangeSenseAntDirection.ToString & vbNewLine
        StrNew &= bReflines.ToString & vbNewLine
        StrNew &= bTerminal.ToString & vbNewLine
        StrNew &= bTest.ToString & vbNewLine
        ' Concatenating a Boolean with a string gives the same True/False text as ToString.
        StrNew &= bPacketLog & vbNewLine
        With My.Computer.FileSystem
            Try
                ' False overwrites the whole file rather than appending.
                .WriteAllText(strAppPath & strFnCfg, StrNew, False)
            Catch ex As Exception
                MessageBox.Show("Couldn't write:" & vbNewLine & strAppPath & strFnCfg, Progname, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

        End With
    End Sub

    ''' <summary>
    ''' Reads the lines back in SaveCfg's order, and the first line must contain Progname or
    ''' defaults are loaded. A missing line or a failed CInt or CBool conversion throws; the handler
    ''' then reports the index reached in pos and loads defaults, overwriting any fields already
    ''' read.
    ''' </summary>
    Public Sub LoadCfg()
        Dim StrNew As String
        Dim arr As String()
        Dim pos As Integer

        Try
            StrNew = My.Computer.FileSystem.ReadAllText(strAppPath & strFnCfg)
            arr = Split(StrNew, vbNewLine)
            If InStr(arr(pos), Progname) = 0 Then
                MessageBox.Show("Wrong Version Cfg file" & vbNewLine & "I load Default params now.", Progname, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DefaultParams()
                Exit Sub
            Else
                pos += 1 'skip firstline
            End If
            strOtherCom = arr(pos)
            pos += 1
            strCallSign = arr(pos)
            pos += 1
            strFixlatitude = arr(pos)
            pos += 1
            strFixLongitude = arr(pos)
            pos += 1
            strArrowlength = arr(pos)
            pos += 1
            strComment = arr(pos)
            pos += 1


            Rig = CInt(arr(pos))
            pos += 1
            ComportCfg = CInt(arr(pos))
            pos += 1

            BaudRateCfg = CInt(arr(pos))
            pos += 1


            TimingDelaymSec = CInt(arr(pos))
            pos += 1
            MaxAverageCycles = CInt(arr(pos))
            pos += 1
            PelCalibrationValue90 = CInt(arr(pos))
            pos += 1
            PelCaliBrationValue360 = CInt(arr(pos))
            pos += 1

            SquelchLevel = CInt(arr(pos))
            pos += 1

            SoundCardHandle = CInt(arr(pos))
            pos += 1
            Samplerate = CInt(arr(pos))
            pos += 1


            bFirstStart = CBool(arr(pos))
            pos += 1
            bAutoStart = CBool(arr(pos))
            pos += 1
            bChangeXYaxis = CBool(arr(pos))
            pos += 1

            bArrowPoint = CBool(arr(pos))
            pos += 1
            bChangeSenseAntDirection = CBool(arr(pos))
            pos += 1
            bReflines = CBool(arr(pos))
            pos += 1
            bTerminal = CBool(arr(pos))
            pos += 1
            bTest = CBool(arr(pos))
            pos += 1
            bPacketLog = CBool(arr(pos))

        Catch ex As Exception
            StrNew = "Error" & Err.Description & vbNewLine & "Loading Default params now." & vbNewLine & "Line=" & pos.ToString
            MessageBox.Show(StrNew, Progname, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            DefaultParams()
        End Try

    End Sub

    ''' <summary>
    ''' Defaults: demo input, ft840, 4800 baud, 15 averaging cycles, no calibration or squelch,
    ''' sense antenna on and a compact dial.
    ''' </summary>
    Public Sub DefaultParams()
        strOtherCom = "" 'from file containing the strOther strings
        strCallSign = strNoCall
        strFixlatitude = "0000.00N"
        strFixLongitude = "00000.00E"
        strArrowlength = "200"
        strComment = "HF-Peiler"

        Rig = Param.ft840
        ComportCfg = Param.Demo
        BaudRateCfg = Param.baud1
        TimingDelaymSec = 0  ' mS
        MaxAverageCycles = 15
        PelCalibrationValue90 = 0
        PelCaliBrationValue360 = 0
        SquelchLevel = 0
        SoundCardHandle = 0
        Samplerate = Sound.b1

        bFirstStart = True
        bAutoStart = False

        bChangeXYaxis = False
        bArrowPoint = True
        bChangeSenseAntDirection = False
        bReflines = False
        bTerminal = False
        bTest = False
        bPacketLog = False
        bPelorusBig = False ' compact unless
    End Sub

    ''' <summary>
    ''' Colours and names the active antenna on Form1, then sets RTS and DTR for a real, open port:
    ''' X = RTS off/DTR off, Y = on/on, X+sense = off/on, Y+sense = on/off. bChangeXYaxis flips RTS
    ''' and bChangeSenseAntDirection flips DTR. Without the sense antenna DTR is held on, or off
    ''' when flipped. The labels still change when the port is closed or in Demo mode.
    ''' </summary>
    Public Sub SwitchAntennes(ByVal Ant As Int32)
        Dim bX As Boolean
        Dim bY As Boolean
        Dim strnameX As String = ""
        Dim strnameY As String = ""

        With Form1
            ' Marks the Antennes last position
            Select Case Ant
                Case Param.Xaxis
                    .lblX.BackColor = Color.LightGreen
                    .lblY.BackColor = Color.Red
                    strnameX = "X"
                    bX = False
                    bY = False
                Case Param.Yaxis
                    .lblY.BackColor = Color.LightGreen
                    .lblX.BackColor = Color.Red
                    strnameY = "Y"
                    bX = True
                    bY = True
                Case Param.XplusSense
                    .lblX.BackColor = Color.LightGreen
                    .lblY.BackColor = Color.Red
                    strnameX = "X" & strAntToken
                    bX = False
                    bY = True
                Case Param.YplusSense
                    .lblY.BackColor = Color.LightGreen
                    .lblX.BackColor = Color.Red
                    strnameY = "Y" & strAntToken
                    bX = True
                    bY = False

            End Select
            .lblX.Text = strnameX
            .lblY.Text = strnameY
            'Switchen der Antennes
            Try
                If ComportCfg <> Param.NoPort And ComportCfg <> Param.Demo Then
                    If .SerialPort1.IsOpen = False Then
                        Exit Sub
                    Else
                        If bChangeXYaxis Then
                            .SerialPort1.RtsEnable = Not bX
                        Else
                            .SerialPort1.RtsEnable = bX
                        End If
                        If bArrowPoint Then
                            If bChangeSenseAntDirection Then
                                .SerialPort1.DtrEnable = Not bY
                            Else
                                .SerialPort1.DtrEnable = bY
                            End If
                        Else
                            If bChangeSenseAntDirection Then
                                .SerialPort1.DtrEnable = False
                            Else
                                .SerialPort1.DtrEnable = True
                            End If
                        End If
                    End If
                End If
            Catch
                MessageBox.Show("Sub SwitchAntennes " & Err.Description, Progname, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Draws a filled red triangular head at p1 from the tip and two points 10 pixels back along
    ''' the arrow's screen direction, turned by ±15°.
    ''' </summary>
    Public Sub DrawPelorusArrowPoint(ByVal pcenter As System.Drawing.PointF, ByVal p1 As System.Drawing.PointF)
        Dim GraphX As Graphics
        Dim alfa, degrees, beta As Double

        If bPelorusBig Then
            GraphX = Form4.PictureBox1.CreateGraphics
        Else
            GraphX = Form1.PictureBox1.CreateGraphics
        End If

        degrees = Math.Atan2(p1.Y - pcenter.Y, p1.X - pcenter.X) * rad1
        alfa = (degrees + 15) * rad
        beta = (degrees - 15) * rad
        Dim p2 As New PointF(p1.X - CSng(Math.Cos(alfa) * 10), p1.Y - CSng(Math.Sin(alfa) * 10))
        Dim p3 As New PointF(p1.X - CSng(Math.Cos(beta) * 10), p1.Y - CSng(Math.Sin(beta) * 10))

        Dim curvePoints As PointF() = New PointF(2) {}

        curvePoints(0) = New PointF(p2.X, p2.Y)
        curvePoints(1) = New PointF(p3.X, p3.Y)
        curvePoints(2) = New PointF(p1.X, p1.Y)

        GraphX.FillPolygon(Brushes.Red, curvePoints)

        Dim pen1 As New Pen(Color.Red, 2)
        GraphX.DrawPolygon(pen1, curvePoints)
        GraphX.Dispose()
        pen1.Dispose()
    End Sub

    ''' <summary>
    ''' Joins the MyDat entries in a fixed shuffled order, upper-cases the result and shows it. The
    ''' message gets an error icon when Progname doesn't contain the text (compared
    ''' case-insensitively) and an information icon when it does.
    ''' </summary>
    Public Sub Hyde()
        Dim str As String = MyDat(10) & MyDat(7) & MyDat(4) & MyDat(2) & MyDat(1) & MyDat(6) & MyDat(5) & MyDat(3) & MyDat(9) & MyDat(8) & MyDat(0)
        str = str.ToUpper
        If InStr(Progname, str, CompareMethod.Text) = 0 Then
            MessageBox.Show(str, Progname, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show(str.ToUpper, Progname, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ' Degrees with compass  
    Public Function CalcDegrees(ByVal p As Drawing.PointF) As Integer
        ' Converts a vector to a compass bearing with +y as 0° and +x as 90°: (1,1) → 45, (1,-1) →
        ' 135, (-1,-1) → 225, (-1,1) → 315, (0,1) → 0. The zero vector returns cNoDegrees. Both
        ' angles are rounded by CInt, so results lie in 0–360 inclusive.
        Dim alfa As Integer

        If p.X = 0 And p.Y = 0 Then
            CalcDegrees = cNoDegrees
            Exit Function
        End If

        alfa = CInt(Math.Atan2(p.X, p.Y) * rad1)
        Dim beta As Integer = CInt(Math.Atan2(p.Y, p.X) * rad1)
        Select Case True
            Case p.X >= 0 And p.Y >= 0
                CalcDegrees = alfa
            Case p.X >= 0 And p.Y < 0
                CalcDegrees = 90 - beta
            Case p.X < 0 And p.Y < 0
                CalcDegrees = Math.Abs(beta) + 90
            Case p.X < 0 And p.Y >= 0
                CalcDegrees = 450 - Math.Abs(beta)
        End Select
    End Function
    ''' <summary>
    ''' Returns +1 when the sense reading x1 is at least the plain reading x, else -1;
    ''' bChangeSenseAntDirection swaps the two results.
    ''' </summary>
    Public Function GetSetSign(ByVal x As Single, ByVal x1 As Single) As Integer
        If bChangeSenseAntDirection Then
            If x1 >= x Then
                GetSetSign = -1
            Else
                GetSetSign = 1
            End If
        Else
            If x1 >= x Then
                GetSetSign = 1
            Else
                GetSetSign = -1
            End If
        End If

    End Function

    ''' <summary>
    ''' Busy-waits x milliseconds on the Timer clock, which counts seconds since midnight, and keeps
    ''' the UI thread occupied meanwhile. Example: a start at 86399.9 s with x = 300 gives a target
    ''' of 86400.2; after midnight a reading of 0.1 becomes 86400.1, so the wait continues.
    ''' </summary>
    Public Sub WaitSomeMilliSecs(ByVal x As Integer)
        Dim bEnd As Boolean
        Dim dblTime, dblPause, FirstTime As Double
        bEnd = False
        FirstTime = DateAndTime.Timer
        dblPause = FirstTime + (x / 1000)
        Do
            dblTime = DateAndTime.Timer
            ' At midnight the timer starts again from 0.
            If (dblTime < FirstTime) Then dblTime += 86400
            If (dblTime >= dblPause) Then bEnd = True
        Loop Until bEnd
    End Sub

    ' added F11 Poppup form
    Public Sub AdjustShowTerminalPacketText()
        ' Sizes Form1 to a base client height of 240. The terminal label adds its height only with
        ' a real COM port and bTerminal, the packet label only with bPacketLog, each with a
        ' 3-pixel gap. A status line is then written to the packet file. Example with 20-pixel
        ' labels, both shown: 240 + 20 + 20 + 6 = 286.
        Const strConst As String = "lblPacket"
        Dim LocationTopPacketText As Integer = 215
        Dim bTerminalVisible As Boolean
        Dim Hf1Heigth As Integer
        Dim strText As String = strConst
        Dim FrameHeight As Integer
        ' An empty call sign is replaced, so status lines never start blank.
        If strCallSign = "" Then strCallSign = strNoCall

        With Form1
            .lblTerminal.Location = New Point(8, LocationTopPacketText)
            .lblTerminal.Width = .ClientSize.Width - 16
            .lblPacket.Width = .ClientSize.Width - 16
            .lblPacket.Left = 8

            Select Case ComportCfg
                Case Param.com1 To Param.com5
                    If bTerminal Then
                        bTerminalVisible = True
                        Hf1Heigth = cForm1Height + .lblTerminal.Height + 3
                        .lblPacket.Top = LocationTopPacketText + .lblTerminal.Height + 3

                    Else
                        bTerminalVisible = False
                        Hf1Heigth = cForm1Height
                    End If
                Case Else

            End Select


            If bPacketLog = False Then
                If bTerminalVisible Then
                    Hf1Heigth = cForm1Height + .lblTerminal.Height + 3
                Else
                    Hf1Heigth = cForm1Height
                End If
                strText = strCallSign & "<<HF-Peiler Closed " & Format(Now, "hh:mm:ss") & ".>>"
            ElseIf bPacketLog = True Then
                If bTerminalVisible Then
                    Hf1Heigth = cForm1Height + .lblTerminal.Height + .lblPacket.Height + 6
                    .lblPacket.Top = LocationTopPacketText + .lblTerminal.Height + 3
                Else
                    Hf1Heigth = cForm1Height + .lblPacket.Height + 3
                    .lblPacket.Top = LocationTopPacketText
                End If
                strText = strCallSign & "<<HF-Peiler Not Running " & Format(Now, "hh:mm:ss") & ".>>"
            End If


            ' Adds the frame size so the client area, not the outer window, gets the computed
            ' height.
            FrameHeight = .Height - .ClientSize.Height
            .Height = Hf1Heigth + FrameHeight

            .lblTerminal.Visible = bTerminalVisible
            .lblPacket.Visible = bPacketLog
            WritePacketFile(strText)
        End With

    End Sub


    ''' <summary>
    ''' Writes one packet when the bearing changes; repeats and cNoDegrees are skipped. Without a
    ''' call sign only a prompt is shown and DegreesLast stays unchanged, so the bearing is sent
    ''' once a call sign exists. Quality is appended as /n only for values 1–9.
    ''' </summary>
    Public Sub PacketLogging(ByVal degrees As Integer, Optional ByVal quality As Integer = 0)

        Static DegreesLast As Integer = cNoDegrees
        Dim Time, result As String
        If degrees = cNoDegrees Then Exit Sub
        If DegreesLast = degrees Then Exit Sub 'only when other degree reported
        If strCallSign = strNoCall Then
            Form1.lblPacket.Text = "Press F11 and add a Callsign !"
            Exit Sub
        End If
        Time = Format(Now, "HH:mm:ss")
        ' Pads the 8-character time to 9 characters with a trailing space.
        Do While Time.Length < 9
            Time &= " "
        Loop

        Dim strQuality As String = ""
        If quality > 0 And quality <= 9 Then
            strQuality = "/" & quality.ToString
        End If
        ' The length counts only this second line, not the header line added next.
        result = ";" & Time & "*" & Format(Now, "ddHHmm") & "/" & strFixlatitude & "\" & strFixLongitude & "\" _
        & Format(degrees, str3zeros) & "/" & strArrowlength & " %DF" & Format(degrees, str3zeros) & strDegreesChar & strQuality & strComment
        result = strCallSign & ">APDF02 <UI R Len=" & result.Length.ToString & ">:" & vbNewLine & result
        WritePacketFile(result)
        DegreesLast = degrees
    End Sub

    ''' <summary>
    ''' Overwrites the packet file with just this text, so it always holds the latest packet or
    ''' status line; a write error only beeps.
    ''' </summary>
    Public Sub WritePacketFile(ByRef myval As String)
        Form1.lblPacket.Text = myval
        Try
            My.Computer.FileSystem.WriteAllText(strAppPath & strFnPacket, myval, False)
        Catch ex As Exception
            Beep()
        End Try

    End Sub


End Module
