' Manages ForumNotification rows through the DNN data layer, and each method opens and disposes
' its own data context. Rows are looked up by key, by thread alone, or by thread and user
' together. SaveForumNotification builds an upsert on top of UpdateForumNotification and
' CreateForumNotification.
#Region " Imports "

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports DotNetNuke.Data
Imports System.Collections.Generic
Imports System.Data

#End Region

Public Class ForumNotificationController
    Public Function GetForumNotifications() As IEnumerable(Of ForumNotification)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of ForumNotification)().Get()
        End Using
    End Function
    Public Function GetForumNotification(_notificationID As Integer) As ForumNotification
        Using db As IDataContext = DataContext.Instance()
            ' GetById looks the row up by the class's primary key and returns Nothing when none
            ' matches.
            Return db.GetRepository(Of ForumNotification)().GetById(Of Integer)(_notificationID)
        End Using
    End Function
    Public Function GetForumNotificationByThreadIDUserID(_threadID As Integer, _userID As Integer) As IEnumerable(Of ForumNotification)
        Using db As IDataContext = DataContext.Instance()
            ' Both filters must match, so the sequence holds only that user's rows on that thread.
            ' It is a sequence rather than one item, so every row for the pair comes back.
            Return db.ExecuteQuery(Of ForumNotification)(CommandType.Text, "WHERE threadID = @0 AND userID = @1", _threadID, _userID)
        End Using

    End Function
    Public Function GetForumNotificationsByThreadID(_threadID As Integer) As IEnumerable(Of ForumNotification)
        Using db As IDataContext = DataContext.Instance()
            ' Returns every notification row for the thread, whatever the user; for example, three
            ' users on thread 12 give three rows.
            Return db.ExecuteQuery(Of ForumNotification)(CommandType.Text, "WHERE threadID = @0 ", _threadID)
        End Using

    End Function
    ''' <summary>
    ''' Insert adds t as a new row, and SaveForumNotification falls through to this method when the
    ''' update fails.
    ''' </summary>
    Public Sub CreateForumNotification(ByVal t As ForumNotification)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumNotification)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteForumNotification(ByVal t As ForumNotification)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumNotification)().Delete(t)
        End Using
    End Sub
    Public Sub DeleteForumNotificationByNotificationID(ByVal _notificationID As Integer)
        Dim t As ForumNotification = GetForumNotification(_notificationID)
        DeleteForumNotification(t)
    End Sub
    Public Sub UpdateForumNotification(ByVal t As ForumNotification)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumNotification)().Update(t)
        End Using
    End Sub
    ''' <summary>
    ''' Update is tried first. When no row has the key, it throws InvalidOperationException,
    ''' which leads to an insert of the same object; any other failure goes to the caller.
    ''' </summary>
    Public Sub SaveForumNotification(ByVal t As ForumNotification)
        Try

            UpdateForumNotification(t)
        Catch ex As InvalidOperationException

            CreateForumNotification(t)
        End Try

    End Sub
End Class
