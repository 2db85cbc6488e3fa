' Reads and writes ForumGroups rows through the DNN data layer, opening and disposing a fresh data
' context in each method. The lookup by group ID runs a filtered query, and
' DeleteForumGroupsByGroupID passes that lookup's result to the repository delete.
#Region " Imports "

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports DotNetNuke.Data
Imports System.Collections.Generic
Imports System.Data

#End Region

Public Class ForumGroupsController
    Public Function GetForumGroups(_groupID As Integer) As ForumGroups
        Using db As IDataContext = DataContext.Instance()
            ' FirstOrDefault keeps at most one row. When no group has that GroupID the result is
            ' Nothing, and when several match only the first comes back.
            Return db.ExecuteQuery(Of ForumGroups)(CommandType.Text, "WHERE GroupID = @0", _groupID).FirstOrDefault()
        End Using

    End Function
    Public Function GetForumGroupss() As IEnumerable(Of ForumGroups)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of ForumGroups)().Get()
        End Using
    End Function
    Public Sub CreateForumGroups(ByVal t As ForumGroups)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumGroups)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteForumGroups(ByVal t As ForumGroups)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumGroups)().Delete(t)
        End Using
    End Sub
    Public Sub DeleteForumGroupsByGroupID(ByVal _groupId As Integer)
        Dim t As ForumGroups = GetForumGroups(_groupId)
        DeleteForumGroups(t)
    End Sub
    Public Sub UpdateForumGroups(ByVal t As ForumGroups)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of ForumGroups)().Update(t)
        End Using
    End Sub
End Class
