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
            ' Each read sends a real request and blocks until a response arrives or the request
            ' times out.
            Dim request As WebRequest = WebRequest.Create("http://www.baidu.com")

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

    Private mUserReferer As [Boolean] = True

#End Region

    Public Sub New()
        Me.New(True)
    End Sub

    ''' <summary>
    ''' The default constructor passes True.
    ''' </summary>
    Public Sub New(ByVal use91Referer As [Boolean])
        mUserReferer = use91Referer
    End Sub


End Class
