Option Strict On
Option Explicit On


Partial Public Class RadScheduleViewControl
    Inherits System.Windows.Controls.UserControl

    Friend WithEvents LayoutRoot As System.Windows.Controls.Grid
    Friend WithEvents xScheduleView As Telerik.Windows.Controls.RadScheduleView

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        System.Windows.Application.LoadComponent(Me, New System.Uri("/ScheduleViewLightSwitchVB.Client;component/RadScheduleViewControl.xaml", System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"),System.Windows.Controls.Grid)
        Me.xScheduleView = CType(Me.FindName("xScheduleView"),Telerik.Windows.Controls.RadScheduleView)
    End Sub

    Private _contentLoaded As Boolean
End Class
