' Stand-in for Silverlight's System.Windows.Media and Blend's RippleEffect: what src/ calls of them.
' Nothing here renders or animates; Begin keeps the storyboard for the plug-in's part to read.
Namespace System.Windows.Media.Effects

    Public MustInherit Class Effect
    End Class

End Namespace

Namespace Microsoft.Expression.Media.Effects

    ' Blend's pixel-shader ripple: here only the values that it would render from.
    Public Class RippleEffect
        Inherits Global.System.Windows.Media.Effects.Effect

        Public Property Center As Global.System.Windows.Point
        Public Property Frequency As Double
        Public Property Magnitude As Double
        Public Property Phase As Double
    End Class

End Namespace

Namespace System.Windows.Media.Animation

    Public MustInherit Class Timeline
        Friend Target As Object
        Friend TargetProperty As PropertyPath
    End Class

    Public Class Storyboard
        Public ReadOnly Property Children As New List(Of Timeline)

        Public Shared ReadOnly Property LastBegun As Storyboard

        ' Does not animate: keeps this storyboard as the one begun last.
        Public Sub Begin()
            _LastBegun = Me
        End Sub

        Public Shared Sub SetTarget(element As Timeline, value As Object)
            element.Target = value
        End Sub

        Public Shared Function GetTarget(element As Timeline) As Object
            Return element.Target
        End Function

        Public Shared Sub SetTargetProperty(element As Timeline, path As PropertyPath)
            element.TargetProperty = path
        End Sub

        Public Shared Function GetTargetProperty(element As Timeline) As PropertyPath
            Return element.TargetProperty
        End Function
    End Class

    Public Class DoubleAnimationUsingKeyFrames
        Inherits Timeline

        Public ReadOnly Property KeyFrames As New List(Of EasingDoubleKeyFrame)
    End Class

    ''' <summary>
    ''' A new BackEase here starts with Amplitude 0, unlike Silverlight, whose BackEase defaults to
    ''' an Amplitude of 1.
    ''' </summary>
    Public Class EasingDoubleKeyFrame
        Public Property KeyTime As KeyTime
        Public Property Value As Double
        Public Property EasingFunction As EasingFunctionBase
    End Class

    Public Structure KeyTime
        Private Sub New(timeSpan As TimeSpan)
            Me.TimeSpan = timeSpan
        End Sub

        Public ReadOnly Property TimeSpan As TimeSpan

        Public Shared Function FromTimeSpan(timeSpan As TimeSpan) As KeyTime
            Return New KeyTime(timeSpan)
        End Function
    End Structure

    ''' <summary>
    ''' Silverlight's EasingMode also has EaseInOut; this stub has only EaseOut and EaseIn.
    ''' </summary>
    Public Enum EasingMode
        EaseOut
        EaseIn
    End Enum

    Public MustInherit Class EasingFunctionBase
        Public Property EasingMode As EasingMode
    End Class

    Public Class SineEase
        Inherits EasingFunctionBase
    End Class

    Public Class BackEase
        Inherits EasingFunctionBase

        Public Property Amplitude As Double
    End Class

End Namespace
