' Gives create, read, update and delete access to ForumForums rows through the DNN data layer.
' Each method opens its own data context from DataContext.Instance and disposes it when the method
' ends, so calls share no state. DeleteForumForumsByForumId passes the result of the single-row
' lookup to the delete.
#Region " Imports "

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports DotNetNuke.Data
Imports System.Collections.Generic
Imports System.Data

#End Region

Public Class ForumForumsController
    Public Function GetForumForumss() As IEnumerable(Of ForumForums)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of ForumForums)().Get()
        End Using
    End Function
    Public Function GetForumForums(_forumID As Integer) As ForumForums
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of ForumForums)().GetById(Of Integer)(_forumID)
        End Using
    End Function
    Public Function GetForumForumsByGroupID(_groupID As Integer) As IEnumerable(Of ForumForums)
        Using db As IDataContext = DataContext.Instance()
            ' Only the WHERE clause is written here. The data layer completes the select over the
            ' table mapped to ForumForums and binds @0 to _groupID. A group with no forums gives
            ' an empty sequence.
            Return db.ExecuteQuery(Of ForumForums)(CommandType.Text, "WHERE GroupID = @0", _groupID)
        End Using

    End Function

    Public Sub CreateForumForums(ByVal t As ForumForums)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumForums)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteForumForums(ByVal t As ForumForums)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumForums)().Delete(t)
        End Using
    End Sub
    Public Sub DeleteForumForumsByForumId(ByVal _forumId As Integer)
        Dim t As ForumForums = GetForumForums(_forumId)
        DeleteForumForums(t)
    End Sub

    Public Sub UpdateForumForums(ByVal t As ForumForums)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumForums)().Update(t)
        End Using
    End Sub
End Class
