' Stores and queries ForumRead rows, keyed by user, forum and thread, through the DNN data layer,
' and each method uses its own disposable data context. Rows are looked up by key, by user and
' forum, or by user, forum and thread. DeleteForumReadByID passes the key lookup's result to the
' delete.
#Region " Imports "

Imports DotNetNuke.Common.Utilities.XmlUtils
Imports System.Collections.Generic
Imports DotNetNuke.Common.Utilities
Imports System.Data
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Common
Imports DotNetNuke.Data

#End Region

Public Class ForumReadController
    ''' <summary>
    ''' Looks the read mark up by its ID, or returns Nothing when there is none.
    ''' </summary>
    Public Function GetForumRead(ByVal _ID As Integer) As ForumRead
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of ForumRead)().GetById(Of Integer)(_ID)
        End Using
    End Function
    Public Function GetForumReads() As IEnumerable(Of ForumRead)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of ForumRead)().Get()
        End Using
    End Function
    Public Function GetForumReadByUserIDForumIDThreadID(ByVal _userID As Integer, ByVal _forumID As Integer, ByVal _threadID As Integer) As ForumRead
        Using db As IDataContext = DataContext.Instance()
            ' All three columns must match, and FirstOrDefault keeps one row. The result is
            ' Nothing when the user has no mark for that thread in that forum.
            Return db.ExecuteQuery(Of ForumRead)(CommandType.Text, "WHERE UserID = @0 AND ForumID = @1 AND ThreadID = @2", _userID, _forumID, _threadID).FirstOrDefault
        End Using
    End Function
    Public Function GetForumReadByUserIDForumID(ByVal _userID As Integer, ByVal _forumID As Integer) As IEnumerable(Of ForumRead)
        Using db As IDataContext = DataContext.Instance()
            ' Without the thread filter this returns every mark the user has in the forum, one
            ' item per matching row, or an empty sequence.
            Return db.ExecuteQuery(Of ForumRead)(CommandType.Text, "WHERE UserID = @0 AND ForumID = @1", _userID, _forumID)
        End Using

    End Function

    Public Sub CreateForumRead(ByVal t As ForumRead)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumRead)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteForumRead(ByVal t As ForumRead)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumRead)().Delete(t)
        End Using
    End Sub

    Public Sub DeleteForumReadByID(ByVal _id As Integer)
        Dim t As ForumRead = GetForumRead(_id)
        DeleteForumRead(t)
    End Sub

    Public Sub UpdateForumRead(ByVal t As ForumRead)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumRead)().Update(t)
        End Using
    End Sub
End Class
