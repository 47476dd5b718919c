Public Class TrajectoryCalculatorTests
    <Fact>
    Public Sub PathStartsAtTheMouthStepsByOneNthSecondAndLandsWhereProjectileMotionPutsIt()
        Dim trajectory As New TrajectoryCalculator With {.angle = 45, .speed = 50}
        Dim path = trajectory.location_times(5)
        Dim vx = 50 * Math.Cos(Math.PI / 4)
        ' Flight time 2·50·sin45°/9.8 ≈ 7.215 s, so the first point at or below the ground is k = 37.
        Assert.Equal(38, path.Count)
        Assert.Equal(0, path(0).XLoc)
        Assert.Equal(0, path(0).YLoc)
        For k = 1 To path.Count - 1
            Assert.Equal(vx / 5, path(k).XLoc - path(k - 1).XLoc, 9)
        Next
        Assert.Equal(vx * 7.4, path(37).XLoc, 9)
        Assert.Equal(vx * 7.4 - 4.9 * 7.4 * 7.4, path(37).YLoc, 9)
    End Sub

    <Fact>
    Public Sub PathEndsAtTheFirstPointAtOrBelowTheGround()
        Dim trajectory As New TrajectoryCalculator With {.angle = 0, .speed = 50}
        Assert.Equal(2, trajectory.location_times(5).Count)
        trajectory.angle = 90
        Dim path = trajectory.location_times(5)
        ' Straight up at 50 the shot is down again after 10.2 s, first seen at k = 52.
        Assert.Equal(53, path.Count)
        Assert.All(path, Sub(p) Assert.Equal(0, p.XLoc, 9))
        Assert.True(path(52).YLoc <= 0)
    End Sub
End Class
