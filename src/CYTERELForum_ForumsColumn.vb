''' <summary>
''' Enumeration of CYTERELForumEmail_Forums table columns
''' </summary>
Public Enum CYTERELForum_ForumsColumn As Integer
	''' <summary>
	''' Each value is the column's zero-based position. Keep the order in step with the table.
	''' </summary>
	ForumID = 0 
	GroupID = 1 
	IsAdmin = 2 
	ForumName = 3 
	ForumDescription = 4 
	TotalThreads = 5 
	TotalPosts = 6 
	LastPostBy = 7 
	LastPostDate = 8 
	SortOrder = 9 
	IsLocked = 10 
End Enum
