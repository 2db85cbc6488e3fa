' Defines the ForumThreads entity over CYTERELForum_Threads and a controller over it. Reads select
' by key, by forum, by ParentThread, by forum and parent together, by text match on subject and
' body, or through a stored procedure that also takes a user. Every method opens and disposes its
' own data context. The bulk deletes call the single-item delete once per thread, so each row is
' removed in a separate context with no surrounding transaction.
Imports System
Imports System.Data
Imports System.Web.Caching

Imports System.Collections.Generic

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps CYTERELForum_Threads, and the database assigns ThreadID on insert. Because the entity is
''' scoped by ForumID, scoped repository reads and the list cached under "CYTERELForumThreads" for
''' 20 minutes cover one forum. Property names map to columns.
''' </summary>
<TableName("CYTERELForum_Threads")> _
 <PrimaryKey("ThreadID", AutoIncrement:=True)> _
 <Cacheable("CYTERELForumThreads", CacheItemPriority.Normal, 20)> _
 <Scope("ForumID")>
Public Class ForumThreads
    Private _ThreadID As Integer
    Public Property ThreadID() As Integer
        Get
            Return _ThreadID
        End Get
        Set(ByVal Value As Integer)
            _ThreadID = Value
        End Set
    End Property

    ''' <summary>
    ''' The value that GetForumThreadsByParentThread, GetForumThreadsFind and the unread-threads
    ''' procedure select on.
    ''' </summary>
    Private _ParentThread As Integer
    Public Property ParentThread() As Integer
        Get
            Return _ParentThread
        End Get
        Set(ByVal Value As Integer)
            _ParentThread = Value
        End Set
    End Property

    Private _ForumID As Integer
    Public Property ForumID() As Integer
        Get
            Return _ForumID
        End Get
        Set(ByVal Value As Integer)
            _ForumID = Value
        End Set
    End Property

    Private _isLocked As Boolean
    Public Property IsLocked() As Boolean
        Get
            Return _isLocked
        End Get
        Set(ByVal Value As Boolean)
            _isLocked = Value
        End Set
    End Property

    Private _isPinned As Boolean
    Public Property IsPinned() As Boolean
        Get
            Return _isPinned
        End Get
        Set(ByVal Value As Boolean)
            _isPinned = Value
        End Set
    End Property

    Private _views As Integer
    Public Property Views() As Integer
        Get
            Return _views
        End Get
        Set(ByVal Value As Integer)
            _views = Value
        End Set
    End Property

    Private _replies As Integer
    Public Property Replies() As Integer
        Get
            Return _replies
        End Get
        Set(ByVal Value As Integer)
            _replies = Value
        End Set
    End Property

    Private _lastPostedBy As Integer
    Public Property LastPostedBy() as Integer
        Get
            Return _lastPostedBy
        End Get
        Set(ByVal Value as Integer)
            _lastPostedBy = Value
        End Set
    End Property

    Private _lastPostedDate As Date
    Public Property LastPostedDate() As Date
        Get
            Return _lastPostedDate
        End Get
        Set(ByVal Value As Date)
            _lastPostedDate = Value
        End Set
    End Property

    Private _UserID As Integer
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Integer)
            _UserID = Value
        End Set
    End Property

    Private _activeThread As Boolean
    Public Property activeThread() As Boolean
        Get
            Return _activeThread
        End Get
        Set(ByVal Value As Boolean)
            _activeThread = Value
        End Set
    End Property

    Private _threadDate As Date
    Public Property ThreadDate() As Date
        Get
            Return _threadDate
        End Get
        Set(ByVal Value As Date)
            _threadDate = Value
        End Set
    End Property

    Private _threadSubject As String
    Public Property ThreadSubject() As String
        Get
            Return _threadSubject
        End Get
        Set(ByVal Value As String)
            _threadSubject = Value
        End Set
    End Property

    Private _threadBody As String
    Public Property ThreadBody() As String
        Get
            Return _threadBody
        End Get
        Set(ByVal Value As String)
            _threadBody = Value
        End Set
    End Property

    Private _threadImage As String
    Public Property threadImage() As String
        Get
            Return _threadImage
        End Get
        Set(ByVal Value As String)
            _threadImage = Value
        End Set
    End Property

    Private _updatedBy As Integer
    Public Property UpdatedBy() As Integer
        Get
            Return _updatedBy
        End Get
        Set(ByVal value As Integer)
            _updatedBy = value
        End Set
    End Property

    Private _updatedDate As Date
    Public Property UpdatedDate() As Date
        Get
            Return _updatedDate
        End Get
        Set(ByVal value As Date)
            _updatedDate = value
        End Set
    End Property
End Class

Public Class ForumThreadsController

    ''' <summary>
    ''' Returns every thread in the table, across all forums.
    ''' </summary>
    Public Function GetForumThreadss() As IEnumerable(Of ForumThreads)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of ForumThreads)()
            Return rep.Get()
        End Using
    End Function

    Public Function GetForumThreads(ByVal _threadID As Integer) As ForumThreads
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of ForumThreads)()
            ' Nothing when no thread has that ThreadID.
            Return rep.GetById(_threadID)
        End Using
    End Function

    Public Function GetForumThreadsByForumID(ByVal _forumID As Integer) As IEnumerable(Of ForumThreads)
        Using ctx As IDataContext = DataContext.Instance()
            ' The text starts at WHERE, so the data layer adds the select over
            ' CYTERELForum_Threads. @0 binds to _forumID.
            Return ctx.ExecuteQuery(Of ForumThreads)(CommandType.Text,
                                      "WHERE forumID = @0 ", _forumID)
        End Using
    End Function

    Public Function GetForumThreadsByParentThread(ByVal _parentThread As Integer) As IEnumerable(Of ForumThreads)
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of ForumThreads)(CommandType.Text, "WHERE ParentThread = @0 ", _parentThread)
        End Using
    End Function

    ''' <summary>
    ''' Matches with SQL LIKE, so the caller supplies any wildcards. For example, "%loan%" finds
    ''' subjects that contain loan, while "loan" matches only that exact text. A term passed as
    ''' Nothing reaches the query as NULL, which makes its OR clause true and drops that filter.
    ''' With both terms Nothing, every thread is returned, newest threadDate first. Each placeholder
    ''' appears twice and binds the same argument both times.
    ''' </summary>
    Public Function GetForumThreadsSearchThreads(_strSubject As String, _strBody As String) As IEnumerable(Of ForumThreads)
        Using _context As IDataContext = DataContext.Instance
            Return _context.ExecuteQuery(Of ForumThreads)(CommandType.Text, "WHERE (threadSubject LIKE @0 OR @0 IS NULL) And (threadBody Like @1 Or @1 Is NULL) ORDER BY threadDate DESC", _strSubject, _strBody)
        End Using
    End Function

    Public Function GetForumThreadsGetUnReadThreads(_forumID As Integer, _parentThread As Integer, _userID As Integer) As IEnumerable(Of ForumThreads)
        Using _context As IDataContext = DataContext.Instance
            ' Passes the three values to the stored procedure as named SqlParameter objects rather
            ' than by position. The rows the procedure returns are mapped onto ForumThreads.
            Return _context.ExecuteQuery(Of ForumThreads)(CommandType.StoredProcedure, "_CYTERELForum_Threads_GetUnReadThreads", New SqlClient.SqlParameter("@ForumID", _forumID), New SqlClient.SqlParameter("@ParentThreadID", _parentThread), New SqlClient.SqlParameter("@UserID", _userID))
        End Using
    End Function

    Public Function GetForumThreadsFind(_forumID As Integer, _parentThread As Integer) As IEnumerable(Of ForumThreads)
        Using _context As IDataContext = DataContext.Instance
            ' Both conditions must hold. For example, forum 3 with parent 0 returns only the rows
            ' whose ForumId is 3 and whose ParentThread is 0.
            Return _context.ExecuteQuery(Of ForumThreads)(CommandType.Text, "WHERE ForumId = @0 AND ParentThread = @1", _forumID, _parentThread)
        End Using
    End Function

    Public Sub CreateForumThreads(ByVal t As ForumThreads)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of ForumThreads)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteForumThreads(t As ForumThreads)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of ForumThreads)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Deletes the items one at a time, each in its own context. If one delete throws, the earlier
    ''' ones stay deleted and the rest are not attempted.
    ''' </summary>
    Public Sub DeleteForumThreads(ByVal t As IEnumerable(Of ForumThreads))
        For Each f In t
            DeleteForumThreads(f)
        Next
    End Sub

    ''' <summary>
    ''' The lookup and the delete run in separate contexts.
    ''' </summary>
    Public Sub DeleteForumThreadsByThreadID(ByVal _threadID As Integer)
        Dim ForumThreads = GetForumThreads(_threadID)
        DeleteForumThreads(ForumThreads)
    End Sub

    Public Sub DeleteForumThreadsByForumID(ByVal _forumID As Integer)
        ' Reads the forum's threads first, then deletes them row by row. A thread whose ForumID is
        ' different is left alone, even if its ParentThread holds the ID of a thread in this
        ' forum.
        Dim threads = GetForumThreadsByForumID(_forumID)
        For Each f In threads
            DeleteForumThreads(f)
        Next
    End Sub

    ''' <summary>
    ''' Finds the row to change by t.ThreadID.
    ''' </summary>
    Public Sub UpdateForumThreads(ByVal t As ForumThreads)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of ForumThreads)()
            rep.Update(t)
        End Using
    End Sub
End Class
