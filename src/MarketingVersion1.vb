Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps the CYTEREL_Marketing_Version table. VersionID is marked as assigned by the database on insert.
''' Reads are cached for 20 minutes under "MarketingVersion" and scoped by TypeID, so a scoped get
''' returns the versions of one type. Cached reads can lag an edit by up to that period.
''' </summary>
<TableName("CYTEREL_Marketing_Version")>
<PrimaryKey("VersionID", AutoIncrement:=True)>
<Cacheable("MarketingVersion", CacheItemPriority.Normal, 20)>
<Scope("TypeID")>
Public Class MarketingVersion1
#Region "Private Members"

    Private _VersionID As Integer
    Private _TypeID As Integer
    Private _Name As String
    Private _HTMLContent As String
    Private _Active As Boolean
    ''' <summary>
    ''' The created and last-updated dates are value types and read as DateTime.MinValue until set.
    ''' The user IDs read as zero.
    ''' </summary>
    Private _CreatedDate As DateTime
    Private _CreatedByUser As Integer
    Private _LastUpdatedDate As DateTime
    Private _LastUpdatedByUser As Integer
    Private _TypeName As String
    Private _IsCYTEREL As Boolean

#End Region

    Public Property VersionID() As Integer
        Get
            Return _VersionID
        End Get
        Set(ByVal Value As Integer)
            _VersionID = Value
        End Set
    End Property
    Public Property TypeID() As Integer
        Get
            Return _TypeID
        End Get
        Set(ByVal Value As Integer)
            _TypeID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property HTMLContent() As String
        Get
            Return _HTMLContent
        End Get
        Set(ByVal Value As String)
            _HTMLContent = Value
        End Set
    End Property
    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
        End Set
    End Property

    ''' <summary>
    ''' IsCYTEREL starts False, so a new version counts as not CYTEREL unless it is set.
    ''' </summary>
    Public Property IsCYTEREL() As Boolean
        Get
            Return _IsCYTEREL
        End Get
        Set(ByVal Value As Boolean)
            _IsCYTEREL = Value
        End Set
    End Property

    Public Property CreatedDate() As DateTime
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As DateTime)
            _CreatedDate = Value
        End Set
    End Property
    Public Property CreatedByUser() As Integer
        Get
            Return _CreatedByUser
        End Get
        Set(ByVal Value As Integer)
            _CreatedByUser = Value
        End Set
    End Property
    Public Property LastUpdatedDate() As DateTime
        Get
            Return _LastUpdatedDate
        End Get
        Set(ByVal Value As DateTime)
            _LastUpdatedDate = Value
        End Set
    End Property
    Public Property LastUpdatedByUser() As Integer
        Get
            Return _LastUpdatedByUser
        End Get
        Set(ByVal Value As Integer)
            _LastUpdatedByUser = Value
        End Set
    End Property
    ''' <summary>
    ''' TypeName is a plain string that nothing in this class keeps in step with TypeID.
    ''' </summary>
    Public Property TypeName() As String
        Get
            Return _TypeName
        End Get
        Set(ByVal Value As String)
            _TypeName = Value
        End Set
    End Property
End Class
