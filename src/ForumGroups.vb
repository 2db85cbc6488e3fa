Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations
''' <summary>
''' Maps the CYTERELForum_Groups table. GroupID is marked as assigned by the database on insert. Reads
''' are cached for 20 minutes under "CYTERELForumGroups" and scoped by PortalID, so a scoped get returns
''' one portal's groups.
''' </summary>
<TableName("CYTERELForum_Groups")>
<PrimaryKey("GroupID", AutoIncrement:=True)>
<Cacheable("CYTERELForumGroups", CacheItemPriority.Normal, 20)>
<Scope("PortalID")>
Public Class ForumGroups
#Region "Private Members"

    Private _GroupID As Integer
    Private _PortalID As Integer
    Private _GroupName As String
    Private _GroupDescription As String
    Private _sortOrder As Integer

#End Region

    Public Property GroupID() As Integer
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As Integer)
            _GroupID = Value
        End Set
    End Property
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property
    Public Property GroupName() As String
        Get
            Return _GroupName
        End Get
        Set(ByVal Value As String)
            _GroupName = Value
        End Set
    End Property
    Public Property GroupDescription() As String
        Get
            Return _GroupDescription
        End Get
        Set(ByVal Value As String)
            _GroupDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' SortOrder defaults to zero. Groups saved without one share that value, and their relative
    ''' order is not fixed by it.
    ''' </summary>
    Public Property sortOrder() As Integer
        Get
            Return _sortOrder
        End Get
        Set(ByVal Value As Integer)
            _sortOrder = Value
        End Set
    End Property


End Class
