' Provides one shared store for deb package data in SQLite, held in debConnection. The private
' constructor runs CreateDB and then PrepareSqliteConnection, and GetValue turns raw column values
' into typed results with a fallback default.
Imports System
Imports System.Data.SQLite

''' <summary>
''' 数据存储
''' </summary>
Partial Public Class RepoDB
    Implements IDisposable
#Region "字段"

    ''' <summary>
    ''' deb数据库
    ''' </summary>
    Dim debConnection As SQLiteConnection = Nothing

#End Region

#Region "public sealed property"

    Public Shared ReadOnly MobileFolder As String
    Public Shared ReadOnly DataFolder As String

#End Region

#Region "public ReadOnly property"

    ''' <summary>
    ''' 数据库路径
    ''' </summary>
    Dim debDBPath As [String] = DataFolder & "DebSource\debPackages"

#End Region


#Region "单例设计模式"

    ''' <summary>
    ''' The single shared instance. locker is the object to synchronise on when creating or reading
    ''' it.
    ''' </summary>
    Private Shared instance As RepoDB
    Private Shared ReadOnly locker As New Object()

#End Region

#Region "构造函数"

    ''' <summary>
    ''' 构造
    ''' </summary>
    Private Sub New()
        ' CreateDB runs before PrepareSqliteConnection, and the constructor keeps that order.
        CreateDB()

        PrepareSqliteConnection()


    End Sub

#End Region


#Region "以泛型方法解决DBNull值的问题"

    ''' <summary>
    ''' 以泛型方法解决DBNull值的问题
    ''' </summary>
    Private Function GetValue(Of T)(ByVal DBData As [Object], ByVal defaultValue As [Object]) As T
        ' Returns defaultValue for Nothing, for DBNull, or when Convert.ChangeType fails.
        ' GetValue(Of Long)("42", 0L) gives 42 and GetValue(Of Long)("abc", 0L) gives 0.
        ' DirectCast does not convert, so defaultValue must already be a T: a boxed Integer
        ' default with T as Long throws, and from the Catch branch that exception escapes.
        Try
            If DBData Is Nothing OrElse TypeOf DBData Is DBNull Then
                Return DirectCast(defaultValue, T)
            Else
                Return DirectCast(Convert.ChangeType(DBData, GetType(T)), T)
            End If
        Catch
            Return DirectCast(defaultValue, T)
        End Try
    End Function

#End Region


End Class
