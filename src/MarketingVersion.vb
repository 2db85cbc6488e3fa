' Maps one marketing version, an HTML body with a type value, onto the CYTEREL_Marketing_Version
' table for the DNN data layer. The attributes name the table, the auto-increment key, the cache
' settings and the scope, and each property stores one column in its backing field.
Imports DotNetNuke.Common.Utilities.XmlUtils
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports System.Web.Caching

''' <summary>
''' VersionID is the key but TypeID is the scope. A scoped Get therefore returns every version of a
''' type, while GetById returns the one version with a given VersionID. Results are cacheable for 20
''' minutes at normal priority.
''' </summary>
<TableName("CYTEREL_Marketing_Version")>
<PrimaryKey("VersionID", AutoIncrement:=True)>
<Cacheable("MarketingVersion", CacheItemPriority.Normal, 20)>
<Scope("TypeID")>
Public Class MarketingVersion
#Region " Private Members "
    Private _VersionID As Integer
    ''' <summary>
    ''' TypeID holds the type value used both by the scope and as the first filter in
    ''' GetMarketingVersionByTypeIDActiveIsCYTEREL.
    ''' </summary>
    Private _TypeID As Integer
    Private _Name As String
    ''' <summary>
    ''' HTMLContent holds the version's body as a string, and the class stores it exactly as set.
    ''' </summary>
    Private _HTMLContent As String
    ''' <summary>
    ''' Active and IsCYTEREL are both filters in GetMarketingVersionByTypeIDActiveIsCYTEREL,
    ''' so changing either one moves a version in or out of that result.
    ''' </summary>
    Private _Active As Boolean
    Private _IsCYTEREL As Boolean
    ''' <summary>
    ''' The audit fields are plain values that nothing in this class fills, so callers set them
    ''' before Insert or Update.
    ''' </summary>
    Private _CreatedDate As DateTime
    Private _CreatedByUser As Integer
    Private _LastUpdatedDate As DateTime
    Private _LastUpdatedByUser As Integer
#End Region
#Region " Constructors "

    Public Sub New()
    End Sub

#End Region

#Region " Public Properties "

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
#End Region

End Class
