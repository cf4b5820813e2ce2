' Holds one contact picture for serialization: the Image, its format (THUMBNAIL by default), and
' an inner rectangle given by X, Y, width and height. OutlookContact keeps up to three of these,
' and every value here is set through a property that can only be written.
Imports System.Drawing
<Serializable()> _
Public Class Photo
    ''' <summary>
    ''' 这个是要读出来的头像的格式THUMBNAIL和PHOTO
    ''' </summary>
    ''' <remarks></remarks>
    Private m_format As PhotoFormats = PhotoFormats.THUMBNAIL
    ''' <summary>
    ''' The rectangle stays at 0,0 with size 0 until all four setters run, and nothing checks it
    ''' against the image bounds.
    ''' </summary>
    Private inner_x As Integer = 0
    Private inner_y As Integer = 0
    Private inner_width As Integer = 0
    Private inner_height As Integer = 0
    Private m_data As Image = Nothing

    Public WriteOnly Property Format() As PhotoFormats
        Set(ByVal value As PhotoFormats)
            m_format = value
        End Set
    End Property


    Public WriteOnly Property InnerX() As Integer
        Set(ByVal value As Integer)
            inner_x = value
        End Set
    End Property


    Public WriteOnly Property InnerY() As Integer
        Set(ByVal value As Integer)
            inner_y = value
        End Set
    End Property


    Public WriteOnly Property InnerWidth() As Integer
        Set(ByVal value As Integer)
            inner_width = value
        End Set
    End Property

    Public WriteOnly Property InnerHeight() As Integer
        Set(ByVal value As Integer)
            inner_height = value
        End Set
    End Property

    Public WriteOnly Property Data() As Image
        Set(ByVal value As Image)
            m_data = value
        End Set
    End Property

End Class
