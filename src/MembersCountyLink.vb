Imports System
Imports System.Web.Caching


Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps CYTEREL_Members_CountyLink rows, each linking a member to a county. The database assigns
''' countyLinkID on insert. Unlike the state, service and map links, this entity is scoped by
''' MemberID, so scoped reads return one member's counties rather than one company's. The list
''' is cached under "CYTEREL_MembersCountyLink" for 20 minutes.
''' </summary>
<TableName("CYTEREL_Members_CountyLink")> _
<PrimaryKey("countyLinkID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_MembersCountyLink", CacheItemPriority.Normal, 20)> _
<Scope("MemberID")> _
Public Class MembersCountyLink
     Private _countyLinkID As Integer
     Public Property CountyLinkID() As Integer
          Get
               Return _countyLinkID
          End Get
          Set(ByVal Value As Integer)
               _countyLinkID = Value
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

     Private _county As String
     Public Property County() As String
          Get
               Return _county
          End Get
          Set(ByVal Value As String)
               _county = Value
          End Set
     End Property
End Class
