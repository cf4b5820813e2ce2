' Holds the descriptive fields of one repository package: identifier, name, version, dependencies,
' pre-depends, architecture, size, the deb's md5 hash, URLs, rating and similar metadata. Every
' public member is a write-only property that copies its value into one private field, with no
' validation or conversion. The stored values can therefore be read only from inside this class. A
' fresh instance has type defaults everywhere except m_date and repoID, which have their own
' initial values.
Imports System

''' <summary>
''' pkg信息
''' </summary>
Public Class Package

#Region "public方法"

	''' <summary>
	''' Set only through the AdditinoalDataLoaded property, whose spelling differs from this field's
	''' name.
	''' </summary>
	Dim additionalDataLoaded As [Boolean]
	Private m_additionalInfoURL As [String]
	Private m_category As [String]
	Private m_contact As [String]
	''' <summary>
	''' Initialised to the construction time, so a package whose Date is never set carries the
	''' moment the object was created rather than DateTime.MinValue.
	''' </summary>
	Private m_date As DateTime = Now()
	Private m_dependencies As [String]
    Dim m_description As String
    Private m_downloadURL As [String]
	Private m_essential As [Boolean]
    'deb的md5
    Private m_hash As [String]
	Private m_homepage As [String]
	Private m_iconURL As [String]
	Private m_identifier As [String]
	Private m_jailbreakRequired As [Boolean]
	Private m_maintainer As [String]
	Private m_minOsRequired As [String]
	Private m_moreInfoURL As [String]
    Private m_name As [String]
    Private m_priority As [String]
#End Region

    Private m_rating As [Double]
    Private m_ratingLastUpdate As DateTime
    ''' <summary>
    ''' Starts at -1 rather than 0. Only RepoUID changes it.
    ''' </summary>
    Dim repoID As Long = -1

    ''' <summary>
    ''' A Long, so sizes beyond Int32's range are kept as given.
    ''' </summary>
    Private m_size As Long
    Private m_tags As [String]
    Private m_type As Integer

    ''' <summary>
    ''' Package ID
    ''' </summary>
    Dim m_rowid As Long
    ''' <summary>
    ''' the pkg version.
    ''' </summary>
    Private m_version As [String]
    Private m_architecture As [String]
    Private m_preDepends As [String]


    ''' <summary>
    ''' The property name is spelled AdditinoalDataLoaded, and callers must use that spelling.
    ''' </summary>
    Public WriteOnly Property AdditinoalDataLoaded() As [Boolean]
		Set
			additionalDataLoaded = Value
        End Set
    End Property
    Public WriteOnly Property AdditionalInfoURL() As [String]
        Set
            m_additionalInfoURL = Value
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
    ''' <summary>
    ''' Bracketed because Date is a Visual Basic keyword. Callers write pkg.[Date] = value or, in
    ''' most contexts, pkg.Date = value.
    ''' </summary>
    Public WriteOnly Property [Date]() As DateTime
        Set
            m_date = Value
        End Set
    End Property
    Public WriteOnly Property Dependencies() As [String]
        Set
            m_dependencies = Value
        End Set
    End Property
    Public WriteOnly Property Description() As [String]
        Set
            m_description = Value
        End Set
    End Property
    Public WriteOnly Property DownloadURL() As [String]
        Set
            m_downloadURL = Value
        End Set
    End Property
    Public WriteOnly Property Essential() As [Boolean]
        Set
            m_essential = Value
        End Set
    End Property
    Public WriteOnly Property Hash() As [String]
        Set
            m_hash = Value
        End Set
    End Property
    Public WriteOnly Property Homepage() As [String]
        Set
            m_homepage = Value
        End Set
    End Property
    Public WriteOnly Property IconURL() As [String]
        Set
            m_iconURL = Value
        End Set
    End Property
    Public WriteOnly Property Identifier() As [String]
        Set
            m_identifier = Value
        End Set
    End Property
    Public WriteOnly Property JailbreakRequired() As [Boolean]
        Set
            m_jailbreakRequired = Value
        End Set
    End Property
    Public WriteOnly Property Maintainer() As [String]
        Set
            m_maintainer = Value
        End Set
    End Property
    Public WriteOnly Property MinOsRequired() As [String]
        Set
            m_minOsRequired = Value
        End Set
    End Property
    Public WriteOnly Property MoreInfoURL() As [String]
        Set
            m_moreInfoURL = Value
        End Set
    End Property
    Public WriteOnly Property Name() As [String]
        Set
            m_name = Value
        End Set
    End Property
    Public WriteOnly Property Priority() As [String]
        Set
            m_priority = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a Double with no range check. The time of the rating is kept separately through
    ''' RatingLastUpdate.
    ''' </summary>
    Public WriteOnly Property Rating() As [Double]
        Set
            m_rating = Value
        End Set
    End Property
    Public WriteOnly Property RatingLastUpdate() As DateTime
        Set
            m_ratingLastUpdate = Value
        End Set
    End Property
    ''' <summary>
    ''' The public name RepoUID writes the field repoID. This is the only way to replace its -1
    ''' default.
    ''' </summary>
    Public WriteOnly Property RepoUID() As Long
        Set
            repoID = Value
        End Set
    End Property
    Public WriteOnly Property Size() As Long
        Set
            m_size = Value
        End Set
    End Property
    Public WriteOnly Property Tags() As [String]
        Set
            m_tags = Value
        End Set
    End Property
    Public WriteOnly Property Type() As Integer
        Set
            m_type = Value
        End Set
    End Property
    ''' <summary>
    ''' Writes m_rowid, which is separate from Identifier and from repoID.
    ''' </summary>
    Public WriteOnly Property RowID() As Long
        Set
            m_rowid = Value
        End Set
    End Property
    Public WriteOnly Property Version() As [String]
        Set
            m_version = Value
        End Set
    End Property
    Public WriteOnly Property Architecture() As [String]
        Set
            m_architecture = Value
        End Set
    End Property
    Public WriteOnly Property PreDepends() As [String]
        Set
            m_preDepends = Value
        End Set
    End Property
End Class
