Imports System.ComponentModel

''' <summary>
''' Enumeration of CYTERELForumEmail_Groups table columns
''' </summary>
Public Enum CYTERELForum_GroupsColumn As Integer
	''' <summary>
	''' Each value is the column's zero-based position, so keep the order in step with the
	''' table.
	''' </summary>
	GroupID = 0 
	PortalID = 1 
	GroupName = 2 
	GroupDescription = 3 
	SortOrder = 4 
End Enum
