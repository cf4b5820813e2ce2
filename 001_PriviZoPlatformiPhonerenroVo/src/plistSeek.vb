Imports System

Public Class plistSeek

    Private m_SeekPosition As Integer = 0

    Private m_Memo As [String] = ""

    ''' <summary>
    ''' The text is kept exactly as given, and the position starts at 0.
    ''' </summary>
    Public Sub New(ByVal value As [String])
        m_Memo = value
    End Sub


    Public ReadOnly Property GetElement() As [String]
        Get
        End Get
    End Property


    Public ReadOnly Property GetNextElement() As [String]
        Get
        End Get
    End Property

    Public ReadOnly Property SeekPosition() As Integer
        Get
        End Get
    End Property

    ''' <summary>
    ''' Only the position is reset. m_Memo keeps the same text, so reading starts over.
    ''' </summary>
    Public Sub Reset()
        m_SeekPosition = 0
    End Sub
End Class
