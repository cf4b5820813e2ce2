' Opens late-bound COM access to Outlook and reports whether it worked. The constructor walks a
' chain: create Outlook.Application, get its MAPI namespace, then get the default contacts folder.
' Enable becomes True only when all three steps succeed; any missing object or exception leaves it
' False. The three events carry conflict details and import or export progress through
' DataConflictEventArgs and ImOrExportEventArgs.
Imports System.Timers
Imports System.Threading
Imports Microsoft.Win32
Imports System.Windows.Forms
Public Class OutlookTool
    Private mOutlookApp As Object = Nothing
    Private outlookNamespace As Object = Nothing
    Private contactFolders As Object = Nothing
    Private m_enable As Boolean = False
    Private waitTime As System.Timers.Timer
    Private waitTimeLen As Long = 0
    Private timeLoc As New Object
    Public ReadOnly Property Enable() As Boolean
        Get
            Return Me.m_enable
        End Get
    End Property

    Public Sub New()
        Try
            Me.waitTime = New System.Timers.Timer
            Me.waitTime.Interval = 1000

            ' Define Outlook Application
            Me.mOutlookApp = CreateObject("Outlook.Application")
            ' Define MAPI namespace
            If Not Me.mOutlookApp Is Nothing Then
                ' GetNamespace is called late-bound on an Object, which needs Option Strict Off.
                Me.outlookNamespace = Me.mOutlookApp.GetNamespace("mapi")
            Else
                Me.m_enable = False
                Exit Sub
            End If
            If Not Me.outlookNamespace Is Nothing Then
                Me.contactFolders = Me.outlookNamespace.GetDefaultFolder(OlDefaultFolders.olFolderContacts)
            Else
                Me.m_enable = False
                Exit Sub
            End If
            Me.m_enable = True
        Catch
            Me.m_enable = False
        End Try
    End Sub


    Public Event OnDataConflict As EventHandler(Of DataConflictEventArgs)

    Public Event OnExportConatct As EventHandler(Of ImOrExportEventArgs)

    Public Event OnImportConatct As EventHandler(Of ImOrExportEventArgs)
End Class
