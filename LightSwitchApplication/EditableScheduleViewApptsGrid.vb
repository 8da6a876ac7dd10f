' Passes the screen's loaded appointment rows to a schedule-view control, which is obtained
' through the content item proxy found when the screen is created.
Imports System
Imports System.Linq
Imports System.Windows.Controls
Imports Microsoft.LightSwitch
Imports Microsoft.LightSwitch.Framework.Client
Imports Microsoft.LightSwitch.Presentation
Imports Microsoft.LightSwitch.Presentation.Extensions
Imports Telerik.Windows.Controls.ScheduleView

Public Class EditableScheduleViewApptsGrid

    ''' <summary>
    ''' WithEvents lets the ControlAvailable handler attach once the proxy is assigned in Created.
    ''' </summary>
    Dim WithEvents svControl As IContentItemProxy
    Dim rsvc As RadScheduleViewControl

    Private Sub EditableScheduleViewApptsGrid_Created()
        svControl = Me.FindControl("SVControl")
    End Sub

    Private Sub svControl_ControlAvailable(ByVal sender As Object, ByVal e As ControlAvailableEventArgs) Handles svControl.ControlAvailable
        ' TryCast yields Nothing if the control is another type.
        rsvc = TryCast(e.Control, RadScheduleViewControl)
    End Sub

    Private Sub ScheduleViewAppts_Loaded(ByVal succeeded As Boolean)
        ' ToList passes the loaded rows as a List, and only after a successful load.
        If succeeded Then rsvc.GetLSAppointments(ScheduleViewAppts.ToList)
    End Sub

End Class
