''' <summary>
''' Exposes the appointment and product entity sets of this data service, each looked up by its set
''' name through GetEntitySet, for the workspace and the screens.
''' </summary>
Public NotInheritable Class ApplicationData
    Inherits Microsoft.LightSwitch.Framework.DataService

    Public ReadOnly Property ScheduleViewAppts As Microsoft.LightSwitch.Framework.EntitySet(Of ScheduleViewAppt)
        Get
            Return GetEntitySet(Of ScheduleViewAppt)("ScheduleViewAppts")
        End Get
    End Property

    Public ReadOnly Property Products As Microsoft.LightSwitch.Framework.EntitySet(Of Product)
        Get
            Return GetEntitySet(Of Product)("Products")
        End Get
    End Property

End Class
