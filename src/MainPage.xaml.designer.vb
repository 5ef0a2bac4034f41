Partial Public Class MainPage
    Inherits System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''FlexibleGrid Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents FlexibleGrid As Global.System.Windows.Controls.Grid

    '''<summary>
    '''FlexibleBackgroundGrid Name Field
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents FlexibleBackgroundGrid As Global.System.Windows.Controls.Grid

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True

        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/FlexibleMouseMoveSolution;component/MainPage.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.FlexibleGrid = CType(Me.FindName("FlexibleGrid"), Global.System.Windows.Controls.Grid)
        Me.FlexibleBackgroundGrid = CType(Me.FindName("FlexibleBackgroundGrid"), Global.System.Windows.Controls.Grid)
    End Sub
End Class
