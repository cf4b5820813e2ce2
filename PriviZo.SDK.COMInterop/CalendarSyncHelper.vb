' Synchronizes calendar appointments between Outlook, reached through late-bound COM automation,
' and two in-memory models: flat CalendarDTO lists, and CalendarEntity folders that each carry a
' CalendarEventEntity list. The constructor starts Outlook and caches its MAPI namespace and
' default calendar folder, and every public method checks that state first. Imports match existing
' appointments by subject and location, so a repeated import updates an appointment rather than
' duplicating it. Exports walk folder items into new objects. Before each item, ImportCalendar or
' ExportCalendar is raised with a shared args object whose Cancel flag lets a handler stop the
' loop.
Imports PriviZo.Mobile.iPhone

Public Class CalendarSyncHelper
    ''' <summary>
    ''' These are declared As Object, so every member call on them is resolved at run time, and an
    ''' unknown member fails only when that line runs.
    ''' </summary>
    Dim mOutlookApp As Object = Nothing
    Dim mOutlookNamespace As Object = Nothing
    ''' <summary>
    ''' Holds the default calendar folder itself; its Folders collection gives the subfolders that
    ''' the entity version treats as separate calendars.
    ''' </summary>
    Dim mCalendarFolders As Object = Nothing
    Private m_enable As Boolean = False
    Public ReadOnly Property Enable
        Get
            Return m_enable
        End Get
    End Property
    Public Sub New()
        Try
            ' CreateObject obtains Outlook through its COM ProgID; a failure here or in the calls
            ' below lands in the Catch.
            mOutlookApp = CreateObject("Outlook.Application")
            If mOutlookApp IsNot Nothing Then
                mOutlookNamespace = mOutlookApp.GetNamespace("mapi")
            End If
            If mOutlookNamespace IsNot Nothing Then
                ' Enable turns True only once the default calendar
                ' folder is obtained. If Outlook cannot be started, Enable stays False, and
                ' every public method then returns False or an empty list.
                mCalendarFolders = mOutlookNamespace.Session.GetDefaultFolder(OlDefaultFolders.olFolderCalendar)
                m_enable = True
            End If
        Catch ex As Exception
            m_enable = False
        End Try
    End Sub

#Region "DTO version"
    Public Function ImportCalendarFromDTO(ByVal list As List(Of CalendarDTO)) As Boolean
        ' Empty or missing input returns False, the same result as an unavailable Outlook, so a
        ' False result does not tell the two apart.
        If Not m_enable OrElse mCalendarFolders Is Nothing OrElse list Is Nothing OrElse list.Count <= 0 Then Return False
        Try
            ' One args object serves the whole list, so Current counts 1, 2, 3, and so on, and a
            ' handler sees a count that includes the item it is about to cancel.
            Dim args As New ImOrExportEventArgs
            For Each entity As CalendarDTO In list
                args.Current += 1
                OnImportCalendar(args)
                ' Cancel is checked before the current item is written, and items already saved
                ' stay in Outlook.
                If args.Cancel Then Exit For
                ' Searches only the default calendar folder; a match on both subject and location
                ' is overwritten field by field.
                Dim item As Object = GetItemIfExist(entity.Summary, entity.Location)
                If item Is Nothing Then
                    ' A new appointment goes to the default calendar.
                    item = mOutlookApp.CreateItem(OlItemType.olAppointmentItem)
                End If
                item.AllDayEvent = entity.IsAllDay
                item.Subject = entity.Summary
                item.Location = entity.Location
                item.Body = entity.Description
                ' A missing date leaves the item's existing or default value untouched instead of
                ' clearing it.
                If entity.StartDate.HasValue Then
                    item.Start = entity.StartDate.Value
                End If
                If entity.EndDate.HasValue Then
                    item.End = entity.EndDate.Value
                End If
                item.Save()
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ExportCalendarToDTO() As List(Of CalendarDTO)
        Dim list As New List(Of CalendarDTO)
        If Not m_enable OrElse mCalendarFolders Is Nothing Then Return list
        Try
            Dim args As New ImOrExportEventArgs
            ' Walks only the default folder, not its subfolders.
            For Each item As Object In mCalendarFolders.Items
                args.Current += 1
                OnExportCalendar(args)
                If args.Cancel Then Exit For
                Dim dto As New CalendarDTO
                ' IsAllDay is only ever set to True, so a non-all-day item keeps the DTO's default
                ' value.
                If item.AllDayEvent Then
                    dto.IsAllDay = True
                End If
                dto.Summary = item.Subject
                dto.Location = item.Location
                dto.Description = item.Body
                dto.StartDate = item.Start
                dto.EndDate = item.End

                list.Add(dto)
            Next
        Catch
        End Try

        Return list
    End Function
