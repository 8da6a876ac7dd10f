''' <summary>
''' Client-side wrapper for one appointment row: every property reads or writes the matching member
''' of the IImplementation object it wraps, so the wrapper keeps no state of its own. Scalar values
''' pass through as they are, while Product crosses between wrapper and implementation types through
''' FromImplementation and ImplementationOf. ApptGuid, Importance, RecurrenceRule and the other text
''' fields are plain strings, and no setter here checks their format.
''' </summary>
Public NotInheritable Class ScheduleViewAppt
    Inherits Microsoft.LightSwitch.Framework.EntityObject(Of ScheduleViewAppt.DetailsClass.IImplementation)

    Public ReadOnly Property Id As Integer
        Get
            Return Implementation.Id
        End Get
    End Property

    Public Property Subject As String
        Get
            Return Implementation.Subject
        End Get
        Set(value As String)
            Implementation.Subject = value
        End Set
    End Property

    Public Property StartTime As Date
        Get
            Return Implementation.StartTime
        End Get
        Set(value As Date)
            Implementation.StartTime = value
        End Set
    End Property

    Public Property EndTime As Date
        Get
            Return Implementation.EndTime
        End Get
        Set(value As Date)
            Implementation.EndTime = value
        End Set
    End Property

    Public Property ApptGuid As String
        Get
            Return Implementation.ApptGuid
        End Get
        Set(value As String)
            Implementation.ApptGuid = value
        End Set
    End Property

    Public Property Category As String
        Get
            Return Implementation.Category
        End Get
        Set(value As String)
            Implementation.Category = value
        End Set
    End Property

    Public Property Importance As String
        Get
            Return Implementation.Importance
        End Get
        Set(value As String)
            Implementation.Importance = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so an appointment can hold no all-day value at all; the setter passes Nothing
    ''' through unchanged.
    ''' </summary>
    Public Property IsAllDay As Boolean?
        Get
            Return Implementation.IsAllDay
        End Get
        Set(value As Boolean?)
            Implementation.IsAllDay = value
        End Set
    End Property

    Public Property Location As String
        Get
            Return Implementation.Location
        End Get
        Set(value As String)
            Implementation.Location = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as raw text that this class neither parses nor validates, so a rule such as
    ''' FREQ=WEEKLY;BYDAY=MO,WE is stored exactly as assigned.
    ''' </summary>
    Public Property RecurrenceRule As String
        Get
            Return Implementation.RecurrenceRule
        End Get
        Set(value As String)
            Implementation.RecurrenceRule = value
        End Set
    End Property

    Public Property TimeMarker As String
        Get
            Return Implementation.TimeMarker
        End Get
        Set(value As String)
            Implementation.TimeMarker = value
        End Set
    End Property

    Public Property URL As String
        Get
            Return Implementation.URL
        End Get
        Set(value As String)
            Implementation.URL = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return Implementation.Description
        End Get
        Set(value As String)
            Implementation.Description = value
        End Set
    End Property

    Public Property Product As Product
        Get
            ' The implementation holds the related row as an IEntityImplementation, and
            ' FromImplementation wraps it back into a Product entity.
            Return FromImplementation(Of Product)(Implementation.Product)
        End Get
        Set(value As Product)
            ' Unwraps the given Product to its implementation before storing it, the counterpart
            ' of the getter's conversion.
            Implementation.Product = ImplementationOf(value)
        End Set
    End Property

    Public NotInheritable Class DetailsClass
        ''' <summary>
        ''' Contract the backing object must satisfy; Id is read-only, and Product is typed by the
        ''' internal entity interface rather than by Product, which is why the wrapper converts in
        ''' both directions.
        ''' </summary>
        Public Interface IImplementation
            Inherits Microsoft.LightSwitch.Internal.IEntityImplementation
            ReadOnly Property Id As Integer
            Property Subject As String
            Property StartTime As Date
            Property EndTime As Date
            Property ApptGuid As String
            Property Category As String
            Property Importance As String
            Property IsAllDay As Boolean?
            Property Location As String
            Property RecurrenceRule As String
            Property TimeMarker As String
            Property URL As String
            Property Description As String
            Property Product As Microsoft.LightSwitch.Internal.IEntityImplementation
        End Interface
    End Class

End Class
