''' <summary>
''' Holds one postal address as six text parts: street, state or province, postal code, city,
''' country code and country name. Each part starts as an empty string, so a part never set is empty
''' rather than Nothing, though a setter can still store Nothing. The properties can only be set,
''' and the Serializable mark lets binary serialization carry these private fields along with the
''' object.
''' </summary>
<Serializable()> _
Public Class AddressDTO
    ''' <summary>
    ''' 街道
    ''' </summary>
    ''' <remarks></remarks>
    Private m_street As String = String.Empty
    ''' <summary>
    ''' 省/州
    ''' </summary>
    ''' <remarks></remarks>
    Private m_state As String = String.Empty
    ''' <summary>
    ''' 邮编
    ''' </summary>
    ''' <remarks></remarks>
    Private m_zip As String = String.Empty
    ''' <summary>
    ''' 城市
    ''' </summary>
    ''' <remarks></remarks>
    Private m_city As String = String.Empty
    ''' <summary>
    ''' 国别
    ''' </summary>
    ''' <remarks></remarks>
    Private m_countryCode As String = String.Empty
    ''' <summary>
    ''' 国家/地区
    ''' </summary>
    ''' <remarks></remarks>
    Private m_country As String = String.Empty

    Public WriteOnly Property Street() As String
        Set(ByVal value As String)
            m_street = value
        End Set
    End Property

    Public WriteOnly Property State() As String
        Set(ByVal value As String)
            m_state = value
        End Set
    End Property

    Public WriteOnly Property Zip() As String
        Set(ByVal value As String)
            m_zip = value
        End Set
    End Property

    Public WriteOnly Property City() As String
        Set(ByVal value As String)
            m_city = value
        End Set
    End Property

    Public WriteOnly Property CountryCode() As String
        Set(ByVal value As String)
            ' Country code and country name are stored separately, and nothing keeps the two in
            ' agreement.
            m_countryCode = value
        End Set
    End Property

    Public WriteOnly Property Country() As String
        Set(ByVal value As String)
            m_country = value
        End Set
    End Property
End Class
