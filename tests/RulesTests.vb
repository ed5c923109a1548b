''' <summary>
''' Feeds ProcessMain3 readings by hand in the order X, X+s, Y, Y+s to check averaging, sign,
''' squelch and cycle counting, and checks the bearing helpers directly.
''' </summary>
Public Class RulesTests
    Inherits ProgramTest

    <Fact>
    Public Sub ReadingsAreAveragedSignedSquelchedAndCounted()
        SquelchLevel = 5
        MaxAverageCycles = 2
        Dim f = Start()
        For Each Reading In {8, 10, 4, 2} ' X, X+s, Y, Y+s
            ProcessMain3(Reading)
        Next
        Assert.Equal(1, CompleteCyclusCounts)
        Assert.Equal("1>2", f.ToolStripStatusLabel4.Text)
        Assert.Equal(10.0F, averagedX) ' X+s above X: plus
        Assert.Equal(-2.0F, averagedY) ' Y+s below Y: minus
        Assert.True(bSquelchOpen)
        Count = Param.Xaxis
        ProcessMain3(4)
        Assert.Equal(6.0F, averagedX) ' (8 + 4) / 2
        For Each Reading In {6, 1, 1}
            ProcessMain3(Reading)
        Next
        ' With MaxAverageCycles 2, the second complete round starts over: the count returns to 0
        ' and Count to the X axis.
        Assert.Equal(0, CompleteCyclusCounts) ' MaxAverageCycles reached: a new round
        Assert.Equal(CInt(Param.Xaxis), Count)
        SquelchLevel = 9
        ' Squelch 9 is above every reading of this round, so it closes.
        For Each Reading In {3, 3, 2, 2}
            ProcessMain3(Reading)
        Next
        Assert.False(bSquelchOpen)
    End Sub

    <Fact>
    Public Sub BearingsAreCompassDegreesAndTheSenseSetsTheSign()
        ' Bearings run clockwise from the +Y axis: (10,0) is 90 and (-10,-10) is 225.
        Assert.Equal({0, 90, 180, 225, 270, cNoDegrees},
                     {CalcDegrees(New PointF(0, 10)), CalcDegrees(New PointF(10, 0)), CalcDegrees(New PointF(0, -10)),
                      CalcDegrees(New PointF(-10, -10)), CalcDegrees(New PointF(-10, 0)), CalcDegrees(New PointF(0, 0))})
        ' By these results, 0 stays 0 while 720 becomes 360, and cNoDegrees passes through
        ' unchanged.
        Assert.Equal({10, 330, 360, 0, cNoDegrees}, {LimitDegrees(370), LimitDegrees(-30), LimitDegrees(720), LimitDegrees(0), LimitDegrees(cNoDegrees)})
        Assert.Equal({1, -1}, {GetSetSign(5, 5), GetSetSign(5, 4)})
        bChangeSenseAntDirection = True
        Assert.Equal({-1, 1}, {GetSetSign(5, 5), GetSetSign(5, 4)})
    End Sub
End Class
