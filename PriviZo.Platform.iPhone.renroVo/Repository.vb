Imports System

''' <summary>
''' 源信息
''' </summary>
Public Class Repository

    ''' <summary>
    ''' All properties below are write-only. Booleans start False, and Type and RowID start at 0,
    ''' until they are set.
    ''' </summary>
    Private m_aptCachedPackagesURL As [String]
    ''' <summary>
    ''' Like the field above, each String field here has no initializer, so it stays Nothing until
    ''' its setter runs; an unset URL field is Nothing, not an empty string.
    ''' </summary>
    Private m_aptCachedReleaseURL As [String]
    Private m_aptDownloadBaseURL As [String]
    Private m_category As [String]
    Private m_contact As [String]
    Private m_description As [String]
    Private m_iconURL As [String]
    Private m_infoURL As [String]
    ''' <summary>
    ''' LastUpdateError and Islock are separate flags; setting one never changes the other.
    ''' </summary>
    Private m_lastUpdateError As [Boolean]
    Private m_islock As [Boolean]
    ''' <summary>
    ''' The field and its property are spelled Maintaner. Callers must use that spelling.
    ''' </summary>
    Private m_maintaner As [String]
    Private m_name As [String]
    Private m_type As Integer
    ''' <summary>
    ''' A Long holds any 64-bit value, so an Integer passed to RowID widens without loss.
    ''' </summary>
    Private m_rowid As Long
    Private m_url As [String]

    ''' <summary>
    ''' Each setter stores its argument as given, with no trimming or validation, so Nothing, an
    ''' empty string or a repeated value is kept, and a later set overwrites an earlier one.
    ''' </summary>
    Public WriteOnly Property APTCachedPackagesURL() As [String]
        Set
            m_aptCachedPackagesURL = Value
        End Set
    End Property
    Public WriteOnly Property APTCachedReleaseURL() As [String]
        Set
            m_aptCachedReleaseURL = Value
        End Set
    End Property
    Public WriteOnly Property APTDownloadBaseURL() As [String]
        Set
            m_aptDownloadBaseURL = Value
        End Set
    End Property
    Public WriteOnly Property Category() As [String]
        Set
            m_category = Value
        End Set
    End Property
    Public WriteOnly Property Contact() As [String]
        Set
            m_contact = Value
        End Set
    End Property
    Public WriteOnly Property Description() As [String]
        Set
            m_description = Value
        End Set
    End Property
    Public WriteOnly Property IconURL() As [String]
        Set
            m_iconURL = Value
        End Set
    End Property
    Public WriteOnly Property InfoURL() As [String]
        Set
            m_infoURL = Value
        End Set
    End Property
    Public WriteOnly Property LastUpdateError() As [Boolean]
        Set
            m_lastUpdateError = Value
        End Set
    End Property
    Public WriteOnly Property Islock() As [Boolean]
        Set
            m_islock = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting Maintaner writes m_maintaner and nothing else.
    ''' </summary>
    Public WriteOnly Property Maintaner() As [String]
        Set
            m_maintaner = Value
        End Set
    End Property
    Public WriteOnly Property Name() As [String]
        Set
            m_name = Value
        End Set
    End Property
    ''' <summary>
    ''' Type accepts any Integer with no range check, so 0 and negative numbers are stored as they
    ''' are.
    ''' </summary>
    Public WriteOnly Property Type() As Integer
        Set
            m_type = Value
        End Set
    End Property
    Public WriteOnly Property RowID() As Long
        Set
            m_rowid = Value
        End Set
    End Property
    ''' <summary>
    ''' URL is stored apart from the three APT URL fields, and setting it leaves them unchanged.
    ''' </summary>
    Public WriteOnly Property URL() As [String]
        Set
            m_url = Value
        End Set
    End Property
End Class
