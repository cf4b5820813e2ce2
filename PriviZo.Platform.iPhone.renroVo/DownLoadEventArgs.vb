' Carries one download progress report from a downloader to event handlers, and a cancel request
' back. Http.DownLoad builds one instance per progress callback with the five-argument
' constructor. After raising its event, it copies Cancel back to the underlying loader, so a
' handler stops the transfer by setting Cancel to True.
Imports System
Imports System.ComponentModel

''' <summary>
''' 下载事件的数据类
''' </summary>
Public Class DownLoadEventArgs
    ''' <summary>
    ''' 请求的url
    ''' </summary>
    Private m_RequestUrl As [String] = ""
    Public ReadOnly Property RequestUrl() As [String]
        Get
            Return m_RequestUrl
        End Get
    End Property
    ''' <summary>
    ''' 文件的地址
    ''' </summary>
    Private m_FullFilePath As [String] = ""
    Public ReadOnly Property FullFilePath() As [String]
        Get
            Return m_FullFilePath
        End Get
    End Property
    ''' <summary>
    ''' 文件的名称
    ''' </summary>
    Private m_FileName As [String] = ""
    Public ReadOnly Property FileName() As [String]
        Get
            Return m_FileName
        End Get
    End Property
    ''' <summary>
    ''' 文件的大小
    ''' </summary>
    Private m_Length As Long = 0
    ''' <summary>
    ''' A handler can derive progress as ReceiveLength / Length: 512 received of 2048 gives 0.25.
    ''' Check that Length is not 0 before dividing.
    ''' </summary>
    Public ReadOnly Property Length() As Long
        Get
            Return m_Length
        End Get
    End Property
    ''' <summary>
    ''' 已经接受的数据的大小
    ''' </summary>
    Private m_ReceiveLength As Long = 0
    ''' <summary>
    ''' ReceiveLength, Speed and Cancel can be set after construction; Speed cannot be read back
    ''' through this class.
    ''' </summary>
    Public Property ReceiveLength() As Long
        Get
            Return m_ReceiveLength
        End Get
        Set(ByVal value As Long)
            m_ReceiveLength = value
        End Set
    End Property
    '''<summary>
    '''文件的下载速度
    '''</summary>
    Private m_Speed As Long = 0
    Public WriteOnly Property Speed() As Long
        Set(ByVal value As Long)
            m_Speed = value
        End Set
    End Property
    ''' <summary>
    ''' 是否取消下载
    ''' </summary>
    Private m_Cancel As Boolean = False
    ''' <summary>
    ''' All handlers of one event share this instance, so the value the last handler writes is the
    ''' one Http.DownLoad passes on. It starts False, so the download continues unless a handler
    ''' sets it.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
        Set(ByVal value As Boolean)
            m_Cancel = value
        End Set
    End Property
    ''' <summary>
    ''' Chains to the six-argument constructor with speed 0, so events built through this overload
    ''' carry no speed.
    ''' </summary>
    Public Sub New(ByVal requestUrl As [String], ByVal fullFilePath As [String], ByVal fileName As [String], ByVal length As Long, _
        ByVal receiveLength As Long)
        Me.New(requestUrl, fullFilePath, fileName, length, receiveLength, 0)
    End Sub

    ''' <summary>
    ''' No argument is checked. Nothing passed for a string replaces its "" default as is.
    ''' </summary>
    Public Sub New(ByVal requestUrl As [String], ByVal fullFilePath As [String], ByVal fileName As [String], ByVal length As Long, _
        ByVal receiveLength As Long, ByVal speed As Long)
        Me.m_RequestUrl = requestUrl
        Me.m_FullFilePath = fullFilePath
        Me.m_FileName = fileName
        Me.m_Length = length
        Me.m_ReceiveLength = receiveLength
        Me.m_Speed = speed
    End Sub
End Class
