Partial Public Class EditableScheduleViewApptsGrid
    Inherits Microsoft.LightSwitch.Framework.Client.ScreenObject(Of DataWorkspace)

    Public Shared Function CreateInstance() As EditableScheduleViewApptsGrid
        Return New EditableScheduleViewApptsGrid()
    End Function

    Public ReadOnly Property ScheduleViewAppts As New Microsoft.LightSwitch.Framework.Client.VisualCollection(Of ScheduleViewAppt)(
        Function() DataWorkspace.ApplicationData.ScheduleViewAppts, Sub(succeeded) ScheduleViewAppts_Loaded(succeeded))

    Public ReadOnly Property Products As New Microsoft.LightSwitch.Framework.Client.VisualCollection(Of Product)(
        Function() DataWorkspace.ApplicationData.Products, Nothing)

    Protected Overrides Sub OnCreated()
        EditableScheduleViewApptsGrid_Created()
    End Sub

    Partial Private Sub EditableScheduleViewApptsGrid_Created()
    End Sub

    Partial Private Sub ScheduleViewAppts_Loaded(succeeded As Boolean)
    End Sub

End Class
