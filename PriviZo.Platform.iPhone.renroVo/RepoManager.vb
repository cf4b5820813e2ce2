' Manages refreshing of Cydia repositories as a single shared instance with a private constructor.
' It reports each repository through RepositoryRefreshing with a RefreshingEventArgs, and keeps
' total and remaining counts for those reports. ThreadWorker bundles one repository, its event
' args and the manager for work on another thread.
Imports System
Imports System.Net.Sockets
Imports System.ComponentModel

''' <summary>
''' cydia 源
''' </summary>
Public Class RepoManager
    ''' <summary>
    ''' Shared, so a cancel request is seen by every instance and thread, not only by the object
    ''' that set it.
    ''' </summary>
    Private Shared m_isCancelUpdate As [Boolean]
#Region "字段"

    ''' <summary>
    ''' 源的数量
    ''' </summary>
    Dim reposTotalCount As Integer
    ''' <summary>
    ''' 剩余源的个数
    ''' </summary>
    Dim reposLeftCount As Integer

#End Region
#Region "通知"

    ''' <summary>
    ''' 某一个源开始刷新
    ''' </summary>
    Public Event RepositoryRefreshing As EventHandler(Of RefreshingEventArgs)

#End Region

#Region "单例设计模式"

    ''' <summary>
    ''' 为了防止这个类多次实例化，用静态修饰
    ''' </summary>
    Private Shared instance As RepoManager
    ''' <summary>
    '''  一个静态字段来辅助程序的同步
    ''' </summary>
    Private Shared ReadOnly locker As New Object()

#End Region
#Region "私有构造函数，防止外界实例化对象"

    Private Sub New()

    End Sub

#End Region
    ''' <summary>
    ''' Assigns value to target and returns it, so an assignment can sit inside an expression: x =
    ''' InlineAssignHelper(y, 5) leaves both x and y at 5.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Holds the repository, its event args and a back-reference to the manager, so one refresh can
    ''' run with its own state.
    ''' </summary>
    Private Class ThreadWorker
        Private repo As Repository
        Private args As RefreshingEventArgs
        Private manager As RepoManager

        Public Sub New(ByVal repo As Repository, ByVal args As RefreshingEventArgs, ByVal manager As RepoManager)
            Me.repo = repo
            Me.args = args
            Me.manager = manager
        End Sub
    End Class

End Class
