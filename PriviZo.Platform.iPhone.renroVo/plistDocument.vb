' Holds one parsed plist: its title, its full XML text and its root plistNode. New(file) calls
' Load(file) to fill them. The parameterless constructor leaves Title and InnerXML at "" and
' DocumentElement at Nothing.
Imports System
Imports System.IO

''' <summary>
''' plist文档
''' </summary>
Partial Public Class plistDocument

    Private m_Title As [String] = ""

    Private m_InnerXML As [String] = ""

    ''' <summary>
    ''' Stays Nothing until Load has set it, so callers check it before walking the tree.
    ''' </summary>
    Private m_DocumentElement As plistNode = Nothing

    ''' <summary>
    ''' 标题
    ''' </summary>
    Public ReadOnly Property Title() As [String]
        Get
            Return m_Title
        End Get
    End Property

    ''' <summary>
    ''' 完整xml
    ''' </summary>
    Public ReadOnly Property InnerXML() As [String]
        Get
            Return m_InnerXML
        End Get
    End Property

    ''' <summary>
    ''' 根元素
    ''' </summary>
    Public ReadOnly Property DocumentElement() As plistNode
        Get
            Return m_DocumentElement
        End Get
    End Property

    Public Sub New()

    End Sub
    Public Sub New(ByVal file As [String])
        Load(file)
    End Sub
End Class
