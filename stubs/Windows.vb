' Stand-in for the Silverlight plug-in (the host): the part of System.Windows that src/ calls, and
' the members that the plug-in's own part needs to drive it. It does not render.
Namespace System.Windows

    Public Class StartupEventArgs
        Inherits EventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Inherits EventArgs

        Public Sub New(exceptionObject As Exception)
            Me.ExceptionObject = exceptionObject
        End Sub

        Public ReadOnly Property ExceptionObject As Exception
        Public Property Handled As Boolean
    End Class

    Public Class Application
        Public Event Startup As EventHandler(Of StartupEventArgs)
        Public Event [Exit] As EventHandler
        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        Public Property RootVisual As UIElement

        ' The plug-in's part: it raises these as the app starts, ends, or lets an exception through.
        Public Sub RaiseStartup()
            RaiseEvent Startup(Me, New StartupEventArgs())
        End Sub

        Public Sub RaiseExit()
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub

        Public Sub RaiseUnhandledException(e As ApplicationUnhandledExceptionEventArgs)
            RaiseEvent UnhandledException(Me, e)
        End Sub

        ''' <summary>
        ''' Reads the XAML resource that "/Assembly;component/Path" names from that assembly. Each
        ''' element named with x:Name becomes a control of the type the element names, sized as the
        ''' element sets, and the component's FindName returns it.
        ''' </summary>
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim parts = resourceLocator.OriginalString.TrimStart("/"c).Split(";component/")
            Dim xaml As XDocument
            Using stream = Assembly.Load(parts(0)).GetManifestResourceStream(parts(1))
                xaml = XDocument.Load(stream)
            End Using
            For Each element In xaml.Descendants()
                Dim name = element.Attribute(XNamespace.Get("http://schemas.microsoft.com/winfx/2006/xaml") + "Name")
                If name Is Nothing Then Continue For
                Dim control = CType(Activator.CreateInstance(GetType(Application).Assembly.GetType("System.Windows.Controls." & element.Name.LocalName, True)), FrameworkElement)
                control.Arrange(If(CType(element.Attribute("Width"), Double?), 0), If(CType(element.Attribute("Height"), Double?), 0))
                CType(component, FrameworkElement).Names(name.Value) = control
            Next
        End Sub
    End Class

    Public Class Deployment
        Public Shared ReadOnly Property Current As New Deployment()
        Public ReadOnly Property Dispatcher As New Threading.Dispatcher()
    End Class

    Public Structure Point
        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public Property X As Double
        Public Property Y As Double
    End Structure

    Public Class PropertyPath
        Public Sub New(path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property Path As String
    End Class

    Public Class UIElement
        Public Property Effect As Media.Effects.Effect

        Public Event MouseMove As Input.MouseEventHandler
        Public Event MouseLeave As Input.MouseEventHandler

        ' The plug-in's part: it raises these as the pointer moves over the element or leaves it.
        Public Sub RaiseMouseMove(e As Input.MouseEventArgs)
            RaiseEvent MouseMove(Me, e)
        End Sub

        Public Sub RaiseMouseLeave(e As Input.MouseEventArgs)
            RaiseEvent MouseLeave(Me, e)
        End Sub
    End Class

    Public Class FrameworkElement
        Inherits UIElement

        Friend ReadOnly Names As New Dictionary(Of String, Object)

        Public ReadOnly Property ActualWidth As Double
        Public ReadOnly Property ActualHeight As Double

        ' With no layout pass, an element's actual size is the size that its XAML sets.
        Friend Sub Arrange(width As Double, height As Double)
            _ActualWidth = width
            _ActualHeight = height
        End Sub

        Public Function FindName(name As String) As Object
            Return Names.GetValueOrDefault(name)
        End Function
    End Class

End Namespace

Namespace System.Windows.Controls

    Public Class UserControl
        Inherits FrameworkElement
    End Class

    Public Class Grid
        Inherits FrameworkElement
    End Class

End Namespace

Namespace System.Windows.Input

    Public Delegate Sub MouseEventHandler(sender As Object, e As MouseEventArgs)

    Public Class MouseEventArgs
        Inherits EventArgs

        Private ReadOnly position As Point

        ' The plug-in hands on the pointer's position over the element that raises the event.
        Public Sub New(position As Point)
            Me.position = position
        End Sub

        ' No layout places one element within another here, so every element sits at the origin.
        Public Function GetPosition(relativeTo As UIElement) As Point
            Return position
        End Function
    End Class

End Namespace

Namespace System.Windows.Threading

    Public Class Dispatcher
        Private ReadOnly queued As New Queue(Of (Method As [Delegate], Args As Object()))

        Public Sub BeginInvoke(method As [Delegate], ParamArray args As Object())
            queued.Enqueue((method, args))
        End Sub

        ' The plug-in's part: runs what was queued, in order, with the arguments given.
        Public Sub RunQueued()
            Do While queued.Count > 0
                Dim item = queued.Dequeue()
                item.Method.DynamicInvoke(item.Args)
            Loop
        End Sub
    End Class

End Namespace

Namespace System.Windows.Browser

    Public NotInheritable Class HtmlPage
        Public Shared ReadOnly Property Window As New HtmlWindow()
    End Class

    Public Class HtmlWindow
        ' Stands in for the browser: the script goes to standard error, as its error console shows it.
        Public Function Eval(code As String) As Object
            Console.Error.WriteLine(code)
            Return Nothing
        End Function
    End Class

End Namespace
