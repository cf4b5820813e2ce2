Namespace Global.PriviZo.Mobile.iPhone

    ''' <summary>
    ''' One appointment as the phone's calendar hands it over; a missing date keeps the Outlook one.
    ''' </summary>
    Public Class CalendarDTO
        Public Property Summary As String
        Public Property Location As String
        Public Property Description As String
        Public Property IsAllDay As Boolean
        Public Property StartDate As Date?
        Public Property EndDate As Date?
    End Class

    ''' <summary>
    ''' One calendar of the phone with its events.
    ''' </summary>
    Public Class CalendarEntity
        Public Property Title As String
        Public Property EventList As New List(Of CalendarEventEntity)
    End Class

    ''' <summary>
    ''' One event of a phone calendar, with its repeat and alert.
    ''' </summary>
    Public Class CalendarEventEntity
        Public Property Name As String
        Public Property Location As String
        Public Property Description As String
        Public Property Start As Date
        Public Property [End] As Date
        Public Property IsAllDay As Boolean
        Public Property Repeat As RepeatTypes
        Public Property RepeatForever As Boolean
        Public Property EndRepeatDate As Date
        Public Property Alert As Boolean
        Public Property AlertBefore As Integer
        Public Property ReAlertBefore As Integer
    End Class

    Public Enum RepeatTypes
        None
        Daily
        Weekly
        BiWeekly
        Monthly
        Yearly
    End Enum

End Namespace
