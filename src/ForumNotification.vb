Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations
''' <summary>
''' Maps the CYTERELForum_Notification table. Each row links a UserID to a ThreadID with a CreatedDate.
''' NotificationID is marked as assigned by the database on insert. Reads are cached for 20 minutes
''' under "CYTERELForumNotification".
''' </summary>
<TableName("CYTERELForum_Notification")>
<PrimaryKey("NotificationID", AutoIncrement:=True)>
<Cacheable("CYTERELForumNotification", CacheItemPriority.Normal, 20)>
<Scope("ThreadID")>
Public Class ForumNotification
#Region "Private Members"

    Private _NotificationID As Integer
    Private _ThreadID As Integer
    Private _UserID As Integer
    Private _createdDate As DateTime

#End Region

    Public Property NotificationID() As Integer
        Get
            Return _NotificationID
        End Get
        Set(ByVal Value As Integer)
            _NotificationID = Value
        End Set
    End Property
    Public Property ThreadID() As Integer
        Get
            Return _ThreadID
        End Get
        Set(ByVal Value As Integer)
            _ThreadID = Value
        End Set
    End Property
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Integer)
            _UserID = Value
        End Set
    End Property
    Public Property CreatedDate() As DateTime
        Get
            Return _createdDate
        End Get
        Set(ByVal Value As DateTime)
            ' CreatedDate is a value type and reads as DateTime.MinValue until set.
            _createdDate = Value
        End Set
    End Property


End Class
