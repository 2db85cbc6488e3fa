''' <summary>
''' Enumeration of Portals table columns
''' </summary>
Public Enum PortalsColumn As Integer
	''' <summary>
	''' Values count up from 0 in declaration order, so inserting or reordering a member changes the
	''' index that every later name stands for.
	''' </summary>
	PortalID = 0 
	ExpiryDate = 1 
	UserRegistration = 2 
	BannerAdvertising = 3 
	AdministratorId = 4 
	Currency = 5 
	HostFee = 6 
	HostSpace = 7 
	AdministratorRoleId = 8 
	RegisteredRoleId = 9 
	GUID = 10 
	PaymentProcessor = 11 
	ProcessorUserId = 12 
	ProcessorPassword = 13 
	SiteLogHistory = 14 
	DefaultLanguage = 15 
	TimezoneOffset = 16 
	HomeDirectory = 17 
	PageQuota = 18 
	UserQuota = 19 
	CreatedByUserID = 20 
	CreatedOnDate = 21 
	LastModifiedByUserID = 22 
	LastModifiedOnDate = 23 
	''' <summary>
	''' Highest index is 24, which gives 25 columns.
	''' </summary>
	PortalGroupID = 24 
End Enum
