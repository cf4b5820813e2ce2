''' <summary>
''' Describes one property of a contact, the kind of entry OutlookContact keeps in its PropertyList.
''' It holds the property type, an integer label with a key for its translation, the value as any
''' Object, an identifier, and the row id UID, which is -1 until set. Each instance also gets a
''' fresh GUID string as UniqueId when created, so two entries differ even when every other field
''' matches, unless UniqueId is overwritten.
''' </summary>
<Serializable()> _
Public Class PropertyDTO

    Private m_uniqueId As String = Guid.NewGuid().ToString()
    ''' <summary>
    ''' 属性在相关表中的唯一标识
    ''' </summary>
    ''' <remarks></remarks>
    Private m_UID As Integer = -1
    ''' <summary>
    ''' 属性
    ''' </summary>
    ''' <remarks></remarks>
    Private m_property As PropertyTypes = PropertyTypes.Unknow
    ''' <summary>
    ''' 标签
    ''' </summary>
    ''' <remarks></remarks>
    Private m_label As Integer
    ''' <summary>
    ''' 标签的语言化翻译主键
    ''' </summary>
    ''' <remarks></remarks>
    Private m_labelKey As String = String.Empty
    Private m_value As Object
    ''' <summary>
    ''' 属性的值
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Value() As Object
    ''' <summary>
    ''' 属性的标识码
    ''' </summary>
    ''' <remarks></remarks>
    Private m_identifier As Integer

    Public WriteOnly Property UniqueId() As String
        Set(ByVal value As String)
            m_uniqueId = value
        End Set
    End Property

    Public WriteOnly Property UID() As Integer
        Set(ByVal value As Integer)
            m_UID = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets let the keyword Property serve as a name.
    ''' </summary>
    Public WriteOnly Property [Property]() As PropertyTypes
        Set(ByVal value As PropertyTypes)
            m_property = value
        End Set
    End Property

    Public WriteOnly Property Label() As Integer
        Set(ByVal value As Integer)
            m_label = value
        End Set
    End Property

    Public WriteOnly Property LabelKey() As String
        Set(ByVal value As String)
            m_labelKey = value
        End Set
    End Property


    Public WriteOnly Property Identifier() As Integer
        Set(ByVal value As Integer)
            m_identifier = value
        End Set
    End Property

End Class
