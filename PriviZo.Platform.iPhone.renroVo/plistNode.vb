' Parses the text of one plist XML element into a node tree, using plistSeek to step from tag to
' tag. The constructor reads the opening tag for Name. It then either records a leaf or empty
' body, or walks each child element by counting matching open and close tags and builds a child
' plistNode from that slice of text recursively. While walking, it pairs each key child with the
' element after it into Keys. InnerXML and FullXML are cut with one-based Mid and InStr positions
' taken from plistSeek.SeekPosition.
Imports System
Imports System.Collections.Generic

''' <summary>
''' plist节点
''' </summary>
Public Class plistNode

    Private m_Name As [String] = ""
    ''' <summary>
    ''' 名称
    ''' </summary>
    Public ReadOnly Property Name() As [String]
        Get
            Return m_Name
        End Get
    End Property

    Private m_InnerXML As [String] = ""
    Private m_FullXML As [String] = ""
    Private m_HasChildNodes As [Boolean] = False
    Private m_ChildNodes As New List(Of plistNode)()
    Private m_Keys As New List(Of plistKey)()

    ''' <summary>
    ''' 新建节点
    ''' </summary>
    ''' <param name="plist">原数据</param>
    Public Sub New(ByVal plist As [String])

        Dim ss As New plistSeek(plist)
        ' Trim strips every leading and trailing '<', '>' and '/', so "<dict>" and "<true/>" give
        ' "dict" and "true".
        m_Name = ss.GetElement.Trim(New Char() {"<"c, ">"c, "/"c})
        Dim startIndex As Integer = ss.SeekPosition
        Dim endIndex As Integer = 0
        Dim key As plistKey = Nothing
        Dim isKey As [Boolean] = False

        ' 初始化节点
        m_HasChildNodes = False
        m_ChildNodes = New List(Of plistNode)()
        m_Keys = New List(Of plistKey)()
        ' When no tag follows, the body is empty. When a closing tag follows directly, the body
        ' runs up to the first "</": for "<key>Name</key>", startIndex is 6 and endIndex is 10, so
        ' InnerXML is Mid(plist, 6, 4) = "Name". Otherwise the node has children.
        If ss.GetNextElement.Length = 0 Then
            ' 此节点已经是最后一个了，没有子节点了
            endIndex = startIndex
        ElseIf ss.GetNextElement.ToLower().StartsWith("</" + m_Name.TrimStart(New Char() {"<"c}).ToLower()) Then
            ' 此节点为空
            endIndex = InStr(plist, "</")
        Else
            ' 此节点下面有子节点
            Do

                ' 检索与当前标签相同标签的个数
                Dim tagName As [String] = ""
                Dim depth As Integer = 0
                Dim curIndex As Integer = ss.SeekPosition
                Dim nextIndex As Integer = 0

                ' The first tag read becomes tagName and sets depth to 1. Each equal opening tag
                ' adds 1 and each matching closing tag subtracts 1, compared case-insensitively. A
                ' dict nested in a dict therefore stays inside one child.
                Do
                    Dim value As [String] = ss.GetElement
                    If tagName.Length = 0 Then
                        tagName = value
                    End If
                    ' A self-closing first tag such as "<true/>" is a whole element, so depth
                    ' drops to 0 after one tag.
                    If tagName.ToLower().EndsWith("/>") Then
                        ' 更新一行，直接跳过，不进行检索
                        depth = 0
                    ElseIf value.ToLower() = tagName.ToLower() Then
                        ' 找到了一次
                        depth += 1
                    ElseIf value.ToLower() = "</" + tagName.TrimStart(New Char() {"<"c}).ToLower() Then
                        ' 找到结束标志一次
                        depth -= 1
                    End If
                Loop While depth <> 0 AndAlso ss.GetNextElement.Length <> 0
                nextIndex = ss.SeekPosition

                ' 如果不是最后一个元素
                If nextIndex < plist.Length Then
                    ' A child is built only while text remains after it, which holds whenever the
                    ' parent's closing tag follows. The slice starts at curIndex, just after the
                    ' previous tag.
                    Dim childNode As New plistNode(Mid(plist, curIndex, nextIndex - curIndex))
                    m_ChildNodes.Add(childNode)
                    If m_HasChildNodes = False Then
                        m_HasChildNodes = True
                    End If

                    ' 判断key
                    If childNode.Name.ToLower() = "key" Then
                        ' A key child opens a pending plistKey, and the next child completes it. A
                        ' string or any other element supplies its InnerXML, and true or false
                        ' supplies "True" or "False". A value with no pending key is dropped. A
                        ' key followed by another key is replaced before it is added.
                        key = New plistKey()
                        key.Name = childNode.InnerXML
                        key.Value = ""
                        isKey = True
                    ElseIf childNode.Name.ToLower() = "string" AndAlso isKey <> False Then
                        key.Value = childNode.InnerXML
                        m_Keys.Add(key)
                        isKey = False
                    ElseIf childNode.Name.ToLower() = "true" OrElse childNode.Name.ToLower() = "false" Then
                        If isKey Then
                            Try
                                key.Value = CStr(CBool(childNode.Name))
                            Catch ex As Exception
                                key.Value = ""
                            End Try
                            m_Keys.Add(key)
                            isKey = False
                        End If
                    ElseIf isKey Then
                        ' integer, real, date, data, dict or array: the value is its inner xml
                        key.Value = childNode.InnerXML
                        m_Keys.Add(key)
                        isKey = False
                    End If
                End If
            Loop While ss.GetNextElement.Length <> 0 AndAlso ss.GetNextElement.Trim().ToLower() <> "</" + m_Name.Trim().ToLower() + ">"
            ' The outer loop only peeks at the parent's closing tag, so this is where InnerXML
            ' ends.
            endIndex = ss.SeekPosition
        End If

        m_InnerXML = Mid(plist, startIndex, endIndex - startIndex)
        ' For "<key>Name</key>", InStrRev finds "key" at 2, so startIndex becomes 1. InStr from 10
        ' finds "key" at 12, so endIndex becomes 12 + 3 + 1 = 16. Mid(plist, 1, 15) is the whole
        ' element. If the name is not found before the body, startIndex becomes -1 and FullXML
        ' stays "".
        startIndex = InStrRev(plist, m_Name, startIndex) - 1
        endIndex = InStr(endIndex, plist, m_Name) + m_Name.Length + 1
        If startIndex > -1 AndAlso endIndex > startIndex Then
            m_FullXML = Mid(plist, startIndex, endIndex - startIndex)
        End If
    End Sub

    ''' <summary>
    ''' 添加节点
    ''' </summary>
    Public Sub Add(ByVal node As plistNode)
        ' HasChildNodes and Keys change only while parsing. On a node parsed without children, the
        ' keyed lookup still returns Nothing after Add.
        m_ChildNodes.Add(node)
    End Sub

    ''' <summary>
    ''' 子节点
    ''' </summary>
    Public ReadOnly Property ChildNodes() As List(Of plistNode)
        Get
            Return m_ChildNodes
        End Get
    End Property

    ''' <summary>
    ''' 根据key获取key的子节点
    ''' </summary>
    ''' <param name="key">key</param>
    ''' <returns>节点</returns>
    Public ReadOnly Property ChildNodes(ByVal key As [String]) As plistNode
        Get
            If HasChildNodes = False Then
                Return Nothing
            End If
            ' The value is the node after its <key>, whatever its type.
            For i As Integer = 0 To m_ChildNodes.Count - 2
                ' The loop stops at Count - 2 so that i + 1 is in range. A key that is missing or
                ' is the last child gives Nothing. The match on InnerXML is case-sensitive.
                If m_ChildNodes(i).Name.ToLower() = "key" AndAlso m_ChildNodes(i).InnerXML = key Then
                    Return m_ChildNodes(i + 1)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' 是否存在子节点
    ''' </summary>
    Public ReadOnly Property HasChildNodes() As [Boolean]
        Get
            Return m_HasChildNodes
        End Get
    End Property

    ''' <summary>
    ''' 内部xml(不包含本节点的开始标签和结束标签)
    ''' </summary>
    Public ReadOnly Property InnerXML() As [String]
        Get
            Return m_InnerXML
        End Get
    End Property

    ''' <summary>
    ''' 完整xml
    ''' </summary>
    Public ReadOnly Property FullXML() As [String]
        Get
            Return m_FullXML
        End Get
    End Property

    ''' <summary>
    ''' 键
    ''' </summary>
    Public ReadOnly Property Keys() As List(Of plistKey)
        Get
            Return m_Keys
        End Get
    End Property
End Class
