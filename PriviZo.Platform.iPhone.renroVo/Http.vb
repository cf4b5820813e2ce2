' Downloads files through PriviZo.Misc.Foundation.Http, re-raising that loader's progress
' callbacks as this project's DownLoadEventArgs, and offers a connectivity probe. The Boolean
' given to the constructor is kept in mUseReferer and handed to each loader that DownLoad creates.
Imports System.IO
Imports System.Net
Imports System.Web

Public Class Http
#Region "属性"

    ''' <summary>
    ''' 是否可以连接
    ''' </summary>
    Public Shared ReadOnly Property IsConnected() As [Boolean]
        Get
            ' Each read sends a full request to My.Settings.ConnectTestUrl. Any exception from
            ' GetResponse, such as a timeout, a name lookup failure or an HTTP error status, gives
            ' False. WebRequest.Create runs before the Try, so an exception it raises is not
            ' turned into False.
            Dim request As WebRequest = WebRequest.Create(My.Settings.ConnectTestUrl)

            Dim response As WebResponse
            Try
                response = request.GetResponse()
                response.Close()
            Catch ex As Exception
                Return False
            End Try

            Return True
        End Get
    End Property

#End Region

#Region "event"

    Public Event ProgressChanged(ByVal sender As Object, ByVal e As DownLoadEventArgs)

#End Region


#Region "中文字符转换"

    Private mReferer As [String] = "http://portal.example"

    Private mUseReferer As [Boolean] = True

#End Region

    ''' <summary>
    ''' The parameterless form passes True.
    ''' </summary>
    Public Sub New()
        Me.New(True)
    End Sub

    Public Sub New(ByVal use91Referer As [Boolean])
        mUseReferer = use91Referer
    End Sub

    ''' <summary>
    ''' Downloads url into fullFilePath through the foundation's Http, raising ProgressChanged after
    ''' each block. A handler that sets Cancel stops it. True once the whole file has arrived.
    ''' </summary>
    Public Function DownLoad(ByVal url As [String], ByVal fullFilePath As [String]) As [Boolean]
        ' A new loader is created for each call, so its handler is bound only to this download.
        Dim loader As New PriviZo.Misc.Foundation.Http(mUseReferer)
        AddHandler loader.ProgressChanged, Sub(sender, e)
                                               Dim args As New DownLoadEventArgs(e.RequestUrl, e.FullFilePath, e.FileName, e.Length, e.ReceiveLength)
                                               RaiseEvent ProgressChanged(Me, args)
                                               ' Runs after RaiseEvent has returned, so the Cancel
                                               ' value set by this class's handlers reaches the
                                               ' loader before its next block.
                                               e.Cancel = args.Cancel
                                           End Sub
        Return loader.DownLoad(url, fullFilePath)
    End Function


End Class
