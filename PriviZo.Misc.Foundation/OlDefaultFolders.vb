''' <summary>
''' Outlook's default folder numbers that OutlookTool asks for (the same values as
''' PriviZo.SDK.COMInterop's CalendarSyncHelper.OlDefaultFolders; that part references this assembly,
''' not the reverse).
''' </summary>
Public Enum OlDefaultFolders
    olFolderContacts = 10
End Enum
