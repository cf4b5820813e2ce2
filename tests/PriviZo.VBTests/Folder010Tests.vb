Imports PriviZo.Mobile.iPhone
Imports PriviZo.SDK.COMInterop
Imports Xunit

Public Class Folder010Tests

    <Fact>
    Public Sub DtosGoToTheDefaultCalendarAndComeBackWithProgressAndCancel()
        Dim helper As New CalendarSyncHelper()
        ' The rest of the test needs the helper enabled against the calendar store.
        Assert.True(helper.Enable)
        ' Outlook's store is one per process: count from what is already there.
        Dim before As Integer = helper.ExportCalendarToDTO().Count
        Dim seen As New List(Of Integer)
        AddHandler helper.ImportCalendar, Sub(s, e)
                                              seen.Add(e.Current)
                                              ' Current counts from 1; cancelling at 3 stops the
                                              ' third item, which has no dates.
                                              e.Cancel = e.Current = 3
                                          End Sub
        Dim list As New List(Of CalendarDTO) From {
            New CalendarDTO With {.Summary = "Bob's lunch", .Location = "Cafe", .StartDate = #5/1/2024 12:00:00 PM#, .EndDate = #5/1/2024 1:00:00 PM#},
            New CalendarDTO With {.Summary = "Gym", .Location = "Club", .IsAllDay = True, .StartDate = #5/2/2024#, .EndDate = #5/3/2024#},
            New CalendarDTO With {.Summary = "Never", .Location = "Cancelled"}}
        ' An import stopped by the handler still reports True.
        Assert.True(helper.ImportCalendarFromDTO(list))
        Assert.Equal({1, 2, 3}, seen)
        ' The same subject and location overwrite the appointment; a missing date keeps Outlook's.
        Assert.True(helper.ImportCalendarFromDTO(New List(Of CalendarDTO) From {New CalendarDTO With {.Summary = "Bob's lunch", .Location = "Cafe", .Description = "moved"}}))

        ' Skipping the earlier count leaves only the entries this test added, in the order they
        ' were added.
        Dim back As List(Of CalendarDTO) = helper.ExportCalendarToDTO().Skip(before).ToList()
        ' The cancelled third item was never stored.
        Assert.Equal({"Bob's lunch", "Gym"}, back.Select(Function(d) d.Summary))
        Assert.Equal("moved", back(0).Description)
        ' The update carried no dates, so the stored start is unchanged.
        Assert.Equal(#5/1/2024 12:00:00 PM#, back(0).StartDate.Value)
        Assert.True(back(1).IsAllDay)

        ' This handler stays attached; it cancels at the second item, so only one entry comes
        ' back.
        AddHandler helper.ExportCalendar, Sub(s, e) e.Cancel = e.Current = 2
        Assert.Single(helper.ExportCalendarToDTO())
        ' An empty list reports False.
        Assert.False(helper.ImportCalendarFromDTO(New List(Of CalendarDTO)))
    End Sub

    <Fact>
    Public Sub CalendarsGoToOneOutlookFolderEachAndComeBackWithRepeatAndAlert()
        Dim helper As New CalendarSyncHelper()
        ' The first calendar returned is the default one; its earlier events are counted so that
        ' only new ones are checked.
        Dim before As Integer = helper.Outlook2iPhone()(0).EventList.Count
        Dim work As New CalendarEntity With {.Title = "Work"}
        work.EventList.Add(New CalendarEventEntity With {.Name = "Standup", .Location = "Room 1",
            .Start = #6/3/2024 9:00:00 AM#, .End = #6/3/2024 9:15:00 AM#, .Repeat = RepeatTypes.Daily,
            .EndRepeatDate = #6/30/2024#, .Alert = True, .AlertBefore = -10, .ReAlertBefore = -5})
        ' A calendar with no title gets no folder, so its event appears nowhere in the result.
        Dim untitled As New CalendarEntity
        untitled.EventList.Add(New CalendarEventEntity With {.Name = "Lost", .Start = #6/4/2024#, .End = #6/4/2024#})
        Dim home As New CalendarEntity With {.Title = "Default"}
        home.EventList.Add(New CalendarEventEntity With {.Name = "Dinner", .Start = #6/5/2024 7:00:00 PM#, .End = #6/5/2024 8:00:00 PM#})

        Assert.True(helper.iPhone2Outlook(New List(Of CalendarEntity) From {work, untitled, home}))

        Dim back As List(Of CalendarEntity) = helper.Outlook2iPhone()
        ' The default calendar comes first, then one entry per other titled calendar.
        Assert.Equal({"Default", "Work"}, back.Select(Function(c) c.Title))
        Assert.Equal({"Dinner"}, back(0).EventList.Skip(before).Select(Function(e) e.Name))
        ' Single shows the Work folder holds only the event added here.
        Dim standup As CalendarEventEntity = back(1).EventList.Single()
        Assert.Equal(RepeatTypes.Daily, standup.Repeat)
        Assert.Equal(#6/30/2024#, standup.EndRepeatDate)
        Assert.False(standup.RepeatForever)
        Assert.True(standup.Alert)
        ' The first alert comes back as given, while the second, set to -5, is expected to read
        ' back as -1.
        Assert.Equal({-10, -1}, {standup.AlertBefore, standup.ReAlertBefore})
        ' An event stored without repeat or alert reads back as None and False.
        Assert.Equal(RepeatTypes.None, back(0).EventList(before).Repeat)
        Assert.False(back(0).EventList(before).Alert)
    End Sub

End Class
