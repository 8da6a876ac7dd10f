''' <summary>
''' A screen over the appointment set whose ScheduleViewAppts collection is built from a lambda that
''' reaches the workspace's ApplicationData appointments; CreateInstance only constructs it.
''' </summary>
Public Class EditableScheduleViewApptsGrid1
    Inherits Microsoft.LightSwitch.Framework.Client.ScreenObject(Of DataWorkspace)

    Public Shared Function CreateInstance() As EditableScheduleViewApptsGrid1
        Return New EditableScheduleViewApptsGrid1()
    End Function

    Public ReadOnly Property ScheduleViewAppts As New Microsoft.LightSwitch.Framework.Client.VisualCollection(Of ScheduleViewAppt)(
        Function() DataWorkspace.ApplicationData.ScheduleViewAppts, Nothing)

End Class
