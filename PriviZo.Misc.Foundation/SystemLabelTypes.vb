''' <summary>
''' Labels carry the "_$!&lt;...&gt;!$_" markers and are matched as exact strings, so changing any
''' text breaks matching against labels already stored.
''' </summary>
Public Class SystemLabelTypes
    ''' <summary>
    ''' 移动
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Mobile As String = "_$!<Mobile>!$_"
    ''' <summary>
    ''' 家庭
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Home As String = "_$!<Home>!$_"
    ''' <summary>
    ''' 工作
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Work As String = "_$!<Work>!$_"
    ''' <summary>
    ''' 总机
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Main As String = "_$!<Main>!$_"
    ''' <summary>
    ''' 家庭传真
    ''' </summary>
    ''' <remarks></remarks>
    Public Const HomeFax As String = "_$!<HomeFAX>!$_"
    ''' <summary>
    ''' 工作传真
    ''' </summary>
    ''' <remarks></remarks>
    Public Const WorkFax As String = "_$!<WorkFAX>!$_"
    ''' <summary>
    ''' 寻呼机　
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Pager As String = "_$!<Pager>!$_"
    ''' <summary>
    ''' 主页
    ''' </summary>
    ''' <remarks></remarks>
    Public Const HomePage As String = "_$!<HomePage>!$_"
    ''' <summary>
    ''' 其他
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Other As String = "_$!<Other>!$_"
    ''' <summary>
    ''' 周年纪念日
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Anniversary As String = "_$!<Anniversary>!$_"
End Class
