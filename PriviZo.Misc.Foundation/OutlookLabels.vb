' Holds one shared, writable string per contact field, grouped into phone numbers, e-mail
' addresses, web pages and addresses. Every field starts as Nothing until other code assigns it,
' and a module keeps a single copy, so any value written is seen by all readers.
Imports System
Imports Microsoft.VisualBasic
Public Module OutlookLabels
#Region "电话"
    Public Anniversary As String
    Public AssistantTelephoneNumber As String
    Public BusinessFaxNumber As String
    Public BusinessTelephoneNumber As String
    Public Business2TelephoneNumber As String
    Public CallbackTelephoneNumber As String
    Public CarTelephoneNumber As String
    Public Home2TelephoneNumber As String
    Public HomeFaxNumber As String
    Public HomeTelephoneNumber As String
    Public ISDNNumber As String
    Public MobileTelephoneNumber As String
    'Other
    Public OtherFaxNumber As String
    Public PagerNumber As String
    Public PrimaryTelephoneNumber As String
    Public RadioTelephoneNumber As String
    Public TelexNumber As String
    Public TTYTDDTelephoneNumber As String
    Public OtherTelephoneNumber As String
#End Region

#Region "邮件"

    Public Email1Address As String
    Public Email2Address As String
    Public Email3Address As String
    Public InternetFreeBusyAddress As String

#End Region

#Region "URL"
    Public BusinessHomePage As String
    Public WebPage As String

#End Region

#Region "地址"
    ''' <summary>
    ''' Module members are reachable project-wide without qualification, so short names like
    ''' Business, Home and Other can clash with identically named members elsewhere and then need
    ''' the OutlookLabels prefix.
    ''' </summary>
    Public Business As String 'repeat
    Public Home As String
    Public Other As String 'repeat
#End Region

End Module
