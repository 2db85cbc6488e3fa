''' <summary>
''' Enumeration of CYTERELForumEmail_Read table columns
''' </summary>
Public Enum CYTERELForum_ReadColumn As Integer
	''' <summary>
	''' Each value is the column's zero-based position, so keep the order in step with the
	''' table.
	''' </summary>
	ID = 0 
	UserID = 1 
	ForumID = 2 
	ThreadID = 3 
	LastViewed = 4 
End Enum
