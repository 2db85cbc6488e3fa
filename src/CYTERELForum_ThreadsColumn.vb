''' <summary>
''' Enumeration of CYTERELForumEmail_Threads table columns
''' </summary>
Public Enum CYTERELForum_ThreadsColumn As Integer
	''' <summary>
	''' Values run from 0 to 16 in declaration order; inserting a member here shifts every later
	''' value by one.
	''' </summary>
	ThreadID = 0 
	ParentThread = 1 
	ForumID = 2 
	IsLocked = 3 
	IsPinned = 4 
	Views = 5 
	Replies = 6 
	LastPostedBy = 7 
	LastPostedDate = 8 
	UserID = 9 
	ActiveThread = 10 
	ThreadDate = 11 
	ThreadSubject = 12 
	ThreadBody = 13 
	ThreadImage = 14 
	UpdatedDate = 15 
	UpdatedBy = 16 
End Enum
