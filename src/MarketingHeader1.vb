Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps the CYTEREL_Marketing_Header table. HeaderID is marked as assigned by the database on insert.
''' Reads are cached for 20 minutes under "MarketingHeader" and scoped by MemberID, so a scoped get
''' returns one member's headers. An edit may not show in cached reads until the entry expires.
''' </summary>
<TableName("CYTEREL_Marketing_Header")>
<PrimaryKey("HeaderID", AutoIncrement:=True)>
<Cacheable("MarketingHeader", CacheItemPriority.Normal, 20)>
<Scope("MemberID")>
Public Class MarketingHeader1
#Region "Private Members"

    Private _HeaderID As Integer
    Private _HeaderName As String
    ''' <summary>
    ''' HTML content is held exactly as given; nothing in this class alters it.
    ''' </summary>
    Private _HTMLContent As String
    Private _MemberID As Integer
    Private _Active As Boolean
    ''' <summary>
    ''' The created and last-updated dates are value types and read as DateTime.MinValue until set.
    ''' </summary>
    Private _CreatedDate As DateTime
    ''' <summary>
    ''' The created-by and updated-by user IDs are zero until set.
    ''' </summary>
    Private _CreatedByUser As Integer
    Private _LastUpdatedDate As DateTime
    Private _LastUpdatedByUser As Integer
    Private _MemberName As String
    Private _IsCYTEREL As Boolean

#End Region

    Public Property HeaderID() As Integer
        Get
            Return _HeaderID
        End Get
        Set(ByVal Value As Integer)
            _HeaderID = Value
        End Set
    End Property
    Public Property HeaderName() As String
        Get
            Return _HeaderName
        End Get
        Set(ByVal Value As String)
            _HeaderName = Value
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
    Public Property MemberID() As Integer
        Get
            Return _MemberID
        End Get
        Set(ByVal Value As Integer)
            _MemberID = Value
        End Set
    End Property
    Public Property IsActive() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
        End Set
    End Property

    ''' <summary>
    ''' IsCYTEREL starts False, so a new header counts as not CYTEREL unless it is set.
    ''' </summary>
    Public Property IsCYTEREL() As Boolean
        Get
            Return _IsCYTEREL
        End Get
        Set(ByVal value As Boolean)
            _IsCYTEREL = value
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
    Public Property MemberName() As String
        Get
            Return _MemberName
        End Get
        Set(ByVal Value As String)
            _MemberName = Value
        End Set
    End Property
End Class
