' Stand-in for an iPhone reached over AFC: a device whose file system is a local folder. Phone
' paths use "\" or "/" and may start with one; both map into that folder. It connects,
' disconnects and deletes files; its other file operations are not supported.
Imports System.IO
Imports PriviZo.Platform.iPhone.iPhoneInterface

Public Class LocaliPhoneDevice
    Inherits iPhoneDeviceBase

    Private ReadOnly m_root As String
    Private ReadOnly m_version As String

    Public Sub New(ByVal root As String, ByVal version As String)
        m_root = root
        m_version = version
    End Sub

    ''' <summary>The phone is plugged in under the given name.</summary>
    Public Sub Plug(ByVal name As String)
        OnConnect(name)
    End Sub

    Public Sub Unplug()
        OnDisconnect()
    End Sub

    Public Overrides ReadOnly Property DeviceModel As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Serial As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Version As String
        Get
            Return m_version
        End Get
    End Property

    Public Overrides Function Exists(ByVal path As String) As Boolean
        Throw New NotSupportedException()
    End Function

    Public Overrides Function Rename(ByVal remotePath As String, ByVal name As String) As Boolean
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetFilesEx(ByVal path As String) As String()
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetDirectoriesEx(ByVal path As String) As String()
        Throw New NotSupportedException()
    End Function

    Public Overrides Function HasDirectories(ByVal path As String, ByVal ParamArray arg As String()) As Boolean
        Throw New NotSupportedException()
    End Function

    Public Overrides Function IsDirectory(ByVal path As String) As Boolean
        Throw New NotSupportedException()
    End Function

    Public Overrides Sub DeleteDirectory(ByVal path As String)
        Throw New NotSupportedException()
    End Sub

    Public Overrides Sub DeleteDirectory(ByVal path As String, ByVal recursive As Boolean)
        Throw New NotSupportedException()
    End Sub

    Public Overrides Sub DeleteFile(ByVal path As String)
        If OnDirectoryOrFileDeleting(path, False) Then Return
        Try
            File.Delete(IO.Path.Combine(m_root, path.Replace("\", "/").Trim("/"c)))
            OnDirectoryOrFileDeleted(path, False, True, Nothing)
        Catch ex As Exception
            OnDirectoryOrFileDeleted(path, False, False, ex)
        End Try
    End Sub

End Class
