' Each mouse move over FlexibleGrid, and the mouse leaving it, puts a fresh RippleEffect on the
' grid and starts a storyboard that animates the effect's Frequency and Magnitude down to zero.
' The move handler scales the pointer position to fractions of the grid size and stores it in
' ExitCenterPoint, so the leave handler can ripple from the last point seen. Shared fields supply
' the keyframe times and peak values, and EndKeytimeValue must be set before AddRippleEffect,
' because CreateAnimation reads it while building the storyboard.
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Expression.Media.Effects
Imports System.Windows.Input
Imports System.Windows.Media.Animation

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Storyboard Creating Variables "


    ''' <summary>
    ''' Scaled center saved by the last MouseMove; it stays at (0,0) if the mouse leaves before any
    ''' move is seen.
    ''' </summary>
    Private ExitCenterPoint As Point
    ''' <summary>
    ''' Keyframe times are in milliseconds and must stay ascending. EndKeytimeValue is overwritten by
    ''' both mouse handlers before any animation is built.
    ''' </summary>
    Private StartKeytimeValue As Double = 0
    ''' <summary>
    ''' At 1 ms, frequency and magnitude reach their peak values almost as soon as the storyboard
    ''' starts.
    ''' </summary>
    Private PeakKeytimeValue As Double = 1
    Private EndKeytimeValue As Double = 3000
    Private FrequencyValue As Double = 6
    ''' <summary>
    ''' Peak ripple magnitude, reached at PeakKeytimeValue and then eased back to 0.
    ''' </summary>
    Private MagnitudeValue As Double = 0.07


#End Region

    Private Sub FlexibleGrid_MouseLeave(sender As System.Object, e As System.Windows.Input.MouseEventArgs) Handles FlexibleGrid.MouseLeave

        ' A 1-second decay, so the ripple dies out quickly from where the pointer left.
        EndKeytimeValue = 1000
        AddRippleEffect(FlexibleGrid, ExitCenterPoint)

    End Sub

    Private Sub FlexibleGrid_MouseMove(sender As System.Object, e As System.Windows.Input.MouseEventArgs) Handles FlexibleGrid.MouseMove

        ' A 60-second decay, and each move event starts a new ripple at the new point.
        EndKeytimeValue = 60000
        AddRippleEffect(FlexibleGrid, GetFlexibleCenterPoint(FlexibleGrid, e.GetPosition(FlexibleGrid)))

    End Sub


#Region "Flexible Ripple Effect On Each Element"

    ''' <summary>
    ''' Divides by the element's size, e.g. (150,50) on a 300x200 grid gives (0.5,0.25); a zero
    ''' ActualWidth or ActualHeight gives an infinite or NaN coordinate.
    ''' </summary>
    Private Function GetFlexibleCenterPoint(element As FrameworkElement, elementCenter As Point) As Point

        elementCenter.X = elementCenter.X / element.ActualWidth
        elementCenter.Y = elementCenter.Y / element.ActualHeight

        ' Saved so FlexibleGrid_MouseLeave can center its ripple at the last point inside the
        ' grid.
        ExitCenterPoint = elementCenter

        Return elementCenter

    End Function

    ''' <summary>
    ''' Replaces any effect on the element with a RippleEffect at rest, then starts the animation;
    ''' the storyboard's property path goes through the element's Effect, so the effect is set
    ''' first.
    ''' </summary>
    Private Sub AddRippleEffect(element As FrameworkElement, flexibleCenterPoint As Point)
        Dim flexibleRippleEffect As New RippleEffect()

        flexibleRippleEffect.Center = flexibleCenterPoint
        flexibleRippleEffect.Frequency = 0
        flexibleRippleEffect.Magnitude = 0
        flexibleRippleEffect.Phase = 0

        element.Effect = flexibleRippleEffect

        PlayFlexibleAnimation(CreateAnimation(element))

    End Sub

    Private Sub PlayFlexibleAnimation(flexibleStoryboard As Storyboard)
        flexibleStoryboard.Begin()

    End Sub


#End Region

