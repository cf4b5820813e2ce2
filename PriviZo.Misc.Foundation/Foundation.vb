' Defines the data passed during contact import and export: a progress argument, a conflict
' argument and the contact record itself. DataConflictEventArgs holds two OutlookContact
' references together with a ConflictHandleType choice and a flag. OutlookContact in turn holds
' Photo objects and a list of PropertyDTO entries, so a whole contact travels as one object graph.
' The Serializable marks on the conflict argument and the contact work together: binary
' serialization of either walks into Photo and PropertyDTO, which carry the same mark.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Security.Cryptography


#Region "数据库/Excel/Outlook ImportOrExport事件参数"
''' <summary>
''' Progress for importing or exporting contacts through a database, Excel or Outlook. Current
''' and Cancel read back, so the importer can count on and see a handler's cancel.
''' </summary>
Public Class ImOrExportEventArgs
    Inherits EventArgs


    ''' <summary>
    ''' With these defaults the empty constructor gives 0 of 0, empty text and no cancel, the same
    ''' as New(0, 0, String.Empty, False).
    ''' </summary>
    Private m_current As Integer = 0
    Private m_total As Integer = 0
    Private m_stateText As String = String.Empty
    Private m_cancel As Boolean = False

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Values are stored as given; nothing checks that current lies between 0 and total, or that
    ''' the text is not Nothing.
    ''' </summary>
    Public Sub New(ByVal currentValue As Integer, ByVal totalValue As Integer, ByVal stateTextValue As String, ByVal cancelValue As Boolean)

        m_current = currentValue
        m_total = totalValue
        m_stateText = stateTextValue
        m_cancel = cancelValue
    End Sub
    ''' <summary>
    ''' Read-write, so one instance can be advanced in place, e.g. Current from 3 to 4 with a total
    ''' of 10, instead of building a new argument.
    ''' </summary>
    Public Property Current() As Integer
        Get
            Return m_current
        End Get
        Set(ByVal value As Integer)
            m_current = value
        End Set
    End Property

    Public WriteOnly Property Total() As Integer
        Set(ByVal value As Integer)
            m_total = value
        End Set
    End Property

    Public WriteOnly Property StateText() As String
        Set(ByVal value As String)
            m_stateText = value
        End Set
    End Property

    Public Property Cancel() As Boolean
        Get
            Return m_cancel
        End Get
        Set(ByVal value As Boolean)
            m_cancel = value
        End Set
    End Property

End Class

#End Region

