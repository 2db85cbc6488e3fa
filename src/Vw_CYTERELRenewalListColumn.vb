''' <summary>
''' Enumeration of Vw_CYTERELRenewalList table columns
''' </summary>
Public Enum Vw_CYTERELRenewalListColumn As Integer
	''' <summary>
	''' Each value is the column's zero-based position in the view, so keep the order in step.
	''' </summary>
	MemberID = 0 
	Firstname = 1 
	Lastname = 2 
	ContractDate = 3 
	Renewal = 4 
	Term = 5 
	IsActive = 6 
End Enum