#Region "Ripple Animation "
    ''' <summary>
    ''' Frequency goes 30, FrequencyValue, 0 and Magnitude goes 0, MagnitudeValue, 0 at the three
    ''' shared key times; with EndKeytimeValue 1000, magnitude falls from 0.07 at 1 ms to 0 at 1000
    ''' ms.
    ''' </summary>
    Private Function CreateAnimation(FlexibleObject As FrameworkElement) As Storyboard
        Dim flexibleStoryboard As New Storyboard()
        Dim flexibleRippleAnimationFrequency As DoubleAnimationUsingKeyFrames
        Dim flexibleRippleAnimationMagnitude As DoubleAnimationUsingKeyFrames

        Dim easingDoubleKeyFrame1 As EasingDoubleKeyFrame
        Dim easingDoubleKeyFrame2 As EasingDoubleKeyFrame
        Dim easingDoubleKeyFrame3 As EasingDoubleKeyFrame
        Dim easingDoubleKeyFrame4 As EasingDoubleKeyFrame
        Dim easingDoubleKeyFrame5 As EasingDoubleKeyFrame
        Dim easingDoubleKeyFrame6 As EasingDoubleKeyFrame


        flexibleRippleAnimationFrequency = New DoubleAnimationUsingKeyFrames()

        'Creates 3 Keyframe 
        easingDoubleKeyFrame1 = New EasingDoubleKeyFrame With {.KeyTime = KeyTime.FromTimeSpan(TimeSpan.FromMilliseconds(StartKeytimeValue)), .Value = 30}
        ' Frequency starts at 30, drops to FrequencyValue within 1 ms, then eases to 0 by
        ' EndKeytimeValue.
        easingDoubleKeyFrame2 = New EasingDoubleKeyFrame With {.KeyTime = KeyTime.FromTimeSpan(TimeSpan.FromMilliseconds(PeakKeytimeValue)), .Value = FrequencyValue, .EasingFunction = New SineEase() With {.EasingMode = EasingMode.EaseIn}}
        easingDoubleKeyFrame3 = New EasingDoubleKeyFrame With {.KeyTime = KeyTime.FromTimeSpan(TimeSpan.FromMilliseconds(EndKeytimeValue)), .Value = 0, .EasingFunction = New SineEase() With {.EasingMode = EasingMode.EaseIn}}

        'Add the keyfame to the Animation
        flexibleRippleAnimationFrequency.KeyFrames.Add(easingDoubleKeyFrame1)
        flexibleRippleAnimationFrequency.KeyFrames.Add(easingDoubleKeyFrame2)
        flexibleRippleAnimationFrequency.KeyFrames.Add(easingDoubleKeyFrame3)

        flexibleRippleAnimationMagnitude = New DoubleAnimationUsingKeyFrames()

        'Creates 3 Keyframe 
        easingDoubleKeyFrame4 = New EasingDoubleKeyFrame With {.KeyTime = KeyTime.FromTimeSpan(TimeSpan.FromMilliseconds(StartKeytimeValue)), .Value = 0}
        easingDoubleKeyFrame5 = New EasingDoubleKeyFrame With {.KeyTime = KeyTime.FromTimeSpan(TimeSpan.FromMilliseconds(PeakKeytimeValue)), .Value = MagnitudeValue, .EasingFunction = New SineEase() With {.EasingMode = EasingMode.EaseIn}}
        ' BackEase in with Amplitude 1 first moves the value a little past 0.07, away from 0,
        ' before it speeds down to 0.
        easingDoubleKeyFrame6 = New EasingDoubleKeyFrame With {.KeyTime = KeyTime.FromTimeSpan(TimeSpan.FromMilliseconds(EndKeytimeValue)), .Value = 0, .EasingFunction = New BackEase() With {.EasingMode = EasingMode.EaseIn, .Amplitude = 1}}

        'Add the keyfame to the Animation
        flexibleRippleAnimationMagnitude.KeyFrames.Add(easingDoubleKeyFrame4)
        flexibleRippleAnimationMagnitude.KeyFrames.Add(easingDoubleKeyFrame5)
        flexibleRippleAnimationMagnitude.KeyFrames.Add(easingDoubleKeyFrame6)

        ' Both animations target the element itself and reach the effect through the property
        ' paths set below.
        Storyboard.SetTarget(flexibleRippleAnimationFrequency, FlexibleObject)
        Storyboard.SetTarget(flexibleRippleAnimationMagnitude, FlexibleObject)

        'set target property 
        Storyboard.SetTargetProperty(flexibleRippleAnimationFrequency, New PropertyPath("(UIElement.Effect).(RippleEffect.Frequency)"))
        Storyboard.SetTargetProperty(flexibleRippleAnimationMagnitude, New PropertyPath("(UIElement.Effect).(RippleEffect.Magnitude)"))

        'Add animations in story board
        flexibleStoryboard.Children.Add(flexibleRippleAnimationFrequency)
        flexibleStoryboard.Children.Add(flexibleRippleAnimationMagnitude)

        ' Returned without being started; PlayFlexibleAnimation begins it.
        Return flexibleStoryboard

    End Function

#End Region

End Class
