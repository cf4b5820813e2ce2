Imports System.IO
Imports PriviZo.Misc.Foundation
Imports PriviZo.SDK.Utility

Partial Public Class RepoDB

    ''' <summary>
    ''' The phone's folders are the suite's iPhone folders.
    ''' </summary>
    Shared Sub New()
        MobileFolder = Folder.iPhoneMobileFolder
        DataFolder = Folder.iPhoneDataFolder
    End Sub

    ''' <summary>
    ''' The one RepoDB of the process, made (and its database opened) on first use.
    ''' </summary>
    Public Shared Function GetInstance() As RepoDB
        SyncLock locker
            If instance Is Nothing Then instance = New RepoDB()
            Return instance
        End SyncLock
    End Function

    ''' <summary>
    ''' A missing database is written from the empty one in the resources.
    ''' </summary>
    Private Sub CreateDB()
        If File.Exists(debDBPath) Then Return
        Directory.CreateDirectory(Path.GetDirectoryName(debDBPath))
        File.WriteAllBytes(debDBPath, My.Resources.debPackages)
    End Sub

    Private Sub PrepareSqliteConnection()
        debConnection = SQLiteClass.GetSQLiteConnectionFromFile(debDBPath)
    End Sub

    ''' <summary>
    ''' Closes the database; the next GetInstance opens it again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock locker
            If debConnection IsNot Nothing Then debConnection.Close()
            debConnection = Nothing
            If instance Is Me Then instance = Nothing
        End SyncLock
    End Sub

End Class
