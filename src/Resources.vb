' Defines the resource record that DAL2 maps to a table and that ResourcesController reads and
' writes. Every property is a plain getter and setter over a private field, with no checks or
' conversions. Each resource points at a category by ID and carries two separate display flags
' that the controller's filter methods query on.
Imports System
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Web.Caching

''' <summary>
''' Mapped by DAL2 to table CYTEREL_Resources with an identity key, so Insert fills resourceID from
''' the database. Repository reads are cached for 20 minutes under CYTEREL_Resources, and Scope
''' names PortalID as the column the repository partitions rows and cache by.
''' </summary>
<TableName("CYTEREL_Resources")> _
<PrimaryKey("resourceID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_Resources", CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class Resources
    Private _resourceID As Integer
    Private _PortalID As Integer
    Private _ModuleID As Integer
    ''' <summary>
    ''' Holds a ResourcesCategories key, and ResourcesController's category lookups filter on the
    ''' CategoryID column.
    ''' </summary>
    Private _categoryID As Integer
    Private _Type As String
    Private _Content As String
    ''' <summary>
    ''' Exposed through the bracketed property [FileName]. The brackets only escape the identifier,
    ''' so DAL2 still sees the name FileName.
    ''' </summary>
    Private _FileName As String
    Private _Title As String
    Private _Description As String
    ''' <summary>
    ''' DateAdded and DateUpdated are plain Dates, so each holds Date.MinValue until set. AddedBy
    ''' and UpdatedBy hold 0 until set.
    ''' </summary>
    Private _DateAdded As Date
    Private _AddedBy As Integer
    Private _DateUpdated As Date
    Private _UpdatedBy As Integer
    Private _dSource As String
    ''' <summary>
    ''' displayCYTEREL and displayGPI are independent, so a resource can be flagged for both, either
    ''' or neither. Both start False.
    ''' </summary>
    Private _displayCYTEREL As Boolean
    Private _displayGPI As Boolean

    ''' <summary>
    ''' Read this back after Insert to learn the new key.
    ''' </summary>
    Public Property resourceID As Integer
        Get
            Return Me._resourceID
        End Get
        Set(value As Integer)
            Me._resourceID = value
        End Set
    End Property
    Public Property ModuleID As Integer
        Get
            Return Me._ModuleID
        End Get
        Set(value As Integer)
            Me._ModuleID = value
        End Set
    End Property
    Public Property categoryID As Integer
        Get
            Return Me._categoryID
        End Get
        Set(value As Integer)
            Me._categoryID = value
        End Set
    End Property
    Public Property PortalID As Integer
        Get
            Return Me._PortalID
        End Get
        Set(value As Integer)
            Me._PortalID = value
        End Set
    End Property
    ''' <summary>
    ''' A free-form string, with no fixed set of values enforced here.
    ''' </summary>
    Public Property Type As String
        Get
            Return Me._Type
        End Get
        Set(value As String)
            Me._Type = value
        End Set
    End Property
    Public Property Content As String
        Get
            Return Me._Content
        End Get
        Set(value As String)
            Me._Content = value
        End Set
    End Property
    Public Property Title As String
        Get
            Return Me._Title
        End Get
        Set(value As String)
            Me._Title = value
        End Set
    End Property
    Public Property Description As String
        Get
            Return Me._Description
        End Get
        Set(value As String)
            Me._Description = value
        End Set
    End Property
    Public Property [FileName] As String
        Get
            Return Me._FileName
        End Get
        Set(value As String)
            Me._FileName = value
        End Set
    End Property
    Public Property DateUpdated() As Date
        Get
            Return Me._DateUpdated
        End Get
        Set(value As Date)
            Me._DateUpdated = value
        End Set
    End Property

    Public Property UpdatedBy As Integer
        Get
            Return Me._UpdatedBy
        End Get
        Set(value As Integer)
            Me._UpdatedBy = value
        End Set
    End Property
    Public Property DateAdded() As Date
        Get
            Return Me._DateAdded
        End Get
        Set(value As Date)
            Me._DateAdded = value
        End Set
    End Property
    Public Property AddedBy As Integer
        Get
            Return Me._AddedBy
        End Get
        Set(value As Integer)
            Me._AddedBy = value
        End Set
    End Property
    Public Property dSource As String
        Get
            Return Me._dSource
        End Get
        Set(value As String)
            Me._dSource = value
        End Set
    End Property
    ''' <summary>
    ''' ResourcesController.GetResourcesByCategoryIDAndDisplayCYTEREL binds a Boolean against this
    ''' column. For example, category 3 with True returns only the rows in category 3 that are
    ''' flagged here.
    ''' </summary>
    Public Property displayCYTEREL As Boolean
        Get
            Return Me._displayCYTEREL
        End Get
        Set(value As Boolean)
            Me._displayCYTEREL = value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as displayCYTEREL and is queried by
    ''' GetResourcesByCategoryIDAndDisplayGPI.
    ''' </summary>
    Public Property displayGPI As Boolean
        Get
            Return Me._displayGPI
        End Get
        Set(value As Boolean)
            Me._displayGPI = value
        End Set
    End Property

End Class
