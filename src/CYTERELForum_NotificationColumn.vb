''' <summary>
''' Enumeration of CYTERELForumEmail_Notification table columns
''' </summary>
Public Enum CYTERELForum_NotificationColumn As Integer
	''' <summary>
	''' Each value is the column's zero-based position, so keep the order in step with the
	''' table.
	''' </summary>
	NotificationID = 0 
	ThreadID = 1 
	UserID = 2 
	CreatedDate = 3 
End Enum
