' Defines the content record that DAL2 maps to a table. It holds one module's live content and
' teaser beside pending new versions, plus an approval flag, notes, and who submitted, updated and
' approved it. Every property is a plain getter and setter over a private field with no checks, so
' keeping current and new values consistent is left to callers.
Imports System
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Web.Caching

''' <summary>
''' Mapped to table CYTEREL_Content, cached for 20 minutes under CYTEREL_Content and scoped by PortalID.
''' ModuleID is the primary key, so the table holds at most one row per module ID.
''' </summary>
<TableName("CYTEREL_Content")> _
<PrimaryKey("ModuleID", AutoIncrement:=False)> _
<Cacheable("CYTEREL_Content", CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class Content
    ''' <summary>
    ''' The database does not generate this key, so the caller must set ModuleID before Insert. A
    ''' new instance starts at 0.
    ''' </summary>
    Private _ModuleID As Integer
    Private _PortalID As Integer
    ''' <summary>
    ''' currentContent and currentTeaser pair with newContent and newTeaser, and nothing in this
    ''' class copies one into the other.
    ''' </summary>
    Private _currentContent As String
    Private _newContent As String
    Private _currentTeaser As String
    Private _newTeaser As String
    ''' <summary>
    ''' needsApproval starts False on a new instance, since Boolean fields default to False.
    ''' </summary>
    Private _needsapproval As Boolean
    Private _notes As String
    ''' <summary>
    ''' Each audit step pairs an Integer ID with a nullable date. On a new instance an unset step
    ''' shows as ID 0 with date Nothing, rather than Date.MinValue. For example, content submitted
    ''' but never approved still has approvedByID 0 and approvedByDate Nothing.
    ''' </summary>
    Private _submittedByID As Integer
    Private _submittedByDate As Nullable(Of DateTime)
    Private _updatedByID As Integer
    Private _updatedByDate As Nullable(Of DateTime)
    Private _approvedByID As Integer
    Private _approvedByDate As Nullable(Of DateTime)

    Public Property ModuleID() As Integer
        Get
            Return Me._ModuleID
        End Get
        Set(value As Integer)
            Me._ModuleID = value
        End Set
    End Property
    ''' <summary>
    ''' This is the scope column named in the class attributes, and it is set by the caller like
    ''' every other field.
    ''' </summary>
    Public Property PortalID As Integer
        Get
            Return Me._PortalID
        End Get
        Set(value As Integer)
            Me._PortalID = value
        End Set
    End Property
    Public Property currentContent As String
        Get
            Return Me._currentContent
        End Get
        Set(value As String)
            Me._currentContent = value
        End Set
    End Property
    Public Property newContent As String
        Get
            Return Me._newContent
        End Get
        Set(value As String)
            Me._newContent = value
        End Set
    End Property
    Public Property currentTeaser As String
        Get
            Return Me._currentTeaser
        End Get
        Set(value As String)
            Me._currentTeaser = value
        End Set
    End Property
    Public Property newTeaser As String
        Get
            Return Me._newTeaser
        End Get
        Set(value As String)
            Me._newTeaser = value
        End Set
    End Property
    Public Property needsApproval As Boolean
        Get
            Return Me._needsapproval
        End Get
        Set(value As Boolean)
            Me._needsapproval = value
        End Set
    End Property
    Public Property notes As String
        Get
            Return Me._notes
        End Get
        Set(value As String)
            Me._notes = value
        End Set
    End Property
    Public Property submittedByID As Integer
        Get
            Return Me._submittedByID
        End Get
        Set(value As Integer)
            Me._submittedByID = value
        End Set
    End Property
    Public Property submittedByDate As Nullable(Of DateTime)
        Get
            Return Me._submittedByDate
        End Get
        Set(value As Nullable(Of DateTime))
            Me._submittedByDate = value
        End Set
    End Property
    Public Property updatedByID As Integer
        Get
            Return Me._updatedByID
        End Get
        Set(value As Integer)
            Me._updatedByID = value
        End Set
    End Property
    Public Property updatedByDate As Nullable(Of DateTime)
        Get
            Return Me._updatedByDate
        End Get
        Set(value As Nullable(Of DateTime))
            Me._updatedByDate = value
        End Set
    End Property
    Public Property approvedByID As Integer
        Get
            Return Me._approvedByID
        End Get
        Set(value As Integer)
            Me._approvedByID = value
        End Set
    End Property
    Public Property approvedByDate As Nullable(Of DateTime)
        Get
            Return Me._approvedByDate
        End Get
        Set(value As Nullable(Of DateTime))
            Me._approvedByDate = value
        End Set
    End Property
End Class
