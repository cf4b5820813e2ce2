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


    ''' <summary>
    ''' The next tag (such as "<dict>", "</key>" or "<true/>"); the position moves past it.
    ''' "" when no tag is left.
    ''' </summary>
    Public ReadOnly Property GetElement() As [String]
        Get
            Dim value As [String] = GetNextElement
            If value.Length > 0 Then m_SeekPosition = m_Memo.IndexOf(value, m_SeekPosition, StringComparison.Ordinal) + value.Length
            Return value
        End Get
    End Property

    ''' <summary>
    ''' The next tag without moving, or "" when no tag is left.
    ''' </summary>
    Public ReadOnly Property GetNextElement() As [String]
        Get
            Dim start As Integer = m_Memo.IndexOf("<"c, m_SeekPosition)
            If start < 0 OrElse m_Memo.IndexOf(">"c, start) < 0 Then Return ""
            Return m_Memo.Substring(start, m_Memo.IndexOf(">"c, start) - start + 1)
        End Get
    End Property

    ''' <summary>
    ''' One-based index (as Mid and InStr count) of the first character after the last tag read.
    ''' </summary>
    Public ReadOnly Property SeekPosition() As Integer
        Get
            Return m_SeekPosition + 1
        End Get
    End Property

    ''' <summary>
    ''' Only the position is reset. m_Memo keeps the same text, so reading starts over.
    ''' </summary>
    Public Sub Reset()
        m_SeekPosition = 0
    End Sub
End Class
