''' <summary>
''' Works out where a cannon shot flies, for the game window.
''' </summary>
Public Class TrajectoryCalculator
    ''' <summary>
    ''' The barrel's angle above the ground, in degrees.
    ''' </summary>
    Public angle As Double
    Public speed As Double
    ''' <summary>
    ''' One point of the path: XLoc along from the firing cannon, YLoc above the ground.
    ''' </summary>
    Public Class locations_per_sec
        Public XLoc As Double
        Public YLoc As Double
    End Class
    ''' <summary>
    ''' The path from the cannon's mouth, n points to each second of flight. It ends with the first
    ''' point at or below the ground, so the landing point is the last one.
    ''' </summary>
    Public Function location_times(ByVal n As Integer) As List(Of locations_per_sec)
        Dim radians As Double = angle * Math.PI / 180
        Dim vx As Double = speed * Math.Cos(radians)
        Dim vy As Double = speed * Math.Sin(radians)
        Dim path As New List(Of locations_per_sec)
        Dim k As Integer = 0
        Do
            Dim t As Double = k / n
            path.Add(New locations_per_sec With {.XLoc = vx * t, .YLoc = vy * t - 9.8 * t * t / 2})
            k += 1
        Loop Until k > 1 And path(k - 1).YLoc <= 0
        Return path
    End Function
End Class
