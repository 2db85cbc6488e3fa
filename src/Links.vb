' Maps a link record owned by a module and a portal and grouped under a link category, with
' approval fields. The controller queries these records by portal, module, category and approval
' flag. Each method opens and disposes its own DataContext. The text queries are WHERE clauses
' whose @n markers bind in order to the arguments after the SQL. CopyLinks runs a stored procedure
' with named parameters and ignores its result. Create, Update and Delete go through the
' repository, which finds the row by linkID.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Imports DotNetnuke.Common
Imports DotNetnuke.Common.Utilities
Imports DotNetnuke.Services.Exceptions

Imports DotNetNuke.Entities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Search

Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data

''' <summary>
''' Maps to CYTEREL_Links, with linkID as the identity key. Repository reads are cached for 20
''' minutes and split per portal by Scope("PortalID").
''' </summary>
<TableName("CYTEREL_Links"), PrimaryKey("linkID", AutoIncrement:=True), Cacheable("Links", System.Web.Caching.CacheItemPriority.Normal, 20), Scope("PortalID")> _
Public Class Links
    Public Property linkID As Integer
    Public Property ModuleID As Integer
    Public Property PortalID As Integer
    ''' <summary>
    ''' linkCategoryID refers to a LinkCategories row by value only; nothing here checks that the
    ''' category exists.
    ''' </summary>
    Public Property linkCategoryID As Integer
    Public Property isApproved As Boolean
    Public Property linkTitle As String
    Public Property linkURL As String
    ''' <summary>
    ''' newTitle and newULR sit beside linkTitle and linkURL. The controller never handles them
    ''' separately; they are read and written with the whole object.
    ''' </summary>
    Public Property newTitle As String
    Public Property newULR As String
    Public Property lastUpdatedBy As Integer
    ''' <summary>
    ''' These dates are plain DateTime, not Nullable, so an unset value is DateTime.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Public Property lastUpdatedDate As DateTime
    Public Property lastApprovedBy As Integer
    Public Property lastApprovedDate As DateTime

End Class

Public Class LinksController

    ''' <summary>
    ''' Returns every link across all portals and modules.
    ''' </summary>
    Public Function GetLinksAll() As IEnumerable(Of Links)
        Dim result As IEnumerable(Of Links)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.GetRepository(Of Links)().Get()
        End Using

        Return result
    End Function

    Public Function GetLinksByLinksID(_linkID As Integer) As Links
        Dim result As Links

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.GetRepository(Of Links).GetById(_linkID)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Both the category and the portal must match. For example, category 3 with portal 0 leaves
    ''' out the category 3 links that belong to portal 1.
    ''' </summary>
    Public Function GetLinks(_linkCategoryID As Integer, _portalId As Integer) As IEnumerable(Of Links)
        Dim result As IEnumerable(Of Links)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Links)(CommandType.Text, "WHERE LinkCategoryID = @0 AND PortalID = @1", _linkCategoryID, _portalId)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Passing False lists that module's links whose IsApproved is false.
    ''' </summary>
    Public Function GetLinksByModuleIDIsApproved(_moduleID As Integer, _isApproved As Boolean) As IEnumerable(Of Links)
        Dim result As IEnumerable(Of Links)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Links)(CommandType.Text, "WHERE ModuleID = @0 AND IsApproved = @1", _moduleID, _isApproved)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' All three conditions must match: the module, the approval flag and the category.
    ''' </summary>
    Public Function GetLinksByModuleIDIsApprovedLinksCategoryID(_moduleID As Integer, _isApproved As Boolean, _linksCategoryID As Integer) As IEnumerable(Of Links)
        Dim result As IEnumerable(Of Links)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Links)(CommandType.Text, "WHERE ModuleID = @0 AND IsApproved = @1 AND LinkCategoryID = @2", _moduleID, _isApproved, _linksCategoryID)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Matches across all portals and modules, not just one.
    ''' </summary>
    Public Function GetLinksByIsApproved(_isApproved As Boolean) As IEnumerable(Of Links)
        Dim result As IEnumerable(Of Links)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Links)(CommandType.Text, "WHERE IsApproved = @0", _isApproved)
        End Using

        Return result
    End Function

    Public Function GetLinksByPortal(_portalId As Integer) As IEnumerable(Of Links)
        Dim result As IEnumerable(Of Links)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Links)(CommandType.Text, "WHERE PortalID = @0", _portalId)
        End Using

        Return result
    End Function

    Public Sub CopyLinks(_sourcePortalID As Integer, _destinationPortalID As Integer)
        Using ctx As IDataContext = DataContext.Instance()

            ' Upper bound 1 gives the two slots that the procedure's two parameters need.
            Dim args(1) As Object
            ' These parameter names are lowercase, unlike those in CopyContent. They must
            ' match what _CYTEREL_links_CopyLinks declares.
            args(0) = New SqlParameter("@sourcePortalID", _sourcePortalID)
            args(1) = New SqlParameter("@destinationPortalID", _destinationPortalID)
            ' Only the procedure's side effects matter here; the returned Links list is discarded.
            ctx.ExecuteQuery(Of Links)(CommandType.StoredProcedure, "_CYTEREL_links_CopyLinks", args)
        End Using
    End Sub

#Region "CRUDS"

    Public Sub CreateLinks(t As Links)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of Links)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteLinks(t As Links)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of Links)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup and the delete run in two separate contexts with no transaction between them.
    ''' </summary>
    Public Sub DeleteLinksByLinksID(_LinksID As Integer)
        Dim t As Links = GetLinksByLinksID(_LinksID)
        DeleteLinks(t)
    End Sub

    ''' <summary>
    ''' Update finds the row by linkID and writes every mapped column. Nothing here sets
    ''' lastUpdatedBy or lastUpdatedDate, so the caller must set them on the object first.
    ''' </summary>
    Public Sub UpdateLinks(t As Links)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of Links)()

            rep.Update(t)
        End Using
    End Sub

#End Region

End Class
