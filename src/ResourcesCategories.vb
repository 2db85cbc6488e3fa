' Defines the resource category record that DAL2 maps to a table. A category can point at a parent
' category by ID, and ResourcesController looks up resources by a category's ID.
Imports System
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Web.Caching

''' <summary>
''' Mapped to table CYTEREL_Resources_Categories with an identity key. Cached for 20 minutes under
''' CYTEREL_ResourcesCategories, a key spelled differently from the table name. Scope names PortalID
''' as the partition column.
''' </summary>
<TableName("CYTEREL_Resources_Categories")> _
<PrimaryKey("categoryID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_ResourcesCategories", CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class ResourcesCategories
    ''' <summary>
    ''' Identity key, filled by Insert.
    ''' </summary>
    Private _categoryID As Integer
    Private _PortalID As Integer
    Private _ModuleID As Integer
    ''' <summary>
    ''' Held as an Integer, although the parentCategory property exposes it as a String through
    ''' implicit conversion.
    ''' </summary>
    Private _parentCategory As Integer
    Private _categoryName As String
    Private _dSource As String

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
    Public Property ModuleID As Integer
        Get
            Return Me._ModuleID
        End Get
        Set(value As Integer)
            Me._ModuleID = value
        End Set
    End Property

    ''' <summary>
    ''' The getter turns the integer into text and the setter parses text back, so 5 reads as "5"
    ''' and setting "7" stores 7. A non-numeric string such as "abc" throws InvalidCastException.
    ''' </summary>
    Public Property parentCategory As String
        Get
            Return Me._parentCategory
        End Get
        Set(value As String)
            Me._parentCategory = value
        End Set
    End Property
    Public Property categoryName As String
        Get
            Return Me._categoryName
        End Get
        Set(value As String)
            Me._categoryName = value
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


End Class
