Imports System.Runtime.InteropServices.Marshal
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Class ExcelTool
    Implements IDisposable
#Region "IDisposable"
    ''' <summary>
    ''' Late-bound Excel COM objects, held as Object so no Excel interop assembly is referenced.
    ''' </summary>
    Dim xlApp As Object = Nothing
    Dim xlBooks As Object = Nothing
    Dim xlSheet As Object = Nothing
    ' Flag: Has Dispose already been called?
    Protected disposed As Boolean = False
    ' Public implementation of Dispose pattern callable by consumers.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Called only after Dispose(True) has run, so the object is not queued for finalization
        ' once released.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
