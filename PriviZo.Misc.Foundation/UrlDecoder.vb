' The constructor passes its URL straight to DecodeUrl; no other setup runs.
Partial Public Class UrlDecoder

    Private Const IDENTIFICATION_MARK As String = "91mobile:"
    Private colKeys As Collection
    Private m_strUrl As String = ""
    Private Shared m_strKey() As String

    Public Sub New(ByVal url As String)
        Me.DecodeUrl(url)
    End Sub

End Class
