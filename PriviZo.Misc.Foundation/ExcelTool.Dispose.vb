Partial Public Class ExcelTool

    ''' <summary>
    ''' Quits Excel when it was started and lets go of its workbook, sheet and application.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Me.disposed Then Return
        If disposing AndAlso xlApp IsNot Nothing Then
            xlApp.Quit()
        End If
        xlSheet = Nothing
        xlBooks = Nothing
        xlApp = Nothing
        Me.disposed = True
    End Sub

End Class
