#Region " Imports "

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports System.Web.Caching

#End Region

''' <summary>
''' The Scope is memberID, so scoped Get calls and their cache entries are keyed per member and
''' not per change.
''' </summary>
<TableName("CYTEREL_frachisee_changes")>
<PrimaryKey("changedID", AutoIncrement:=True)>
<Cacheable("CYTERELFranchiseeChanges", CacheItemPriority.Normal, 20)>
<Scope("memberID")>
Public Class FranchiseeChanges
#Region " Private Members "
    ''' <summary>
    ''' Holds 0 on a new instance. Because the primary key is marked AutoIncrement, the database
    ''' supplies the stored value, not this class.
    ''' </summary>
    Private _changedID As Integer
    ''' <summary>
    ''' This is not nullable, so an unset change date reads as DateTime.MinValue.
    ''' </summary>
    Private _DateChanged As DateTime
    ''' <summary>
    ''' As the Scope column, this decides which member's scoped reads and cache entry include the
    ''' row. It holds 0 until a caller sets it, so set it before saving.
    ''' </summary>
    Private _memberID As Integer
    ''' <summary>
    ''' The four text fields default to Nothing on a new instance and are kept exactly as assigned,
    ''' since no property in this class checks length, emptiness or format.
    ''' </summary>
    Private _PortalName As String
    Private _FranchiseeName As String
    Private _ProfileSection As String
    Private _Changes As String
#End Region
#Region " Constructors "
    ''' <summary>
    ''' Stored rows become objects by creating an empty instance and then setting each property, so
    ''' keep this parameterless constructor public and free of required arguments.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region
#Region " Public Properties "
    Public Property changedID() As Integer
        Get
            Return _changedID
        End Get
        Set(ByVal Value As Integer)
            _changedID = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing in this class stamps the time of a change, so whoever records a change must assign
    ''' this before saving it.
    ''' </summary>
    Public Property DateChanged() As DateTime
        Get
            Return _DateChanged
        End Get
        Set(ByVal Value As DateTime)
            _DateChanged = Value
        End Set
    End Property
    Public Property memberID() As Integer
        Get
            Return _memberID
        End Get
        Set(ByVal Value As Integer)
            _memberID = Value
        End Set
    End Property
    Public Property PortalName() As String
        Get
            Return _PortalName
        End Get
        Set(ByVal Value As String)
            _PortalName = Value
        End Set
    End Property
    Public Property FranchiseeName() As String
        Get
            Return _FranchiseeName
        End Get
        Set(ByVal Value As String)
            _FranchiseeName = Value
        End Set
    End Property
    Public Property ProfileSection() As String
        Get
            Return _ProfileSection
        End Get
        Set(ByVal Value As String)
            _ProfileSection = Value
        End Set
    End Property
    ''' <summary>
    ''' No property carries a column attribute, so each maps to the table column of the same name,
    ''' and renaming a property detaches it from its column.
    ''' </summary>
    Public Property Changes() As String
        Get
            Return _Changes
        End Get
        Set(ByVal Value As String)
            _Changes = Value
        End Set
    End Property
#End Region
End Class