#End Region
#Region "Entity version"
    ''' <summary>
    ''' These mirror Outlook's numeric constants; late binding sends only the number, so each value
    ''' must equal Outlook's own.
    ''' </summary>
    Public Enum OlDefaultFolders
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderTasks = 13
        olFolderCities = 101
        olFolderInfrared = 102
    End Enum

    Public Enum OlItemType
        olAppointmentItem = &H1
        olContactItem = &H2
        olTaskItem = &H3
        olCityItem = &H66
    End Enum


    Public Enum OlRecurrenceType
        olRecursOnce = &HFFFFFFFF
        olRecursDaily = &H0
        olRecursWeekly = &H1
        olRecursMonthly = &H2
        olRecursMonthNth = &H3
        olRecursYearly = &H5
        olRecursYearNth = &H6
    End Enum

    ''' <summary>
    ''' Each value is a power of two, so days can be OR-combined into a mask.
    ''' </summary>
    Public Enum OlDaysOfWeek As Integer
        olSunday = &H1
        olMonday = &H2
        olTuesday = &H4
        olWednesday = &H8
        olThursday = &H10
        olFriday = &H20
        olSaturday = &H40
    End Enum

    Public Function iPhone2Outlook(ByVal list As List(Of CalendarEntity)) As Boolean
        ' Unlike the DTO import, this checks the namespace rather than the calendar folder.
        If Not m_enable OrElse mOutlookNamespace Is Nothing OrElse list Is Nothing OrElse list.Count <= 0 Then Return False
        Dim folder As Object = Nothing
        Dim item As Object = Nothing
        For Each fEntity As CalendarEntity In list
            folder = Nothing
            Try
                ' An error during the lookup is swallowed by the outer Try and leaves folder as
                ' Nothing, which skips that entity's events.
                folder = GetFolderIfExist(fEntity.Title)
                If folder Is Nothing Then
                    Try
                        ' A new subfolder is created under the default calendar; if that fails,
                        ' the events go into the default calendar instead.
                        folder = mCalendarFolders.Folders.Add(fEntity.Title, OlDefaultFolders.olFolderCalendar)
                    Catch ex As Exception
                        folder = mCalendarFolders
                    End Try
                End If
            Catch
            End Try
            If Not folder Is Nothing Then
                ' Each calendar starts a fresh progress series, with the total set to its event
                ' count and its title as context.
                Dim args As New ImOrExportEventArgs(0, fEntity.EventList.Count, fEntity.Title, False)
                For Each evt As CalendarEventEntity In fEntity.EventList
                    args.Current += 1
                    args.StateText = evt.Name
                    OnImportCalendar(args)
                    If args.Cancel Then Exit For
                    ' Each event has its own Try, so a failing event is skipped and the rest still
                    ' sync; the method returns True either way.
                    Try
                        item = GetItemIfExist(folder, evt.Name, evt.Location)
                        ' Items.Add on the folder places the appointment in that folder, unlike
                        ' CreateItem in the DTO import.
                        If item Is Nothing Then item = folder.Items.Add(OlItemType.olAppointmentItem)

                        item.Subject = evt.Name
                        item.Location = evt.Location
                        item.Body = evt.Description
                        item.Start = evt.Start
                        ' For all-day events the end is cut to midnight of its date, so an end at
                        ' 17:00 becomes 00:00 of that day.
                        item.End = IIf(evt.IsAllDay, evt.End.Date, evt.End)
                        item.AllDayEvent = evt.IsAllDay
                        ' The recurrence and, below, the reminder are written only when the event
                        ' repeats; a one-off event gets neither.
                        If evt.Repeat <> RepeatTypes.None Then
                            Dim Rpt As Object = item.GetRecurrencePattern
                            ' BiWeekly also maps to weekly, and no interval is set on the pattern.
                            Rpt.RecurrenceType = GetolRecurrenceType(evt.Repeat)
                            Rpt.PatternStartDate = evt.Start
                            Rpt.PatternEndDate = IIf(evt.IsAllDay, evt.End.Date, evt.End)
                            Rpt.NoEndDate = evt.RepeatForever
                            If Not evt.RepeatForever Then
                                ' An end-repeat earlier than the start is replaced by the start
                                ' plus the end-repeat's time of day. For example, a 09:00 start
                                ' with an earlier end-repeat at 17:30 gives 02:30 on the following
                                ' day.
                                If evt.EndRepeatDate < evt.Start Then _
                                evt.EndRepeatDate = evt.Start.Add(evt.EndRepeatDate - evt.EndRepeatDate.Date)
                                ' Whenever the event does not repeat forever, this replaces the
                                ' pattern end set above.
                                Rpt.PatternEndDate = evt.EndRepeatDate
                            End If
                            Rpt.StartTime = evt.Start
                            Rpt.EndTime = evt.End

                            ' AlertBefore is carried in the appointment's reminder; Outlook keeps no
                            ' second reminder, so ReAlertBefore is not written. A value of -1 leaves
                            ' the reminder unchanged. Abs undoes the negation applied in GetFolderCalendar.
                            If evt.Alert Then
                                If evt.AlertBefore <> -1 Then
                                    item.ReminderSet = True
                                    item.ReminderMinutesBeforeStart = Math.Abs(evt.AlertBefore)
                                End If
                            End If

                        End If

                        item.Save()

                    Catch

                    End Try
                Next
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns an empty list when Outlook is unavailable.
    ''' </summary>
    Public Function Outlook2iPhone() As List(Of CalendarEntity)
        Dim list As New List(Of CalendarEntity)
        If m_enable Then
            ' The default folder comes first and is renamed "Default", which GetFolderIfExist maps
            ' back to the default folder. A round trip therefore does not create a subfolder for
            ' it.
            Dim defaultEntity As CalendarEntity = GetFolderCalendar(mCalendarFolders)
            defaultEntity.Title = "Default"
            list.Add(defaultEntity)
            ' Only direct subfolders are read; deeper folders are not visited.
            For Each F In mCalendarFolders.Folders
                list.Add(GetFolderCalendar(F))
            Next
        End If

        Return list
    End Function

    Private Function GetFolderCalendar(ByVal folder As Object) As CalendarEntity
        Dim entity As New CalendarEntity
        ' An error stops reading this folder and returns whatever has been gathered so far.
        Try
            entity.Title = folder.Name
            Dim args As New ImOrExportEventArgs(0, folder.Items.Count, entity.Title, False)
            For Each item As Object In folder.Items
                args.Current += 1
                args.StateText = item.Subject
                OnExportCalendar(args)
                If args.Cancel Then Exit For
                Dim evt As New CalendarEventEntity
                evt.Name = item.Subject
                evt.Location = item.Location
                evt.Description = item.Body
                evt.Start = item.Start
                evt.End = item.End

                evt.IsAllDay = item.AllDayEvent

                ' Repeat, alert and end-repeat fields are filled only for recurring items; for
                ' other items only Repeat is set.
                If item.IsRecurring Then
                    Dim rpt As Object = item.GetRecurrencePattern


                    evt.Repeat = GetRepeatType(rpt.RecurrenceType)
                    evt.RepeatForever = rpt.NoEndDate
                    evt.EndRepeatDate = rpt.PatternEndDate

                    ' A set reminder is what counts as an alert here. It is the counterpart of
                    ' the Abs mapping in iPhone2Outlook.
                    evt.Alert = item.ReminderSet
                    ' The minutes are stored negated, so a 15-minute reminder becomes -15, and
                    ' iPhone2Outlook applies Abs to get 15 back.
                    evt.AlertBefore = item.ReminderMinutesBeforeStart * -1 'Outlook of Ring Number = -Item Reminder minutes
                    evt.ReAlertBefore = -1 'Outlook keeps no second reminder

                Else
                    evt.Repeat = RepeatTypes.None
                End If

                entity.EventList.Add(evt)
            Next
        Catch
        End Try
        Return entity
    End Function

    ''' <summary>
    ''' Any RepeatTypes value not listed keeps olRecursOnce.
    ''' </summary>
    Private Function GetolRecurrenceType(ByVal rType As RepeatTypes) As OlRecurrenceType
        Dim oType As OlRecurrenceType = OlRecurrenceType.olRecursOnce
        Select Case rType
            Case RepeatTypes.None
                oType = OlRecurrenceType.olRecursOnce
            Case RepeatTypes.Daily
                oType = OlRecurrenceType.olRecursDaily
            Case RepeatTypes.Weekly
                oType = OlRecurrenceType.olRecursWeekly
            Case RepeatTypes.BiWeekly
                oType = OlRecurrenceType.olRecursWeekly
            Case RepeatTypes.Monthly
                oType = OlRecurrenceType.olRecursMonthly
            Case RepeatTypes.Yearly
                oType = OlRecurrenceType.olRecursYearly
        End Select
        Return oType
    End Function

    ''' <summary>
    ''' olRecursMonthNth, olRecursYearNth and any other value fall through to None, so such items
    ''' export as non-repeating.
    ''' </summary>
    Private Function GetRepeatType(ByVal oType As OlRecurrenceType) As RepeatTypes
        Dim rType As RepeatTypes = RepeatTypes.None
        Select Case oType
            Case OlRecurrenceType.olRecursOnce
                rType = RepeatTypes.None
            Case OlRecurrenceType.olRecursDaily
                rType = RepeatTypes.Daily
            Case OlRecurrenceType.olRecursWeekly
                rType = RepeatTypes.Weekly
            Case OlRecurrenceType.olRecursMonthly
                rType = RepeatTypes.Monthly
            Case OlRecurrenceType.olRecursYearly
                rType = RepeatTypes.Yearly
        End Select

        Return rType
    End Function

    ''' <summary>
    ''' Maps a .NET DayOfWeek one-to-one to its single-bit Outlook flag.
    ''' </summary>
    Private Function GetOlDaysOfWeek(ByVal dWeek As DayOfWeek) As OlDaysOfWeek
        Dim oDOW As OlDaysOfWeek = OlDaysOfWeek.olSunday
        Select Case dWeek
            Case DayOfWeek.Sunday
                oDOW = OlDaysOfWeek.olSunday
            Case DayOfWeek.Monday
                oDOW = OlDaysOfWeek.olMonday
            Case DayOfWeek.Tuesday
                oDOW = OlDaysOfWeek.olTuesday
            Case DayOfWeek.Wednesday
                oDOW = OlDaysOfWeek.olWednesday
            Case DayOfWeek.Thursday
                oDOW = OlDaysOfWeek.olThursday
            Case DayOfWeek.Friday
                oDOW = OlDaysOfWeek.olFriday
            Case DayOfWeek.Saturday
                oDOW = OlDaysOfWeek.olSaturday
        End Select
        Return oDOW
    End Function

    ''' <summary>
    ''' Only single-day flags match; a combined mask such as Monday plus Friday falls through to
    ''' Sunday.
    ''' </summary>
    Private Function GetDayOfWeek(ByVal oDayOfWeek As OlDaysOfWeek) As DayOfWeek
        Dim dWeek As DayOfWeek = DayOfWeek.Sunday
        Select Case oDayOfWeek
            Case OlDaysOfWeek.olSunday
                dWeek = DayOfWeek.Sunday
            Case OlDaysOfWeek.olMonday
                dWeek = DayOfWeek.Monday
            Case OlDaysOfWeek.olTuesday
                dWeek = DayOfWeek.Tuesday
            Case OlDaysOfWeek.olWednesday
                dWeek = DayOfWeek.Wednesday
            Case OlDaysOfWeek.olThursday
                dWeek = DayOfWeek.Thursday
            Case OlDaysOfWeek.olFriday
                dWeek = DayOfWeek.Friday
            Case OlDaysOfWeek.olSaturday
                dWeek = DayOfWeek.Saturday
        End Select
        Return dWeek
    End Function

    ''' <summary>
    ''' Builds an Outlook Items.Find filter that returns the first item matching both fields. Find
    ''' is skipped on an empty folder, and VB's &amp; turns a Nothing subject into an empty string.
    ''' </summary>
    Private Function GetItemIfExist(ByVal subject As String, ByVal location As String) As Object
        Dim rv As Object = Nothing
        If mCalendarFolders.Items.Count > 0 Then
            rv = mCalendarFolders.items.Find("[Subject]='" & EscapeFilterValue(subject) & "' and [Location]='" & EscapeFilterValue(location) & "'")
        End If
        Return rv
    End Function

    ''' <summary>
    ''' Applies the same match as the default-folder overload, but against the given folder.
    ''' </summary>
    Private Function GetItemIfExist(ByVal folder As Object, ByVal subject As String, ByVal location As String) As Object
        Dim rv As Object = Nothing
        If folder.Items.Count > 0 Then
            rv = folder.items.Find("[Subject]='" & EscapeFilterValue(subject) & "' and [Location]='" & EscapeFilterValue(location) & "'")
        End If
        Return rv
    End Function

    ''' <summary>
    ''' Doubling a single quote keeps a value such as it's inside the quoted filter literal.
    ''' </summary>
    Private Function EscapeFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Any name containing "default" in any letter case, such as "My Default", resolves to the
    ''' default folder. Other names must equal a direct subfolder's name exactly, and Nothing is
    ''' returned when none match or enumeration fails.
    ''' </summary>
    Private Function GetFolderIfExist(ByVal fName As String) As Object
        Dim rv As Object = Nothing
        If fName.ToLower.Contains("default") Then
            rv = mCalendarFolders
        Else
            Try
                If mCalendarFolders.Folders.Count > 0 Then
                    For Each f In mCalendarFolders.Folders
                        If f.Name = fName Then
                            rv = f
                            Exit For

                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
        End If
        Return rv
    End Function

    ''' <summary>
    ''' Raised synchronously before each exported item; a handler can set Cancel on the args to stop
    ''' the export.
    ''' </summary>
    Event ExportCalendar As EventHandler(Of ImOrExportEventArgs)
    Private Sub OnExportCalendar(ByVal args As ImOrExportEventArgs)
        RaiseEvent ExportCalendar(Me, args)
    End Sub

    ''' <summary>
    ''' Raised in the same way for imports; in the entity version StateText carries the event name.
    ''' </summary>
    Event ImportCalendar As EventHandler(Of ImOrExportEventArgs)
    Private Sub OnImportCalendar(ByVal args As ImOrExportEventArgs)
        RaiseEvent ImportCalendar(Me, args)
    End Sub
#End Region
End Class