#Region "数据冲突事件参数处理"
''' <summary>
''' Binary serialization of this type works only because every field type can itself be serialized;
''' OutlookContact carries the same mark, and a field of a non-serializable type would make
''' serialization throw.
''' </summary>
<Serializable()> _
Public Class DataConflictEventArgs
    Inherits EventArgs

    Private m_srcData As OutlookContact
    Private m_tagData As OutlookContact

    ''' <summary>
    ''' A handler that sets nothing leaves the choice at SkipOne.
    ''' </summary>
    Private m_handleType As ConflictHandleType = ConflictHandleType.SkipOne
    ''' <summary>
    ''' Starts False; only the DoNotBother setter changes it.
    ''' </summary>
    Private m_doNotBother As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores the reference, not a copy, so later changes to that OutlookContact show through this
    ''' argument.
    ''' </summary>
    Public WriteOnly Property SrcData() As OutlookContact
        Set(ByVal value As OutlookContact)
            m_srcData = value
        End Set
    End Property

    Public WriteOnly Property TagData() As OutlookContact
        Set(ByVal value As OutlookContact)
            m_tagData = value
        End Set
    End Property

    Public WriteOnly Property HandleType() As ConflictHandleType
        Set(ByVal value As ConflictHandleType)
            m_handleType = value
        End Set
    End Property

    Public WriteOnly Property DoNotBother() As Boolean
        Set(ByVal value As Boolean)
            m_doNotBother = value
        End Set
    End Property

End Class
#End Region


#Region "Outlook联系人传递结构为了导出和导入的包装而已"
''' <summary>
''' A contact record for import and export. Every string starts empty and every Photo starts as
''' Nothing, so an unset name part is empty text rather than a null string.
''' </summary>
<Serializable()> _
Public Class OutlookContact

    ''' <summary>
    ''' Starts at -1 rather than 0 until ID is set.
    ''' </summary>
    Private m_ID As Integer = -1
    Private m_groupName As String = String.Empty
    Private m_firstName As String = String.Empty
    Private m_lastName As String = String.Empty
    Private m_middleName As String = String.Empty
    Private m_firstPhonetic As String = String.Empty
    Private m_middlePhonetic As String = String.Empty
    Private m_lastPhonetic As String = String.Empty
    Private m_nickName As String = String.Empty
    Private m_suffix As String = String.Empty
    Private m_prefix As String = String.Empty
    Private m_organization As String = String.Empty
    Private m_department As String = String.Empty
    Private m_jobTitle As String = String.Empty
    Private m_note As String = String.Empty
    ''' <summary>
    ''' Kind is a bare Integer starting at 0, and no enum limits its range.
    ''' </summary>
    Private m_kind As Integer = 0
    ''' <summary>
    ''' New DateTime?() has no value, so an unset date reads as HasValue False rather than
    ''' DateTime.MinValue; the setters accept Nothing to clear it again.
    ''' </summary>
    Private m_birthday As DateTime? = New DateTime?()
    Private m_creationTime As DateTime? = New DateTime?()
    Private m_lastModificationTime As DateTime? = New DateTime?()
    Private m_compositeNameFallback As String = String.Empty
    ''' <summary>
    ''' The three Photo slots are independent, so setting Photo does not fill Phote_Src or
    ''' Photo_Thumbnail.
    ''' </summary>
    Private m_photo As Photo = Nothing
    Private m_phote_Src As Photo = Nothing
    Private m_photo_Thumbnail As Photo = Nothing
    ''' <summary>
    ''' 该联系人所拥有的属性集合
    ''' </summary>
    ''' <remarks></remarks>
    Private m_propertyList As New List(Of PropertyDTO)

    Public WriteOnly Property ID() As Integer
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property

    Public WriteOnly Property GroupName() As String
        Set(ByVal value As String)
            m_groupName = value
        End Set
    End Property

    Public WriteOnly Property FirstName() As String
        Set(ByVal value As String)
            m_firstName = value
        End Set
    End Property


    Public WriteOnly Property LastName() As String
        Set(ByVal value As String)
            m_lastName = value
        End Set
    End Property


    Public WriteOnly Property MiddleName() As String
        Set(ByVal value As String)
            m_middleName = value
        End Set
    End Property


    Public WriteOnly Property FirstPhonetic() As String
        Set(ByVal value As String)
            m_firstPhonetic = value
        End Set
    End Property


    Public WriteOnly Property MiddlePhonetic() As String
        Set(ByVal value As String)
            m_middlePhonetic = value
        End Set
    End Property


    Public WriteOnly Property LastPhonetic() As String
        Set(ByVal value As String)
            m_lastPhonetic = value
        End Set
    End Property


    Public WriteOnly Property NickName() As String
        Set(ByVal value As String)
            m_nickName = value
        End Set
    End Property


    Public WriteOnly Property Suffix() As String
        Set(ByVal value As String)
            m_suffix = value
        End Set
    End Property


    Public WriteOnly Property Prefix() As String
        Set(ByVal value As String)
            m_prefix = value
        End Set
    End Property


    Public WriteOnly Property Organization() As String
        Set(ByVal value As String)
            m_organization = value
        End Set
    End Property


    Public WriteOnly Property Department() As String
        Set(ByVal value As String)
            m_department = value
        End Set
    End Property


    Public WriteOnly Property JobTitle() As String
        Set(ByVal value As String)
            m_jobTitle = value
        End Set
    End Property


    Public WriteOnly Property Note() As String
        Set(ByVal value As String)
            m_note = value
        End Set
    End Property


    Public WriteOnly Property Kind() As Integer
        Set(ByVal value As Integer)
            m_kind = value
        End Set
    End Property


    Public WriteOnly Property Birthday() As DateTime?
        Set(ByVal value As DateTime?)
            m_birthday = value
        End Set
    End Property


    Public WriteOnly Property CreationTime() As DateTime?
        Set(ByVal value As DateTime?)
            m_creationTime = value
        End Set
    End Property


    Public WriteOnly Property LastModificationTime() As DateTime?
        Set(ByVal value As DateTime?)
            m_lastModificationTime = value
        End Set
    End Property


    Public WriteOnly Property CompositeNameFallback() As String
        Set(ByVal value As String)
            m_compositeNameFallback = value
        End Set
    End Property


    Public WriteOnly Property Photo() As Photo
        Set(ByVal value As Photo)
            m_photo = value
        End Set
    End Property

    Public WriteOnly Property Phote_Src() As Photo
        Set(ByVal value As Photo)
            m_phote_Src = value
        End Set
    End Property

    Public WriteOnly Property Photo_Thumbnail() As Photo
        Set(ByVal value As Photo)
            m_photo_Thumbnail = value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, and the list is created with the contact, so it is never Nothing;
    ''' callers add or remove PropertyDTO items on the returned list itself, and duplicates are not
    ''' prevented.
    ''' </summary>
    Public ReadOnly Property PropertyList() As List(Of PropertyDTO)
        Get
            Return Me.m_propertyList
        End Get
    End Property

End Class
#End Region
