''' <summary>
''' Client-side wrapper for a product row that forwards Id and Name to its IImplementation object
''' and exposes the product's appointments as wrapped ScheduleViewAppt entities.
''' </summary>
Public NotInheritable Class Product
    Inherits Microsoft.LightSwitch.Framework.EntityObject(Of Product.DetailsClass.IImplementation)

    Public ReadOnly Property Id As Integer
        Get
            Return Implementation.Id
        End Get
    End Property

    Public Property Name As String
        Get
            Return Implementation.Name
        End Get
        Set(value As String)
            Implementation.Name = value
        End Set
    End Property

    Public ReadOnly Property ScheduleViewAppts As IEnumerable(Of ScheduleViewAppt)
        Get
            ' The implementation's collection is untyped, so each item is cast and wrapped; ToList
            ' copies the result, so a list already returned does not follow later changes to the
            ' relationship.
            Return Implementation.ScheduleViewAppts.Cast(Of Microsoft.LightSwitch.Internal.IEntityImplementation)().Select(Function(i) FromImplementation(Of ScheduleViewAppt)(i)).ToList()
        End Get
    End Property

    Public NotInheritable Class DetailsClass
        Public Interface IImplementation
            Inherits Microsoft.LightSwitch.Internal.IEntityImplementation
            ReadOnly Property Id As Integer
            Property Name As String
            ReadOnly Property ScheduleViewAppts As IEnumerable
        End Interface
    End Class

End Class
