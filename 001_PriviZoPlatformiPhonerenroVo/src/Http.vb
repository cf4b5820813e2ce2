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

    ''' <summary>
    ''' Downloads url into fullFilePath, raising ProgressChanged after each block. A handler that
    ''' sets Cancel stops it; an unfinished file is deleted. True once the whole file has arrived.
    ''' </summary>
    Public Function DownLoad(ByVal url As [String], ByVal fullFilePath As [String]) As [Boolean]
        Dim completed As [Boolean] = False
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            If mUserReferer Then request.Referer = mReferer
            Using response As WebResponse = request.GetResponse(), input As Stream = response.GetResponseStream(), _
                  output As New FileStream(fullFilePath, FileMode.Create)
                Dim buffer(8191) As Byte
                Dim received As Long = 0
                Dim watch As Stopwatch = Stopwatch.StartNew()
                Do
                    Dim count As Integer = input.Read(buffer, 0, buffer.Length)
                    If count <= 0 Then
                        completed = True
                        Exit Do
                    End If
                    output.Write(buffer, 0, count)
                    received += count
                    Dim args As New DownLoadEventArgs(url, fullFilePath, Path.GetFileName(fullFilePath), response.ContentLength, _
                                                      received, CLng(received / Math.Max(watch.Elapsed.TotalSeconds, 0.001)))
                    RaiseEvent ProgressChanged(Me, args)
                    If args.Cancel Then Exit Do
                Loop
            End Using
        Catch ex As Exception
            completed = False
        End Try
        If Not completed AndAlso File.Exists(fullFilePath) Then File.Delete(fullFilePath)
        Return completed
    End Function


End Class
