' Plays the Silverlight plug-in's part: starts the app, hands FlexibleGrid the mouse input read from
' standard input, one event a line ("move X Y" in pixels over FlexibleGrid, or "leave"), and prints
' what the page shows after each one. End of input ends the app.
Public Module Program

    Sub Main()
        CultureInfo.CurrentCulture = CultureInfo.InvariantCulture
        Dim app = Start()
        Dim grid = CType(CType(app.RootVisual, FrameworkElement).FindName("FlexibleGrid"), Grid)
        Console.WriteLine($"{app.RootVisual.GetType().Name} started; FlexibleGrid is {grid.ActualWidth} x {grid.ActualHeight}")

        Dim line = Console.ReadLine()
        Do While line IsNot Nothing
            Try
                Dim words = line.Split(" "c, StringSplitOptions.RemoveEmptyEntries)
                Select Case words(0)
                    Case "move"
                        grid.RaiseMouseMove(New MouseEventArgs(New Point(Double.Parse(words(1)), Double.Parse(words(2)))))
                    Case "leave"
                        grid.RaiseMouseLeave(New MouseEventArgs(New Point()))
                    Case Else
                        Throw New FormatException("Unknown mouse event: " & line)
                End Select
                Show(grid)
            Catch ex As Exception
                ' The exception goes to the app; one that it leaves unhandled stops the app.
                Dim args As New ApplicationUnhandledExceptionEventArgs(ex)
                app.RaiseUnhandledException(args)
                If Not args.Handled Then Throw
            End Try
            Deployment.Current.Dispatcher.RunQueued()
            line = Console.ReadLine()
        Loop
        app.RaiseExit()
    End Sub

    ' Creates the app, whose constructor loads App.xaml, and raises its Startup.
    Public Function Start() As App
        Dim app As New App()
        app.RaiseStartup()
        Return app
    End Function

    ' The ripple on the grid, and the key frames of the storyboard begun last.
    Private Sub Show(grid As Grid)
        Dim ripple = CType(grid.Effect, RippleEffect)
        Console.WriteLine($"ripple at ({ripple.Center.X}, {ripple.Center.Y})")
        For Each animation As DoubleAnimationUsingKeyFrames In Storyboard.LastBegun.Children
            Dim frames = animation.KeyFrames.Select(Function(frame) $"{frame.Value} at {frame.KeyTime.TimeSpan.TotalMilliseconds} ms")
            Console.WriteLine($"  {Storyboard.GetTargetProperty(animation).Path}: {String.Join(", ", frames)}")
        Next
    End Sub

End Module
