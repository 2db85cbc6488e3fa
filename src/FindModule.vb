' Holds one row of the FindModule table for the DotNetNuke data layer, keyed on ModuleID, which is
' marked as assigned by the database on insert. Reads are cached for 20 minutes under "FindModule"
' and scoped by PortalID, so a scoped get returns one portal's modules. Each property reads and
' writes its own private field with no checks.
Imports System
Imports System.Web.Caching
Imports DotNetNuke.ComponentModel.DataAnnotations

<TableName("FindModule")>
<PrimaryKey("ModuleID", AutoIncrement:=True)>
<Cacheable("FindModule", CacheItemPriority.Normal, 20)>
<Scope("PortalID")>
Public Class FindModule
#Region "Private Members"

    Private _ModuleID As Integer
    Private _ModuleDefID As Integer
    Private _ModuleTitle As String
    ''' <summary>
    ''' The Boolean fields start False, so a new instance counts as not on all tabs, not deleted and
    ''' not inheriting view permissions until they are set.
    ''' </summary>
    Private _AllTabs As Boolean
    Private _IsDeleted As Boolean
    Private _InheritViewPermissions As Boolean
    Private _Header As String
    Private _Footer As String
    ''' <summary>
    ''' StartDate and EndDate are plain DateTime values, so an unset one holds DateTime.MinValue
    ''' rather than Nothing, and nothing checks that StartDate comes before EndDate.
    ''' </summary>
    Private _StartDate As DateTime
    Private _EndDate As DateTime
    Private _PortalID As Integer
#End Region

    Public Property ModuleID() As Integer
        Get
            Return _ModuleID
        End Get
        Set(ByVal Value As Integer)
            _ModuleID = Value
        End Set
    End Property
    Public Property ModuleDefID() As Integer
        Get
            Return _ModuleDefID
        End Get
        Set(ByVal Value As Integer)
            _ModuleDefID = Value
        End Set
    End Property
    ''' <summary>
    ''' PortalID only scopes reads; ModuleID alone is the key that single-row updates and deletes
    ''' match on.
    ''' </summary>
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    Public Property ModuleTitle() As String
        Get
            Return _ModuleTitle
        End Get
        Set(ByVal Value As String)
            _ModuleTitle = Value
        End Set
    End Property
    Public Property AllTabs() As Boolean
        Get
            Return _AllTabs
        End Get
        Set(ByVal Value As Boolean)
            _AllTabs = Value
        End Set
    End Property
    Public Property IsDeleted() As Boolean
        Get
            Return _IsDeleted
        End Get
        Set(ByVal Value As Boolean)
            _IsDeleted = Value
        End Set
    End Property
    Public Property InheritViewPermissions() As Boolean
        Get
            Return _InheritViewPermissions
        End Get
        Set(ByVal Value As Boolean)
            _InheritViewPermissions = Value
        End Set
    End Property
    Public Property Header() As String
        Get
            Return _Header
        End Get
        Set(ByVal Value As String)
            _Header = Value
        End Set
    End Property
    Public Property Footer() As String
        Get
            Return _Footer
        End Get
        Set(ByVal Value As String)
            _Footer = Value
        End Set
    End Property
    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal Value As Date)
            _StartDate = Value
        End Set
    End Property
    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal Value As Date)
            _EndDate = Value
        End Set
    End Property
End Class
