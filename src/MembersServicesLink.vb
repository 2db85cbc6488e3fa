' Defines the MembersServicesLink entity, where each row ties a member and a company to a service,
' and a controller that reads and writes those rows. Each controller method opens its own data
' context and disposes it on return. Reads return all links, one link by key, or the first link of
' a company. The delete by ID looks the link up first and then deletes it.
Imports System
Imports System.Data
Imports System.Web.Caching

Imports System.Collections.Generic
Imports System.Linq

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps CYTEREL_members_serviceslink rows, each linking a member to a service. The database
''' assigns servicesLinkID on insert. Because the entity is scoped by CompanyID, scoped reads
''' and the list cached under "CYTEREL_Members_ServicesLink" for 20 minutes are per company.
''' </summary>
<TableName("CYTEREL_members_serviceslink")> _
<PrimaryKey("servicesLinkID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_Members_ServicesLink", CacheItemPriority.Normal, 20)> _
<Scope("CompanyID")> _
Public Class MembersServicesLink
     Private _servicesLinkID As Integer
     Public Property ServicesLinkID() As Integer
          Get
               Return _servicesLinkID
          End Get
          Set(ByVal Value As Integer)
               _servicesLinkID = Value
          End Set
     End Property

     Private _servicesID As Integer
     Public Property servicesID() As Integer
          Get
               Return _servicesID
          End Get
          Set(ByVal Value As Integer)
               _servicesID = Value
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

     ''' <summary>
     ''' The controller does not fill this in, so callers set it before inserting.
     ''' </summary>
     Private _dateAdded As Date
     Public Property DateAdded() As Date
          Get
               Return _dateAdded
          End Get
          Set(ByVal Value As Date)
               _dateAdded = Value
          End Set
     End Property
End Class

Public Class MembersServicesLinkController

     ''' <summary>
     ''' Returns every link of every company.
     ''' </summary>
     Public Function GetMembersServicesLinks() As IEnumerable(Of MembersServicesLink)
          Using ctx As IDataContext = DataContext.Instance()
               Dim rep = ctx.GetRepository(Of MembersServicesLink)()
               Return rep.Get()
          End Using
     End Function

     ''' <summary>
     ''' Nothing when no link has that ServicesLinkID.
     ''' </summary>
     Public Function GetMembersServicesLink(ByVal _ServicesLinkID As Integer) As MembersServicesLink
          Using ctx As IDataContext = DataContext.Instance()
               Dim rep = ctx.GetRepository(Of MembersServicesLink)()
               Return rep.GetById(_ServicesLinkID)
          End Using
     End Function

     ''' <summary>
     ''' A company can have many links, but FirstOrDefault keeps only the first row the database
     ''' returns, with no ORDER BY to fix which one. It returns Nothing for a company with no links.
     ''' </summary>
     Public Function GetMembersServicesLinkByCompanyId(ByVal _CompanyID As Integer) As MembersServicesLink
          Using _context As IDataContext = DataContext.Instance
               Return _context.ExecuteQuery(Of MembersServicesLink)(CommandType.Text, "WHERE CompanyID = @0", _CompanyID).FirstOrDefault()
          End Using
     End Function

     Public Sub CreateMembersServicesLink(ByVal t As MembersServicesLink)
          Using ctx As IDataContext = DataContext.Instance()
               Dim rep = ctx.GetRepository(Of MembersServicesLink)()
               rep.Insert(t)
          End Using
     End Sub

     Public Sub DeleteMembersServicesLink(ByVal t As MembersServicesLink)
          Using ctx As IDataContext = DataContext.Instance()
               Dim rep = ctx.GetRepository(Of MembersServicesLink)()
               rep.Delete(t)
          End Using
     End Sub

     ''' <summary>
     ''' The lookup and the delete run in separate contexts.
     ''' </summary>
     Public Sub DeleteMembersServicesLinkByServicesLinkID(ByVal _ServicesLinkID As Integer)
          Dim Link = GetMembersServicesLink(_ServicesLinkID)
          DeleteMembersServicesLink(Link)
     End Sub

     ''' <summary>
     ''' Finds the row to change by t.ServicesLinkID, so t must carry the key of an existing row.
     ''' </summary>
     Public Sub UpdateMembersServicesLink(ByVal t As MembersServicesLink)
          Using ctx As IDataContext = DataContext.Instance()
               Dim rep = ctx.GetRepository(Of MembersServicesLink)()
               rep.Update(t)
          End Using
     End Sub
End Class
