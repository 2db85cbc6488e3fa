Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations
''' <summary>
''' Maps the CYTERELForum_Read table. Each row ties a userID, forumID and threadID to a lastViewed time.
''' Reads are cached for 20 minutes under "CYTERELForumRead" and scoped by forumID, so a fresh read mark
''' may take that long to show.
''' </summary>
<TableName("CYTERELForum_Read")>
<PrimaryKey("ID", AutoIncrement:=True)>
<Cacheable("CYTERELForumRead", CacheItemPriority.Normal, 20)>
<Scope("forumID")>
Public Class ForumRead
#Region "Private Members"

    Private _ID As Integer
    Private _userID As Integer
    Private _forumID As Integer
    Private _threadID As Integer
    Private _lastViewed As DateTime

#End Region

    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property
    Public Property userID() As Integer
        Get
            Return _userID
        End Get
        Set(ByVal Value As Integer)
            _userID = Value
        End Set
    End Property
    Public Property forumID() As Integer
        Get
            Return _forumID
        End Get
        Set(ByVal Value As Integer)
            _forumID = Value
        End Set
    End Property
    Public Property threadID() As Integer
        Get
            Return _threadID
        End Get
        Set(ByVal Value As Integer)
            _threadID = Value
        End Set
    End Property
    ''' <summary>
    ''' LastViewed is a value type and reads as DateTime.MinValue until set.
    ''' </summary>
    Public Property lastViewed() As DateTime
        Get
            Return _lastViewed
        End Get
        Set(ByVal Value As DateTime)
            _lastViewed = Value
        End Set
    End Property


End Class
