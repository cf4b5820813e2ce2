Imports System

''' <summary>
''' plist key值键
''' </summary>
Public Class plistKey

    ''' <summary>
    ''' Name defaults to "", so an unnamed key compares equal to an empty lookup string.
    ''' </summary>
    Private m_Name As [String] = ""

    ''' <summary>
    ''' 名称
    ''' </summary>
    Public Property Name() As [String]
        Get
            Return m_Name
        End Get
        Set(ByVal value As [String])
            m_Name = value
        End Set
    End Property

    ''' <summary>
    ''' 值
    ''' </summary>
    Private m_Value As [String] = ""

    ''' <summary>
    ''' 值
    ''' </summary>
    Public Property Value() As [String]
        Get
            Return m_Value
        End Get
        Set(ByVal value As [String])
            m_Value = value
        End Set
    End Property
End Class
