Imports System.IO
Imports System.Net

''' <summary>
''' The handler of Http.ProgressChanged, as PriviZo.Platform.iPhone.renroVo's Http declares its
''' ProgressChanged event.
''' </summary>
Public Delegate Sub ProgressChangedEventHandler(ByVal sender As Object, ByVal e As DownLoadEventArgs)

Partial Public Class Http

    ''' <summary>
    ''' Downloads url into fullFilePath, raising ProgressChanged after each block. A handler that
    ''' sets Cancel stops it; an unfinished file is deleted. True once the whole file has arrived.
    ''' </summary>
    Public Function DownLoad(ByVal url As String, ByVal fullFilePath As String) As Boolean
        Dim completed As Boolean = False
        Dim written As Boolean = False
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            If Me.referer Then request.Referer = Me.referer_ndLink
            Using response As WebResponse = request.GetResponse(), input As Stream = response.GetResponseStream(), _
                  output As New FileStream(fullFilePath, FileMode.Create)
                written = True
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
        If Not completed AndAlso written Then File.Delete(fullFilePath)
        Return completed
    End Function

End Class
