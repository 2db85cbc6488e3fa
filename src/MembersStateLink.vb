Imports System
Imports System.Web.Caching


Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps CYTEREL_members_statelink rows, each linking a member to a state. The database assigns
''' stateLinkID on insert. Because the entity is scoped by CompanyID, scoped reads and the list
''' cached under "CYTEREL_Members_StateLink" for 20 minutes are per company. Property names map to
''' columns.
''' </summary>
<TableName("CYTEREL_members_statelink")> _
<PrimaryKey("stateLinkID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_Members_StateLink", CacheItemPriority.Normal, 20)> _
<Scope("CompanyID")> _
Public Class MembersStateLink
     Private _StateLinkID As Integer
     Public Property StateLinkID() As Integer
          Get
               Return _StateLinkID
          End Get
          Set(ByVal Value As Integer)
               _StateLinkID = Value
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

     Private _memberTerritoryID As Integer
     Public Property MemberTerritoryID() As Integer
          Get
               Return _memberTerritoryID
          End Get
          Set(ByVal Value As Integer)
               _memberTerritoryID = Value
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

     Private _state As String
     Public Property State() As String
          Get
               Return _state
          End Get
          Set(ByVal Value As String)
               _state = Value
          End Set
     End Property
End Class   
