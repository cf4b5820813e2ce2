' Stand-in for an iPhone reached over AFC: a device whose file system is a local folder. Phone
' paths use "\" or "/" and may start with one; both map into that folder.
Imports System.IO
Imports PriviZo.Platform.iPhone.iPhoneInterface

Public Class LocaliPhoneDevice
    Inherits iPhoneDeviceBase

    Private ReadOnly m_root As String
    Private ReadOnly m_model As String
    Private ReadOnly m_serial As String
    Private ReadOnly m_version As String

    Public Sub New(ByVal root As String, ByVal model As String, ByVal serial As String, ByVal version As String)
        m_root = root
        m_model = model
        m_serial = serial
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
            Return m_model
        End Get
    End Property

    Public Overrides ReadOnly Property Serial As String
        Get
            Return m_serial
        End Get
    End Property

    Public Overrides ReadOnly Property Version As String
        Get
            Return m_version
        End Get
    End Property

    Private Function Local(ByVal path As String) As String
        Return IO.Path.Combine(m_root, path.Replace("\", "/").Trim("/"c))
    End Function

    Public Overrides Function Exists(ByVal path As String) As Boolean
        Return File.Exists(Local(path)) OrElse Directory.Exists(Local(path))
    End Function

    Public Overrides Function Rename(ByVal remotePath As String, ByVal name As String) As Boolean
        Dim source As String = Local(remotePath)
        Dim target As String = IO.Path.Combine(IO.Path.GetDirectoryName(source), name)
        Try
            If Directory.Exists(source) Then Directory.Move(source, target) Else File.Move(source, target)
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Overrides Function GetFilesEx(ByVal path As String) As String()
        If Not Directory.Exists(Local(path)) Then Return New String() {}
        Return Directory.GetFiles(Local(path)).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    Public Overrides Function GetDirectoriesEx(ByVal path As String) As String()
        If Not Directory.Exists(Local(path)) Then Return New String() {}
        Return Directory.GetDirectories(Local(path)).Select(Function(d) IO.Path.GetFileName(d)).OrderBy(Function(d) d).ToArray()
    End Function

    ''' <summary>With no names: whether path has any folder; else whether it has every one named.</summary>
    Public Overrides Function HasDirectories(ByVal path As String, ByVal ParamArray arg As String()) As Boolean
        If arg.Length = 0 Then Return GetDirectoriesEx(path).Length > 0
        Return arg.All(Function(name) Directory.Exists(IO.Path.Combine(Local(path), name)))
    End Function

    Public Overrides Function IsDirectory(ByVal path As String) As Boolean
        Return Directory.Exists(Local(path))
    End Function

    Public Overrides Sub DeleteDirectory(ByVal path As String)
        DeleteDirectory(path, False)
    End Sub

    Public Overrides Sub DeleteDirectory(ByVal path As String, ByVal recursive As Boolean)
        Delete(path, True, Sub() Directory.Delete(Local(path), recursive))
    End Sub

    Public Overrides Sub DeleteFile(ByVal path As String)
        Delete(path, False, Sub() File.Delete(Local(path)))
    End Sub

    Private Sub Delete(ByVal path As String, ByVal isDir As Boolean, ByVal action As Action)
        If OnDirectoryOrFileDeleting(path, isDir) Then Return
        Try
            action()
            OnDirectoryOrFileDeleted(path, isDir, True, Nothing)
        Catch ex As Exception
            OnDirectoryOrFileDeleted(path, isDir, False, ex)
        End Try
    End Sub

End Class
