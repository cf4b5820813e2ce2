''' <summary>
''' Carries the outcome of finished work to an event handler: a text, a cancel flag and an
''' exception. The shorter constructors chain into the three-argument one and supply empty text,
''' False and Nothing for whatever they leave out, so all fields are set in one place. Each property
''' can only be set.
''' </summary>
Public Class CompletedEventArgs
    Inherits EventArgs

    Public Sub New()
        Me.New(False)
    End Sub

    Public Sub New(ByVal cancelValue As Boolean)
        Me.New(String.Empty, cancelValue, Nothing)
    End Sub

    Public Sub New(ByVal textValue As String)
        Me.New(textValue, False, Nothing)
    End Sub

    Public Sub New(ByVal textValue As String, ByVal cancelValue As Boolean, ByVal ex As Exception)
        m_text = textValue
        m_cancel = cancelValue
        m_lastErr = ex
    End Sub

    Private m_cancel As Boolean
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            m_cancel = value
        End Set
    End Property

    Private m_lastErr As Exception
    Public WriteOnly Property LastErr() As Exception
        Set(ByVal value As Exception)
            m_lastErr = value
        End Set
    End Property

    Private m_text As String
    Public WriteOnly Property Text() As String
        Set(ByVal value As String)
            m_text = value
        End Set
    End Property
End Class
