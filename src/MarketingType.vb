' Maps a marketing type onto the CYTEREL_Marketing_Type table for the DNN data layer. The
' attributes name the table, key, cache settings and scope, and the properties carry one row's
' columns.
Imports DotNetNuke.Common.Utilities.XmlUtils
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports System.Web.Caching

''' <summary>
''' TypeID is both the auto-increment key and the scope column, so a scoped Get with a TypeID value
''' matches at most one row. The cacheable setting keeps results for 20 minutes at normal priority
''' under the MarketingType key.
''' </summary>
<TableName("CYTEREL_Marketing_Type")> _
<PrimaryKey("TypeID", AutoIncrement:=True)> _
<Cacheable("MarketingType", CacheItemPriority.Normal, 20)> _
<Scope("TypeID")> _
Public Class MarketingType
#Region " Private Members "
    Private _TypeID As Integer
    Private _Name As String
    ''' <summary>
    ''' Active is the column that GetMarketingTypeByActive filters on.
    ''' </summary>
    Private _Active As Boolean
    Private _CreatedDate As DateTime
    Private _CreatedByUser As Integer
    ''' <summary>
    ''' The created and last-updated fields are stored as given, and nothing in this class sets
    ''' them, so callers fill them before an insert or update.
    ''' </summary>
    Private _LastUpdatedDate As DateTime
    Private _LastUpdatedByUser As Integer
#End Region
#Region " Constructors "

    Public Sub New()
    End Sub

#End Region

#Region " Public Properties "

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

    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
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
