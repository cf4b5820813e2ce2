' Carries the state of one repository refresh step to handlers. It derives from EventArgs so it
' fits EventHandler(Of RefreshingEventArgs), as RepoManager.RepositoryRefreshing declares. State,
' Cancel and the two counts are write-only, so RepoName is the only member a handler can read
' back.
Imports System

''' <summary>
''' 刷新事件参数
''' </summary>
Public Class RefreshingEventArgs
    Inherits EventArgs
    Private m_state As RefreshingState
    ''' <summary>
    ''' 更新状态
    ''' </summary>
    Public WriteOnly Property State() As RefreshingState
        Set
            m_state = Value
        End Set
    End Property
    Private m_cancel As [Boolean]
    ''' <summary>
    ''' 取消
    ''' </summary>
    Public WriteOnly Property Cancel() As [Boolean]
        Set
            m_cancel = Value
        End Set
    End Property

    ''' <summary>
    ''' Total and remaining counts are set independently here. Nothing in this class keeps
    ''' ReposLeftCount at or below ReposTotalCount.
    ''' </summary>
    Private m_reposTotalCount As Integer
    ''' <summary>
    ''' 总数量
    ''' </summary>
    Public WriteOnly Property ReposTotalCount() As Integer
        Set
            m_reposTotalCount = Value
        End Set
    End Property
    Private m_reposLeftCount As Integer
    ''' <summary>
    ''' 剩余数量
    ''' </summary>
    Public WriteOnly Property ReposLeftCount() As Integer
        Set
            m_reposLeftCount = Value
        End Set
    End Property

    ''' <summary>
    ''' 源的名称
    ''' </summary>
    Public Property RepoName() As [Object]
        Get
            Return m_repoName
        End Get
        Set(ByVal value As [Object])
            ' The property is typed Object but stores into a String field, so the value is
            ' converted on assignment: an Integer 5 becomes "5". A value with no string conversion
            ' throws here.
            m_repoName = value
        End Set
    End Property
    Private m_repoName As [String]
End Class
