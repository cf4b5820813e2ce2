''' <summary>
''' Outlook's default folder numbers that OutlookTool asks for (the same values as 010's
''' CalendarSyncHelper.OlDefaultFolders; 010 references this assembly, not the reverse).
''' </summary>
Public Enum OlDefaultFolders
    olFolderContacts = 10
End Enum
