' App and MainPage, started and driven as the example (the plug-in's part) joins them.
Public Class AppTests

    ''' <summary>
    ''' xUnit builds a new AppTests for each test, so every test gets a freshly started App and its
    ''' own MainPage.
    ''' </summary>
    Private ReadOnly app As App = Example.Program.Start()
    Private ReadOnly grid As Grid = CType(CType(app.RootVisual, FrameworkElement).FindName("FlexibleGrid"), Grid)

    <Fact>
    Public Sub StartSetsMainPageWithFlexibleGridSizedByItsXaml()
        Assert.IsType(Of MainPage)(app.RootVisual)
        ' Both sizes come from the Width and Height that MainPage's XAML gives the element named
        ' FlexibleGrid, since LoadComponent arranges each named element at those values.
        Assert.Equal({400.0, 300.0}, {grid.ActualWidth, grid.ActualHeight})
    End Sub

    <Fact>
    Public Sub MoveRipplesAtTheRelativeCentreFadingOverSixtySeconds()
        ' Worked example: x 300 over the 400-wide grid gives 0.75, and y 75 over its 300 height
        ' gives 0.25.
        grid.RaiseMouseMove(New MouseEventArgs(New Point(300, 75)))

        Assert.Equal(New Point(0.75, 0.25), Assert.IsType(Of RippleEffect)(grid.Effect).Center)
        AssertRippleAnimation(60000)
    End Sub

    <Fact>
    Public Sub LeaveReplaysTheLastMoveDyingOutInOneSecond()
        grid.RaiseMouseMove(New MouseEventArgs(New Point(100, 150)))
        Dim moveRipple = grid.Effect
        ' The leave position (400, 0) is not what the assertions expect; they check the centre of
        ' the last move.
        grid.RaiseMouseLeave(New MouseEventArgs(New Point(400, 0)))

        Assert.NotSame(moveRipple, grid.Effect)
        Assert.Equal(New Point(0.25, 0.5), Assert.IsType(Of RippleEffect)(grid.Effect).Center)
        AssertRippleAnimation(1000)
    End Sub

    <Fact>
    Public Sub UnhandledErrorIsHandledAndReportedToThePage()
        Dim stderr = Console.Error
        Dim page As New IO.StringWriter()
        Console.SetError(page)
        Try
            Dim args As New ApplicationUnhandledExceptionEventArgs(New Exception("say ""hi""" & vbCrLf & "twice"))
            app.RaiseUnhandledException(args)
            Assert.True(args.Handled)
            ' Runs whatever the handler put on the dispatcher, so the script written to the
            ' captured error stream must have been written by the end of this call.
            Deployment.Current.Dispatcher.RunQueued()

            ' A failure while reporting is swallowed.
            app.RaiseUnhandledException(New ApplicationUnhandledExceptionEventArgs(Nothing))
            Deployment.Current.Dispatcher.RunQueued()
        Finally
            Console.SetError(stderr)
        End Try
        ' Only one script line is expected, so the report for the exception that is Nothing writes
        ' nothing.
        Assert.Equal("throw new Error(""Unhandled Error in Silverlight Application say 'hi'\ntwice"");" & Environment.NewLine, page.ToString())
    End Sub

    Private Sub AssertRippleAnimation(endMs As Double)
        ' LastBegun is Shared, so this reads the storyboard that the mouse event just before the
        ' call began.
        Dim animations = Storyboard.LastBegun.Children.Cast(Of DoubleAnimationUsingKeyFrames)().ToList()
        Assert.All(animations, Sub(animation) Assert.Same(grid, Storyboard.GetTarget(animation)))
        Assert.Equal({"(UIElement.Effect).(RippleEffect.Frequency)", "(UIElement.Effect).(RippleEffect.Magnitude)"},
                     animations.Select(Function(animation) Storyboard.GetTargetProperty(animation).Path))
        ' Each animation keys frames at 0 ms, 1 ms and endMs: 60000 after a move, 1000 after a
        ' leave.
        Assert.All(animations, Sub(animation) Assert.Equal({0, 1, endMs}, animation.KeyFrames.Select(Function(frame) frame.KeyTime.TimeSpan.TotalMilliseconds)))
        Assert.Equal({30.0, 6, 0}, animations(0).KeyFrames.Select(Function(frame) frame.Value))
        Assert.Equal({0, 0.07, 0}, animations(1).KeyFrames.Select(Function(frame) frame.Value))
    End Sub

End Class
