' Holds the state of one install step for handlers: the file name, the text to show, an
' InstallState, and the completed and total sizes. All five properties are write-only, so values
' can be set but not read back through this class.
Imports System

Public Class InstallEventArgs

    Private m_FileName As String
    Private m_ShowText As String
    Private m_InstallState As InstallState
    Private m_completeSize As Int32
    Private m_totalSize As Int32
    Public WriteOnly Property ShowText() As String
        Set(ByVal value As String)
            m_ShowText = value
        End Set
    End Property
    Public WriteOnly Property FileName() As String
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property
    Public WriteOnly Property InstallState() As InstallState
        Set(ByVal value As InstallState)
            m_InstallState = value
        End Set
    End Property
    ''' <summary>
    ''' The Object value is converted implicitly into an Int32 field. A value that can't be
    ''' converted, such as "abc", or one past Int32's range throws on assignment. CompleteSize and
    ''' TotalSize follow the same rule.
    ''' </summary>
    Public WriteOnly Property CompleteSize() As Object
        Set(ByVal value As Object)
            m_completeSize = value
        End Set
    End Property
    Public WriteOnly Property TotalSize() As Object
        Set(ByVal value As Object)
            m_totalSize = value
        End Set
    End Property
End Class
