''' <summary>
''' Carries the state of one file transfer: request URL, full local path, file name, total length,
''' bytes received, speed and a cancel flag. The constructor fixes URL, path, name and length.
''' ReceiveLength and Cancel have both getters and setters, so one instance can be updated as bytes
''' arrive, and a handler's Cancel = True can be read back by whoever raised it.
''' </summary>
Public Class DownLoadEventArgs
    ' Fields
    Private m_RequestUrl As String
    Private m_FullFilePath As String
    Private m_FileName As String
    Private m_Length As Long
    Private m_ReceiveLength As Long
    Private m_Speed As Long
    Private m_Cancel As Boolean

    ' Methods

    Public Sub New(ByVal requestUrlValue As String, ByVal fullFilePathValue As String, ByVal fileNameValue As String, ByVal lengthValue As Long, ByVal receiveLengthValue As Long)
        ' Speed defaults to 0 when no value is given.
        Me.New(requestUrlValue, fullFilePathValue, fileNameValue, lengthValue, receiveLengthValue, 0)
    End Sub

    Public Sub New(ByVal requestUrlValue As String, ByVal fullFilePathValue As String, ByVal fileNameValue As String, ByVal lengthValue As Long, ByVal receiveLengthValue As Long, ByVal speedValue As Long)
        ' Cancel always starts False, whichever constructor runs.
        Me.m_Cancel = False
        Me.m_RequestUrl = requestUrlValue
        Me.m_FullFilePath = fullFilePathValue
        Me.m_FileName = fileNameValue
        Me.m_Length = lengthValue
        Me.m_ReceiveLength = receiveLengthValue
        Me.m_Speed = speedValue
    End Sub

    ' Properties
    Public ReadOnly Property RequestUrl() As String
        Get
            Return Me.m_RequestUrl
        End Get
    End Property

    Public ReadOnly Property FullFilePath() As String
        Get
            Return Me.m_FullFilePath
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return Me.m_FileName
        End Get
    End Property

    Public ReadOnly Property Length() As Long
        Get
            Return Me.m_Length
        End Get
    End Property

    ''' <summary>
    ''' Nothing ties this to Length, e.g. 600 of 1000 means half done, but a value above Length is
    ''' still accepted.
    ''' </summary>
    Public Property ReceiveLength() As Long
        Get
            Return Me.m_ReceiveLength
        End Get
        Set(ByVal value As Long)
            Me.m_ReceiveLength = value
        End Set
    End Property

    Public WriteOnly Property Speed() As Long
        Set(ByVal value As Long)
            Me.m_Speed = value
        End Set
    End Property

    Public Property Cancel() As Boolean
        Get
            Return Me.m_Cancel
        End Get
        Set(ByVal value As Boolean)
            Me.m_Cancel = value
        End Set
    End Property


End Class
