' Keeps a Telerik RadScheduleView in step with the ScheduleViewAppts collection on a LightSwitch
' screen. On load it copies the view's categories and time markers into lookup lists, and it
' copies the screen's Products on the screen's dispatcher. GetLSAppointments turns stored records
' into CustomAppointment objects through MakeAppointment and binds them to the view. Create, edit
' and delete events from the view run back on the screen's dispatcher, where a record is matched
' by ApptGuid against UniqueId and then filled by UpdateAppointment. The product combo box
' preselects a product only when AppointmentEditing has stored the appointment before the combo
' loads.
Imports System.ComponentModel.Composition
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports Microsoft.LightSwitch.Framework.Base
Imports Microsoft.Windows.Controls
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports Telerik.Windows.Controls.ScheduleView.ICalendar

Partial Public Class RadScheduleViewControl : Inherits UserControl

    ''' <summary>
    ''' Becomes the view's AppointmentsSource. It is created in the Loaded handler, so
    ''' GetLSAppointments must not run before that handler, or Add fails on Nothing.
    ''' </summary>
    Public _CoreAppointments As List(Of CustomAppointment)
    ''' <summary>
    ''' Copied from the view's own sources so that MakeAppointment can map stored names back to the
    ''' same category and marker objects the view shows.
    ''' </summary>
    Public categories As List(Of ICategory)
    Public timemarkers As List(Of ITimeMarker)
    Private _Products As List(Of Product)
    ''' <summary>
    ''' Holds the appointment being edited until the product combo has shown its product once.
    ''' </summary>
    Private _CurrentAppointment As CustomAppointment

    Public Sub New()
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Creates the lists that GetLSAppointments and MakeAppointment depend on. Products are read on
    ''' the screen's dispatcher because screen members belong to that thread. This means _Products
    ''' fills later, and a combo that loads before the callback runs sees an empty list.
    ''' </summary>
    Private Sub xScheduleView_Loaded(sender As Object, e As RoutedEventArgs) Handles xScheduleView.Loaded

        _CoreAppointments = New List(Of CustomAppointment)
        categories = New List(Of ICategory)
        _Products = New List(Of Product)

        For Each c In xScheduleView.CategoriesSource
            categories.Add(c)
        Next
        timemarkers = New List(Of ITimeMarker)
        For Each t In xScheduleView.TimeMarkersSource
            timemarkers.Add(t)
        Next

        Dim contentItem = DirectCast(DataContext, Microsoft.LightSwitch.Presentation.IContentItem)
        Dim thisScreen = contentItem.Screen
        thisScreen.Details.Dispatcher.BeginInvoke(Sub()
                                                      Me._Products.AddRange(TryCast(thisScreen, EditableScheduleViewApptsGrid).Products)
                                                  End Sub)

    End Sub

    ''' <summary>
    ''' Each load adds every product to the combo. The field is then cleared, so a combo that loads
    ''' for a later new appointment gets no preselected product.
    ''' </summary>
    Private Sub cmbProducts_Loaded(sender As Object, e As RoutedEventArgs)

        Dim combo As RadComboBox = CType(sender, RadComboBox)
        combo.Items.AddRange(_Products)


        If _CurrentAppointment IsNot Nothing Then  ' Populate existing appointments for editing
            combo.SelectedItem = _CurrentAppointment.Product
            _CurrentAppointment = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Appends to the existing list rather than replacing it, so calling this twice shows each
    ''' record twice. The assignment is posted to the control's dispatcher because it touches the
    ''' view.
    ''' </summary>
    Public Sub GetLSAppointments(svAppts As List(Of ScheduleViewAppt))

        For Each sva As ScheduleViewAppt In svAppts
            Dim appt As CustomAppointment = MakeAppointment(sva)
            _CoreAppointments.Add(appt)
        Next

        Dispatcher.BeginInvoke(Sub()

                                   xScheduleView.AppointmentsSource = _CoreAppointments

                               End Sub)

    End Sub

    ''' <summary>
    ''' Builds the view object from a stored record. A Nothing IsAllDay becomes False. Category and
    ''' time marker names resolve to the objects from the view's lists. A name with no match gives
    ''' Nothing, and duplicate names make SingleOrDefault throw.
    ''' </summary>
    Private Function MakeAppointment(sva As ScheduleViewAppt) As CustomAppointment
        Dim appt As New CustomAppointment
        appt.Subject = sva.Subject
        appt.UniqueId = sva.ApptGuid
        appt.Start = sva.StartTime
        appt.End = sva.EndTime
        appt.Body = sva.Description
        appt.IsAllDayEvent = sva.IsAllDay.GetValueOrDefault()
        appt.Location = sva.Location
        appt.Url = sva.URL
        appt.Product = sva.Product

        If Not sva.Category Is Nothing Then
            appt.Category = (From cat In categories Where cat.CategoryName = sva.Category).SingleOrDefault
        End If
        If Not sva.Importance Is Nothing Then
            ' The parse ignores case, so casing in the stored text does not matter. Text that
            ' names no Importance member throws.
            appt.Importance = DirectCast([Enum].Parse(GetType(Importance), sva.Importance, True), Importance)
        End If
        If Not sva.TimeMarker Is Nothing Then
            appt.TimeMarker = (From tm In timemarkers Where tm.TimeMarkerName = sva.TimeMarker).SingleOrDefault
        End If
        If Not sva.RecurrenceRule Is Nothing Then
            Dim pat As New RecurrencePattern
            ' Reads the stored recurrence string into pat, which then becomes the appointment's
            ' rule.
            Telerik.Windows.Controls.ScheduleView.ICalendar.RecurrencePatternHelper.TryParseRecurrencePattern(sva.RecurrenceRule, pat)
            appt.RecurrenceRule = New RecurrenceRule(pat)
        End If

        Return appt
    End Function

    ''' <summary>
    ''' Does the reverse of MakeAppointment. Importance is stored as its enum name, and names are
    ''' stored for category and time marker, so that MakeAppointment can resolve them again.
    ''' </summary>
    Private Sub UpdateAppointment(sva As ScheduleViewAppt, appt As CustomAppointment)

        sva.Subject = appt.Subject
        sva.ApptGuid = appt.UniqueId
        sva.StartTime = appt.Start
        sva.EndTime = appt.End
        sva.Description = appt.Body
        sva.IsAllDay = appt.IsAllDayEvent
        sva.Location = appt.Location
        sva.URL = appt.Url
        sva.Product = appt.Product
        sva.Importance = appt.Importance.ToString()
        ' A Nothing category, time marker or recurrence clears the stored value.
        If Not appt.Category Is Nothing Then
            sva.Category = appt.Category.CategoryName
        Else
            sva.Category = Nothing
        End If
        If Not appt.TimeMarker Is Nothing Then
            sva.TimeMarker = appt.TimeMarker.TimeMarkerName
        Else
            sva.TimeMarker = Nothing
        End If
        If Not appt.RecurrenceRule Is Nothing Then
            sva.RecurrenceRule = RecurrencePatternHelper.RecurrencePatternToString(appt.RecurrenceRule.Pattern)
        Else
            sva.RecurrenceRule = Nothing
        End If

    End Sub

    ''' <summary>
    ''' AddNew runs on the screen's dispatcher. The created appointment's UniqueId is copied into
    ''' ApptGuid, and later edits and deletes depend on it to find this record.
    ''' </summary>
    Private Sub xScheduleView_AppointmentCreated(sender As Object, e As AppointmentCreatedEventArgs)

        Dim contentItem = DirectCast(DataContext, Microsoft.LightSwitch.Presentation.IContentItem)
        Dim thisScreen = contentItem.Screen
        thisScreen.Details.Dispatcher.BeginInvoke(Sub()
                                                      Dim sva As ScheduleViewAppt = TryCast(thisScreen, EditableScheduleViewApptsGrid).ScheduleViewAppts.AddNew()
                                                      Dim appt As Appointment = DirectCast(e.CreatedAppointment, Appointment)
                                                      UpdateAppointment(sva, appt)
                                                  End Sub)
    End Sub

    Private Sub xScheduleView_AppointmentDeleted(sender As Object, e As AppointmentDeletedEventArgs)

        Dim contentItem = DirectCast(DataContext, Microsoft.LightSwitch.Presentation.IContentItem)
        Dim thisScreen = contentItem.Screen

        thisScreen.Details.Dispatcher.BeginInvoke(Sub()
                                                      Dim appt = TryCast(e.Appointment, Appointment)
                                                      ' SingleOrDefault gives Nothing when no record
                                                      ' carries this guid, and then nothing is deleted. It
                                                      ' throws if two records share the guid.
                                                      Dim sviewAppt = (From c In TryCast(thisScreen, EditableScheduleViewApptsGrid).ScheduleViewAppts Where c.ApptGuid = appt.UniqueId).SingleOrDefault

                                                      If sviewAppt IsNot Nothing Then
                                                          sviewAppt.Delete()

                                                      End If
                                                  End Sub)
    End Sub

    ''' <summary>
    ''' Only updates an existing record. An appointment with no matching ApptGuid is left unsaved.
    ''' </summary>
    Private Sub xScheduleView_AppointmentEdited(sender As Object, e As AppointmentEditedEventArgs)
        Dim contentItem = DirectCast(DataContext, Microsoft.LightSwitch.Presentation.IContentItem)
        Dim thisScreen = contentItem.Screen
        thisScreen.Details.Dispatcher.BeginInvoke(Sub()
                                                      Dim appt = TryCast(e.Appointment, CustomAppointment)
                                                      Dim sviewAppt = (From c In TryCast(thisScreen, EditableScheduleViewApptsGrid).ScheduleViewAppts Where c.ApptGuid = appt.UniqueId).SingleOrDefault

                                                      If sviewAppt IsNot Nothing Then
                                                          UpdateAppointment(sviewAppt, appt)
                                                      End If
                                                  End Sub)
    End Sub


    Private Sub xScheduleView_AppointmentEditing(sender As Object, e As AppointmentEditingEventArgs)

        ' Stored so that cmbProducts_Loaded can preselect this appointment's product. This only
        ' works when this event fires before the combo loads.
        _CurrentAppointment = CType(e.Appointment, CustomAppointment)

    End Sub


End Class
