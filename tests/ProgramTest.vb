''' <summary>
''' Each test runs the program in a folder of its own, as a user starts it there.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        strAppPath = Folder
        DefaultParams()
        bFirstStart = False
        TxCount = 0
        Rnd(-1)
        Randomize(7)
    End Sub

    Protected Shared ReadOnly Property MainWindow As Form1
        Get
            Return WindowsApplication1.My.Forms.Form1
        End Get
    End Property

    ''' <summary>
    ''' Writes the settings as the program keeps them, then opens the main window on them.
    ''' </summary>
    Protected Shared Function Start() As Form1
        SaveCfg()
        DefaultParams()
        Return Open()
    End Function

    ''' <summary>
    ''' Opens the main window and waits until it has drawn its dial.
    ''' </summary>
    Protected Shared Function Open() As Form1
        MaxInputXYValues = 0
        MainWindow.Show()
        Assert.True(PumpUntil(Function() MaxInputXYValues > 0))
        Return MainWindow
    End Function

    ''' <summary>
    ''' Lets the timers and queued calls of the windows run until the condition holds, 5 s at most.
    ''' </summary>
    Protected Shared Function PumpUntil(ByVal condition As Func(Of Boolean)) As Boolean
        Dim clock = Diagnostics.Stopwatch.StartNew()
        Do Until condition() OrElse clock.ElapsedMilliseconds > 5000
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' A key pressed on the main window.
    ''' </summary>
    Protected Shared Sub Press(ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MainWindow, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' A private value of Module1, such as the dial's geometry or its markers.
    ''' </summary>
    Protected Shared Function ModuleValue(ByVal name As String) As Object
        Return GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>
    ''' The bearings kept for the markers on the dial; cNoDegrees marks an empty slot.
    ''' </summary>
    Protected Shared Function Markers() As Integer()
        Return CType(ModuleValue("arrTheBugDegrees"), Integer())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Window In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
            Window.Close()
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class
