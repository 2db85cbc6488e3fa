Imports System
Imports System.Web.Caching
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps the table named in the attribute above, one map entry per row with its URL and
''' description. That attribute value is the name used in SQL. The database assigns mapLinkID
''' on insert. Because the entity is scoped by CompanyID, scoped reads are per company, and the
''' list is cached under "CYTEREL_MembersMapLink" for 20 minutes.
''' </summary>
<TableName("CYTEREL_Members_Mapink")> _
<PrimaryKey("mapLinkID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_MembersMapLink", CacheItemPriority.Normal, 20)> _
<Scope("CompanyID")> _
Public Class MembersMapLink
     Private _mapLinkID As Integer
     Public Property MapLinkID() As Integer
          Get
               Return _mapLinkID
          End Get
          Set(ByVal Value As Integer)
               _mapLinkID = Value
          End Set
     End Property

     Private _memberID As Integer
     Public Property MemberID() As Integer
          Get
               Return _memberID
          End Get
          Set(ByVal Value As Integer)
               _memberID = Value
          End Set
     End Property

     Private _companyID As Integer
     Public Property CompanyID() As Integer
          Get
               Return _companyID
          End Get
          Set(ByVal Value As Integer)
               _companyID = Value
          End Set
     End Property

     Private _memberTerritoryID As Integer
     Public Property MemberTerritoryID() As Integer
          Get
               Return _memberTerritoryID
          End Get
          Set(ByVal Value As Integer)
               _memberTerritoryID = Value
          End Set
     End Property

     Private _mapURL As String
     Public Property MapURL() As String
          Get
               Return _mapURL
          End Get
          Set(ByVal Value As String)
               _mapURL = Value
          End Set
     End Property

     Private _mapDescriptions As String
     Public Property MapDescriptions() As String
          Get
               Return _mapDescriptions
          End Get
          Set(ByVal Value As String)
               _mapDescriptions = Value
          End Set
     End Property
End Class
