' Gives each PortalLocalization column a fixed zero-based index, from PortalID at 0 to
' Custom500TabId at 20, in declaration order, so callers can address columns by name.
Imports System.ComponentModel

''' <summary>
''' Enumeration of PortalLocalization table columns
''' </summary>
Public Enum PortalLocalizationColumn As Integer
	PortalID = 0 
	CultureCode = 1 
	PortalName = 2 
	LogoFile = 3 
	FooterText = 4 
	Description = 5 
	KeyWords = 6 
	BackgroundFile = 7 
	HomeTabId = 8 
	LoginTabId = 9 
	UserTabId = 10 
	AdminTabId = 11 
	SplashTabId = 12 
	CreatedByUserID = 13 
	CreatedOnDate = 14 
	LastModifiedByUserID = 15 
	LastModifiedOnDate = 16 
	RegisterTabId = 17 
	SearchTabId = 18 
	Custom404TabId = 19 
	Custom500TabId = 20 
End Enum
