' Runs a two-cannon shooting game in a WPF window. The angle and speed text boxes set values on a
' TrajectoryCalculator, and Fire asks it for a list of positions and starts a DispatcherTimer. On
' each tick the arrow moves to the next position, going from one cannon toward the other. The
' fields i, leftToRight and bound hold the shot index, whose turn it is and the random cannon
' offset between ticks. A hit near the far cannon plays a sound and offers a new round, while a
' miss passes the turn to the other cannon.
Imports bowmanCalc
Imports System
Imports System.Threading
Imports System.Collections.Generic
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
''' <summary>
''' Interaction logic for Window1.xaml
''' </summary>
Partial Public Class CannonGameWindow
    Inherits System.Windows.Window
    Friend WithEvents dispatch1 As Dispatcher = Dispatcher.CurrentDispatcher
    ''' <summary>
    ''' The timer uses the dispatcher of the thread that builds the window, so Tick runs on the UI
    ''' thread and can change controls directly.
    ''' </summary>
    Friend WithEvents timer As New DispatcherTimer(DispatcherPriority.Normal, dispatch1)
    Dim trajectory As New TrajectoryCalculator
    Dim shotPath As New List(Of TrajectoryCalculator.locations_per_sec)
    ''' <summary>
    ''' Index of the next point in shotPath. Every branch that ends a shot sets it back to 0, so
    ''' Fire does not reset it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Both text boxes share this flag, so only one warning appears until either box gets a valid
    ''' number.
    ''' </summary>
    Dim warnedNotNumber As Boolean = False
    Dim leftToRight As Boolean = True
    Dim good As New SoundPlayer(My.Resources.tada)
    ''' <summary>
    ''' Distance each cannon is moved in from its own edge. Arrow positions are offset by the same
    ''' amount.
    ''' </summary>
    Dim bound As Double
    Public Sub reset_cannons()
        ' Rnd gives a value in [0, 1), so bound is in [0, 100). For example, 0.42 gives 42.
        bound = Rnd() * 100
        cannonbox1.Margin = New Thickness(bound, 0, 0, 0)
        cannonbox2.Margin = New Thickness(0, 0, bound, 0)
    End Sub
    Private Sub fire_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles fire.Click
        shotPath = trajectory.location_times(5)
        arrow.Visibility = Visibility.Visible
        ' The timer moves the arrow one path point every 10 ms tick.
        timer.Interval = TimeSpan.FromSeconds(0.01)
        timer.Start()

    End Sub
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick

        ' A false value means it is player two's turn. The arrow is anchored right, so XLoc plus
        ' bound becomes the right margin.
        If leftToRight = False Then
            If Not i >= shotPath.Count Then

                arrow.Margin = New Thickness(0, 0, shotPath(i).XLoc + bound, shotPath(i).YLoc)
                ' This is a hit when the arrow is low and within 13 of the far cannon. For
                ' example, with width 600 and bound 40, a right margin from 547 to 573 counts.
                If arrow.Margin.Bottom <= 10 And arrow.Margin.Right >= battleField.Width - bound - 13 And arrow.Margin.Right <= battleField.Width - bound + 13 Then
                    i = 0
                    arrow.Visibility = Visibility.Hidden
                    timer.Stop()
                    good.Play()
                    ' Yes gives the turn back to player one and moves the cannons. No ends the
                    ' program.
                    If MsgBox("You win!" & vbCrLf & "Play again?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        leftToRight = True
                        arrow.HorizontalAlignment = HorizontalAlignment.Left
                        reset_cannons()
                        arrow.Margin = New Thickness(bound, 0, 0, 2.5)
                        timer.Stop()
                    Else
                        End
                    End If
                    ' Leaving here skips i += 1, so i stays at 0 for the next shot.
                    Exit Sub
                End If

                i += 1


            Else
                ' The shot missed, so the turn passes back to the left cannon.
                i = 0
                arrow.Visibility = Visibility.Hidden
                leftToRight = True
                arrow.HorizontalAlignment = HorizontalAlignment.Left
                arrow.Margin = New Thickness(bound, 0, 0, 2.5)

                timer.Stop()
            End If
        Else
            If leftToRight = True Then
                If Not i >= shotPath.Count Then

                    arrow.Margin = New Thickness(shotPath(i).XLoc + bound, 0, 0, shotPath(i).YLoc)
                    If arrow.Margin.Bottom <= 10 And arrow.Margin.Left >= battleField.Width - bound - 13 And arrow.Margin.Left <= battleField.Width - bound + 13 Then
                        i = 0
                        arrow.Visibility = Visibility.Hidden
                        timer.Stop()
                        good.Play()
                        If MsgBox("You win!" & vbCrLf & "Play again?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            leftToRight = True
                            arrow.HorizontalAlignment = HorizontalAlignment.Left
                            reset_cannons()
                            arrow.Margin = New Thickness(bound, 0, 0, 2.5)
                            timer.Stop()
                        Else
                            End
                        End If
                        Exit Sub
                    End If

                    i += 1


                Else
                    ' Player one missed, so the arrow is re-anchored to the right cannon for
                    ' player two.
                    i = 0
                    arrow.Visibility = Visibility.Hidden
                    leftToRight = False
                    arrow.HorizontalAlignment = HorizontalAlignment.Right
                    arrow.Margin = New Thickness(0, 0, bound, 2.5)
                    timer.Stop()
                End If
            End If
        End If
    End Sub
    Private Sub Window1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' Loading the sound now means the first Play does not wait for it.
        good.LoadAsync()
        ' Seeds Rnd from the system timer, so the cannon positions differ on each run.
        Randomize()
        reset_cannons()
    End Sub
    Private Sub about_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles about.Click
        Dim a As New About
        a.Show()
    End Sub
    Private Sub angle_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles angle.TextChanged
        If IsNumeric(angle.Text) Then
            trajectory.angle = CType(angle.Text, Double)
            ' In WPF a positive RotateTransform angle turns clockwise, so negating it tilts both
            ' barrels upward.
            cannonPath1.RenderTransform = New RotateTransform(-trajectory.angle)
            cannonPath2.RenderTransform = New RotateTransform(-trajectory.angle)
            warnedNotNumber = False
        Else
            If Not warnedNotNumber Then
                warnedNotNumber = True
                MsgBox("Please enter a number.")
            End If
        End If
    End Sub

    Private Sub speed_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles speed.TextChanged
        If IsNumeric(speed.Text) Then
            trajectory.speed = CType(speed.Text, Double)
            warnedNotNumber = False
        Else
            If Not warnedNotNumber Then
                warnedNotNumber = True
                MsgBox("Please enter a number.")
            End If
        End If
    End Sub
    Private Sub info_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles info.Click
        ' CType to Int32 rounds the values. For example, with width 600 and bound 42.6 this shows
        ' 43, 549 and 499.
        MsgBox("player one is " & CType(bound, Int32).ToString() & " feet from the left border." & vbCrLf & _
        "player two is " & CType(battleField.Width - bound - 8, Int32) & " feet from the left edge." & vbCrLf & _
        "the players are " & CType(battleField.Width - 2 * bound - 16, Int32) & " feet away from each other.")
    End Sub

End Class
