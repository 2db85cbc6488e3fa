''' <summary>
''' Tests the forum controllers for groups, forums, threads, read marks and notifications against
''' the shared database; each test creates its own rows, reads them back through the controller's
''' queries, then updates or deletes them. NewThread builds every thread with a body of "Body of "
''' plus its subject and one date for posting, last post and update, so the search and unread tests
''' can predict both text and timing. Forum, group, user and parent IDs come from NewId, and lookups
''' filtered by them expect only the test's own rows. The ThreadID set by each insert becomes the
''' ParentThread of later replies, so a parent must be created before its replies.
''' </summary>
Public Class ForumTests

    Private ReadOnly _threads As New ForumThreadsController()

    Private Function NewThread(forum As Integer, parent As Integer, subject As String, Optional lastPosted As Date = #1/1/2026#) As ForumThreads
        ' The body built from the subject is what SearchThreads matches on, and the single date
        ' drives both the newest-first order and the unread comparison.
        Dim thread As New ForumThreads With {.ForumID = forum, .ParentThread = parent, .ThreadSubject = subject, .ThreadBody = "Body of " & subject,
                                             .ThreadDate = lastPosted, .LastPostedDate = lastPosted, .UpdatedDate = lastPosted}
        _threads.CreateForumThreads(thread)
        Return thread
    End Function

    <Fact>
    Public Sub ForumGroupsAreKept()
        Dim controller As New ForumGroupsController()
        Dim group As New ForumGroups With {.PortalID = NewId(), .GroupName = "Owners", .sortOrder = 1}
        ' The second group shares the first one's portal and leaves sortOrder unset.
        Dim other As New ForumGroups With {.PortalID = group.PortalID, .GroupName = "Staff"}
        controller.CreateForumGroups(group)
        controller.CreateForumGroups(other)

        group.GroupName = "Franchise owners"
        controller.UpdateForumGroups(group)
        Assert.Equal("Franchise owners", controller.GetForumGroups(group.GroupID).GroupName)
        ' GetForumGroupss, with its doubled s, is the method that lists every group, so the second
        ' group must be among them.
        Assert.Contains(controller.GetForumGroupss(), Function(g) g.GroupID = other.GroupID)

        controller.DeleteForumGroups(group)
        controller.DeleteForumGroupsByGroupID(other.GroupID)
        ' After the two delete styles, a lookup by either ID is expected to give Nothing.
        Assert.Null(controller.GetForumGroups(group.GroupID))
        Assert.Null(controller.GetForumGroups(other.GroupID))
    End Sub

    <Fact>
    Public Sub ForumsAreKept()
        Dim controller As New ForumForumsController()
        Dim group = NewId()
        ' Both forums share one group ID, which is why the count by group is expected to be 2.
        Dim forum As New ForumForums With {.GroupID = group, .ForumName = "General", .LastPostDate = #1/1/2026#}
        Dim other As New ForumForums With {.GroupID = group, .ForumName = "Tools", .LastPostDate = #1/1/2026#}
        controller.CreateForumForums(forum)
        controller.CreateForumForums(other)
        Assert.Equal(2, controller.GetForumForumsByGroupID(group).Count())

        forum.isLocked = True
        controller.UpdateForumForums(forum)
        Assert.True(controller.GetForumForums(forum.ForumID).isLocked)
        Assert.Contains(controller.GetForumForumss(), Function(f) f.ForumID = other.ForumID)

        controller.DeleteForumForums(forum)
        controller.DeleteForumForumsByForumId(other.ForumID)
        Assert.Empty(controller.GetForumForumsByGroupID(group))
    End Sub

    <Fact>
    Public Sub ThreadsAndRepliesAreKept()
        Dim forum = NewId()
        Dim thread = NewThread(forum, 0, "Pricing")
        ' A parent of 0 makes the first thread top-level; the replies take its ThreadID as their
        ' ParentThread.
        Dim reply = NewThread(forum, thread.ThreadID, "Re: Pricing")
        Dim other = NewThread(forum, thread.ThreadID, "Re: Re: Pricing")

        reply.ThreadBody = "Edited"
        _threads.UpdateForumThreads(reply)
        Assert.Equal("Edited", _threads.GetForumThreads(reply.ThreadID).ThreadBody)
        Assert.Contains(_threads.GetForumThreadss(), Function(t) t.ThreadID = thread.ThreadID)

        _threads.DeleteForumThreads(reply)
        ' DeleteForumThreads also takes a sequence of threads; here it is given a one-item array.
        _threads.DeleteForumThreads({other}.AsEnumerable())
        _threads.DeleteForumThreadsByThreadID(thread.ThreadID)
        Assert.Empty(_threads.GetForumThreadsByForumID(forum))
    End Sub

    <Fact>
    Public Sub ThreadsOfAForumAndReplies()
        Dim forum = NewId()
        Dim thread = NewThread(forum, 0, "Vans")
        Dim reply = NewThread(forum, thread.ThreadID, "Re: Vans")
        ' This thread sits in another forum under the same parent, so it should appear when
        ' querying by parent but not by forum or in GetForumThreadsFind.
        Dim elsewhere = NewThread(NewId(), thread.ThreadID, "Moved")

        Assert.Equal(2, _threads.GetForumThreadsByForumID(forum).Count())
        ' The IDs are sorted before comparing because the test does not rely on the order the
        ' query returns.
        Assert.Equal({reply.ThreadID, elsewhere.ThreadID}, _threads.GetForumThreadsByParentThread(thread.ThreadID).Select(Function(t) t.ThreadID).OrderBy(Function(i) i))
        Assert.Equal({reply.ThreadID}, _threads.GetForumThreadsFind(forum, thread.ThreadID).Select(Function(t) t.ThreadID))

        ' Deleting by forum must leave the thread in the other forum, as the NotNull check shows.
        _threads.DeleteForumThreadsByForumID(forum)
        Assert.Empty(_threads.GetForumThreadsByForumID(forum))
        Assert.NotNull(_threads.GetForumThreads(elsewhere.ThreadID))
    End Sub

    <Fact>
    Public Sub SearchThreads()
        ' The search word carries a NewId value, so only the two threads made here contain it.
        Dim word = "word" & NewId()
        Dim older = NewThread(NewId(), 0, "Old " & word, #1/1/2025#)
        Dim newer = NewThread(NewId(), 0, "New " & word, #1/1/2026#)
        NewThread(NewId(), 0, "Unrelated " & NewId())

        ' The first argument wraps the word in % wildcards, and the expected order puts the 2026
        ' thread before the 2025 one, newest first.
        Dim found = _threads.GetForumThreadsSearchThreads("%" & word & "%", Nothing)
        Assert.Equal({newer.ThreadID, older.ThreadID}, found.Select(Function(t) t.ThreadID))
        ' Passing only the full body text, "Body of Old" plus the word, is expected to match the
        ' older thread alone.
        Assert.Equal({older.ThreadID}, _threads.GetForumThreadsSearchThreads(Nothing, "Body of Old " & word).Select(Function(t) t.ThreadID))
    End Sub

    <Fact>
    Public Sub UnreadThreads()
        Dim forum = NewId(), user = NewId(), parent = NewId()
        ' All three threads are posted on 3/1/2026: the first is viewed on 3/2 and so counts as
        ' read, the second was viewed on 2/28 before that post, and the third has no mark.
        Dim readAfter = NewThread(forum, parent, "Read", #3/1/2026#)
        Dim readBefore = NewThread(forum, parent, "Posted to since", #3/1/2026#)
        Dim neverRead = NewThread(forum, parent, "Never read", #3/1/2026#)
        Dim reads As New ForumReadController()
        reads.CreateForumRead(New ForumRead With {.userID = user, .forumID = forum, .threadID = readAfter.ThreadID, .lastViewed = #3/2/2026#})
        reads.CreateForumRead(New ForumRead With {.userID = user, .forumID = forum, .threadID = readBefore.ThreadID, .lastViewed = #2/28/2026#})

        Dim unread = _threads.GetForumThreadsGetUnReadThreads(forum, parent, user).Select(Function(t) t.ThreadID).OrderBy(Function(i) i)
        Assert.Equal({readBefore.ThreadID, neverRead.ThreadID}, unread)
    End Sub

    <Fact>
    Public Sub ReadMarksAreKept()
        Dim controller As New ForumReadController()
        Dim user = NewId()
        ' The forum's ID is the mark's ID, so a lookup on the forum would find this mark instead.
        Dim decoy As New ForumRead With {.userID = NewId(), .forumID = 0, .threadID = 1, .lastViewed = #1/1/2026#}
        controller.CreateForumRead(decoy)
        Dim mark As New ForumRead With {.userID = user, .forumID = decoy.ID, .threadID = NewId(), .lastViewed = #1/1/2026#}
        controller.CreateForumRead(mark)
        ' The IDs now cross both ways, so a lookup that confused a mark's ID with its forumID
        ' would return the other row.
        decoy.forumID = mark.ID
        controller.UpdateForumRead(decoy)

        Assert.Equal(mark.threadID, controller.GetForumRead(mark.ID).threadID)
        ' The lookup by user, forum and thread must find the mark itself, even though the decoy's
        ' forumID equals the mark's ID.
        Assert.Equal(mark.ID, controller.GetForumReadByUserIDForumIDThreadID(user, mark.forumID, mark.threadID).ID)
        Assert.Equal({mark.ID}, controller.GetForumReadByUserIDForumID(user, mark.forumID).Select(Function(r) r.ID))
        Assert.Contains(controller.GetForumReads(), Function(r) r.ID = mark.ID)

        mark.lastViewed = #2/1/2026#
        controller.UpdateForumRead(mark)
        Assert.Equal(#2/1/2026#, controller.GetForumRead(mark.ID).lastViewed)

        controller.DeleteForumReadByID(mark.ID)
        Assert.Null(controller.GetForumRead(mark.ID))
        ' Deleting the mark by ID must leave the decoy, whose forumID points at the deleted mark's
        ' ID.
        Assert.NotNull(controller.GetForumRead(decoy.ID))
        controller.DeleteForumRead(decoy)
        Assert.Null(controller.GetForumRead(decoy.ID))
    End Sub

    <Fact>
    Public Sub ThreadNotifications()
        Dim controller As New ForumNotificationController()
        Dim thread = NewId(), user = NewId()
        Dim notification As New ForumNotification With {.ThreadID = thread, .UserID = user, .CreatedDate = #1/1/2026#}
        ' Saving a new notification inserts it.
        controller.SaveForumNotification(notification)
        ' A positive NotificationID after the first save shows that the insert filled in the
        ' identity key.
        Assert.True(notification.NotificationID > 0)
        ' Saving a stored one updates it.
        notification.CreatedDate = #2/1/2026#
        controller.SaveForumNotification(notification)
        ' Single requires that the second save changed the stored row rather than adding another
        ' one.
        Assert.Equal(#2/1/2026#, controller.GetForumNotificationByThreadIDUserID(thread, user).Single().CreatedDate)

        Dim other As New ForumNotification With {.ThreadID = thread, .UserID = NewId(), .CreatedDate = #1/1/2026#}
        controller.CreateForumNotification(other)
        ' The second notification is moved to the same user, so both now share the thread and the
        ' count by thread is expected to be 2.
        other.UserID = user
        controller.UpdateForumNotification(other)
        Assert.Equal(2, controller.GetForumNotificationsByThreadID(thread).Count())
        Assert.Equal(user, controller.GetForumNotification(other.NotificationID).UserID)
        Assert.Contains(controller.GetForumNotifications(), Function(n) n.NotificationID = other.NotificationID)

        controller.DeleteForumNotification(notification)
        ' The two delete styles, by entity and by ID, must together leave no notification on this
        ' thread.
        controller.DeleteForumNotificationByNotificationID(other.NotificationID)
        Assert.Empty(controller.GetForumNotificationsByThreadID(thread))
    End Sub

End Class
