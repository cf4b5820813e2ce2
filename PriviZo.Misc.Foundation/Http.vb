' Holds whether a referer is used, True unless the Boolean constructor says otherwise, and
' declares a ProgressChanged event.
Partial Public Class Http
    ' Fields
    Private referer_ndLink As String = "http://portal.example"
    Private referer As Boolean = True


    ' Events
    Public Event ProgressChanged As ProgressChangedEventHandler

    Public Sub New(ByVal referer As Boolean)
        Me.referer = referer
    End Sub

    Public Sub New()
        Me.referer = True
    End Sub


End Class
