Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test drives the shell as a user would; every run starts with an empty server.
Public Class ShellTests

    ''' <summary>
    ''' Seeds Widget then Gadget and saves; since every run starts empty, they get Ids 1 and 2,
    ''' which later assertions rely on.
    ''' </summary>
    Private Const Products As String = "run ShowEditableProductsGrid" & vbLf & "add Products Name=Widget" & vbLf & "add Products Name=Gadget" & vbLf & "save"

    ''' <summary>
    ''' Seeds two appointments linked by product name: the first sets every field, the second only
    ''' times, guid and product, so tests can compare a full row with a sparse one. Every test uses
    ''' it after Products, so both names already exist.
    ''' </summary>
    Private Const Appointments As String = "run ShowEditableScheduleViewApptsGrid1" & vbLf &
        "add ScheduleViewAppts Subject=Review|StartTime=2026-12-16 09:00|EndTime=2026-12-16 10:00|ApptGuid=g1|Category=Work|Importance=High|IsAllDay=false|" &
        "Location=Room 1|RecurrenceRule=FREQ=WEEKLY;BYDAY=MO,WE|TimeMarker=Busy|URL=http://example.org|Description=Weekly|Product=Widget" & vbLf &
        "add ScheduleViewAppts Subject=Lunch|StartTime=2026-12-17 12:00|EndTime=2026-12-17 13:00|ApptGuid=g2|Product=Gadget" & vbLf & "save"

    ' Runs the shell on the commands, then quit, and returns what it printed.
    Private Shared Function Shell(ParamArray commands() As String) As String
        Dim output As New StringWriter()
        ' The input always ends with quit so Run returns; with no commands it is an empty line
        ' then quit. A nonzero return fails the test before any output is checked.
        Assert.Equal(0, Global.Shell.Program.Run(New StringReader(String.Join(vbLf, commands) & vbLf & "quit" & vbLf), output))
        ' Removes carriage returns so the expectations, written with vbLf only, hold for either
        ' line ending.
        Return output.ToString().Replace(vbCr, "")
    End Function

    ' The rows listed under the header the last time it was printed.
    Private Shared Function Section(output As String, header As String) As String()
        Dim lines = output.Split(vbLf).ToList()
        ' If the header never appears, FindLastIndex gives -1 and start becomes 0; the first line
        ' is then "Navigation:", which has no indent, so the result is empty.
        Dim start = lines.FindLastIndex(Function(l) l = header) + 1
        ' Rows are the lines indented by two spaces; the first unindented line ends the section.
        Return lines.Skip(start).TakeWhile(Function(l) l.StartsWith("  ")).ToArray()
    End Function

    <Fact>
    Public Sub StartShowsNavigationAndOpensStartupScreen()
        Dim output = Shell()
        ' Before any command, the navigation entries print in this order and the screen without
        ' the 1 suffix opens as the startup screen.
        Assert.StartsWith("Navigation:" & vbLf & "  ShowEditableScheduleViewApptsGrid" & vbLf & "  ShowEditableScheduleViewApptsGrid1" & vbLf &
                          "  ShowEditableProductsGrid" & vbLf & "Screen: EditableScheduleViewApptsGrid" & vbLf, output)
    End Sub

    <Fact>
    Public Sub ProductsGridAddsEditsDeletesAndSaves()
        ' Renames row 1 and deletes row 2, then saves and reopens the screen, so the list reflects
        ' stored data rather than pending edits.
        Dim output = Shell(Products, "set Products 1 Name=Widget Pro", "delete Products 2", "save", "run ShowEditableProductsGrid", "list")
        ' ScheduleViewAppts is empty because no appointment was added in this run.
        Assert.Equal({"  1. Id=1 | Name=Widget Pro | ScheduleViewAppts="}, Section(output, "Products"))
    End Sub

    <Fact>
    Public Sub AppointmentsGridStoresEveryFieldAndTheProduct()
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid1", "list")
        ' Unset fields of the second row print as blanks, IsAllDay included, while the first row's
        ' "false" prints as False, so the nullable stays unset rather than taking a default.
        Assert.Equal({"  1. Id=1 | Subject=Review | StartTime=2026-12-16 09:00 | EndTime=2026-12-16 10:00 | ApptGuid=g1 | Category=Work | Importance=High | IsAllDay=False | Location=Room 1 | RecurrenceRule=FREQ=WEEKLY;BYDAY=MO,WE | TimeMarker=Busy | URL=http://example.org | Description=Weekly | Product=Widget",
                      "  2. Id=2 | Subject=Lunch | StartTime=2026-12-17 12:00 | EndTime=2026-12-17 13:00 | ApptGuid=g2 | Category= | Importance= | IsAllDay= | Location= | RecurrenceRule= | TimeMarker= | URL= | Description= | Product=Gadget"},
                     Section(output, "ScheduleViewAppts"))
    End Sub

    <Fact>
    Public Sub ChangingTheProductKeepsBothEndsInStep()
        ' Nothing is saved after the edit, so the list shows in-memory state: appointment 1 has
        ' left Widget's list and now sits with 2 under Gadget.
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid", "set ScheduleViewAppts 1 Product=Gadget", "list")
        Assert.Equal({"  1. Id=1 | Name=Widget | ScheduleViewAppts=", "  2. Id=2 | Name=Gadget | ScheduleViewAppts=1,2"}, Section(output, "Products"))
    End Sub

    <Fact>
    Public Sub LoadingProductsAgainDoesNotDuplicateThem()
        ' The appointments' load brings their products along, and the products' load brings them again.
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid", "list")
        ' Each product lists its own appointment exactly once, even though products arrive by two
        ' loads.
        Assert.Equal({"  1. Id=1 | Name=Widget | ScheduleViewAppts=1", "  2. Id=2 | Name=Gadget | ScheduleViewAppts=2"}, Section(output, "Products"))
    End Sub

    <Fact>
    Public Sub SchedulerShowsTheStoredAppointments()
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid", "list")
        ' The scheduler renames fields, such as ApptGuid to UniqueId and Description to Body, and
        ' shows unset values as defaults: IsAllDayEvent=False and Importance=None where the grid
        ' shows blanks.
        Assert.Equal({"  1. UniqueId=g1 | Subject=Review | Start=2026-12-16 09:00 | End=2026-12-16 10:00 | Body=Weekly | Location=Room 1 | Url=http://example.org | IsAllDayEvent=False | Product=Widget | Category=Work | Importance=High | TimeMarker=Busy | RecurrenceRule=FREQ=WEEKLY;BYDAY=MO,WE",
                      "  2. UniqueId=g2 | Subject=Lunch | Start=2026-12-17 12:00 | End=2026-12-17 13:00 | Body= | Location= | Url= | IsAllDayEvent=False | Product=Gadget | Category= | Importance=None | TimeMarker= | RecurrenceRule="},
                     Section(output, "Scheduler"))
    End Sub

    <Fact>
    Public Sub RecurrenceRuleComesBackAsTheSameText()
        ' A rule mixing semicolons, commas, equals signs and a Z-suffixed time, to check that the
        ' text survives unchanged.
        Const rule As String = "FREQ=DAILY;INTERVAL=2;COUNT=5;UNTIL=20270301T080000Z;BYDAY=MO,FR"
        ' Added through the grid, then edited and saved through the scheduler, so the rule passes
        ' through the scheduler's save without being set.
        Dim output = Shell(Products, "run ShowEditableScheduleViewApptsGrid1", "add ScheduleViewAppts Subject=Run|IsAllDay=true|RecurrenceRule=" & rule & "|Product=Widget", "save",
                           "run ShowEditableScheduleViewApptsGrid", "edit 1 Subject=Ran", "save", "run ShowEditableScheduleViewApptsGrid", "list")
        Assert.Contains("Subject=Ran | ", Section(output, "ScheduleViewAppts").Single())
        Assert.Contains("RecurrenceRule=" & rule & " | ", Section(output, "ScheduleViewAppts").Single())
    End Sub

    <Fact>
    Public Sub SchedulerCreatesAnAppointmentWithItsProduct()
        Dim output = Shell(Products, "run ShowEditableScheduleViewApptsGrid", "new Subject=Demo|Start=2026-12-18 14:00|End=2026-12-18 15:00|Product=Gadget", "save",
                           "run ShowEditableScheduleViewApptsGrid", "list")
        ' No ApptGuid is given, so the scheduler must supply a 36-character lowercase id; it is
        ' captured for the next check.
        Dim shown = Regex.Match(Section(output, "Scheduler").Single(), "^  1\. UniqueId=([0-9a-f-]{36}) \| Subject=Demo \| Start=2026-12-18 14:00 \| End=2026-12-18 15:00 \| .*Product=Gadget \|")
        Assert.True(shown.Success, output)
        ' The captured id must equal the stored ApptGuid, showing the scheduler's UniqueId is what
        ' gets saved.
        Assert.Matches("^  1\. Id=1 \| Subject=Demo \| StartTime=2026-12-18 14:00 \| EndTime=2026-12-18 15:00 \| ApptGuid=" & shown.Groups(1).Value & " \| .*Product=Gadget$",
                       Section(output, "ScheduleViewAppts").Single())
    End Sub

    <Fact>
    Public Sub SchedulerRefusesAnAppointmentWithoutProduct()
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid", "edit 1 Subject=Kept", "new Subject=Orphan|Start=2026-12-18 14:00|End=2026-12-18 15:00",
                           "save", "run ShowEditableScheduleViewApptsGrid", "list")
        ' The refusal is printed on a line of its own.
        Assert.Contains(vbLf & "refused: Product cannot be null!" & vbLf, output)
        ' Both views still hold two rows after the save, so the orphan was never stored.
        Assert.Equal(2, Section(output, "Scheduler").Length)
        Assert.Equal(2, Section(output, "ScheduleViewAppts").Length)
    End Sub

    <Fact>
    Public Sub SchedulerEditsAnAppointment()
        ' Empty values such as Category= clear those fields, while unlisted ones such as Location
        ' and URL keep their values, as the expected row shows.
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid", "edit 1 Subject=Retro|Product=Gadget|Importance=Low|Category=|TimeMarker=|RecurrenceRule=",
                           "save", "run ShowEditableScheduleViewApptsGrid", "list")
        Assert.StartsWith("  1. UniqueId=g1 | Subject=Retro | ", Section(output, "Scheduler")(0))
        Assert.Contains(" | Product=Gadget | ", Section(output, "Scheduler")(0))
        Assert.Equal("  1. Id=1 | Subject=Retro | StartTime=2026-12-16 09:00 | EndTime=2026-12-16 10:00 | ApptGuid=g1 | Category= | Importance=Low | IsAllDay=False | Location=Room 1 | " &
                     "RecurrenceRule= | TimeMarker= | URL=http://example.org | Description=Weekly | Product=Gadget", Section(output, "ScheduleViewAppts")(0))
    End Sub

    <Fact>
    Public Sub SchedulerDeletesAnAppointment()
        Dim output = Shell(Products, Appointments, "run ShowEditableScheduleViewApptsGrid", "remove 1", "save", "run ShowEditableScheduleViewApptsGrid", "list")
        ' The remaining appointment is now row 1 but keeps g2 and, below, Id=2, so stored ids are
        ' not renumbered after a delete.
        Assert.StartsWith("  1. UniqueId=g2 | Subject=Lunch | ", Section(output, "Scheduler").Single())
        Assert.StartsWith("  1. Id=2 | Subject=Lunch | ", Section(output, "ScheduleViewAppts").Single())
    End Sub

End Class
