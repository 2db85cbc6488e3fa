' Reads and writes Resources rows through DAL2, opening and disposing a data context in each
' method. Lookups filter by key, portal, category and display flag, mostly with WHERE clauses that
' DAL2 completes with a SELECT for CYTEREL_Resources, while GetCurrentResources hands its four
' filters to a stored procedure. The portal-aware delete goes through GetResources first and then
' the entity overload, so a row outside the given portal is left alone.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports DotNetNuke
Imports DotNetNuke.Data

Public Class ResourcesController
    Public Function GetResourcesAll() As IEnumerable(Of Resources)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Resources) = ctx.GetRepository(Of Resources)()
            ' Returns every resource, with no portal or display filter.
            Return rep.Get()
        End Using
    End Function
    Public Function GetResources(_resourceId As Integer, portalId As Integer) As Resources

        Using ctx As IDataContext = DataContext.Instance()
            ' Both key and portal must match, and FirstOrDefault yields Nothing otherwise.
            Return ctx.ExecuteQuery(Of Resources)(CommandType.Text, "WHERE ResourceID = @0 AND PortalID = @1", _resourceId, portalId).FirstOrDefault()
        End Using
    End Function

    Public Function GetResourcesByPortalID(_portalId As Integer) As IEnumerable(Of Resources)
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of Resources)(CommandType.Text, "WHERE PortalID = @0", _portalId)
        End Using
    End Function
    Public Function GetResourcesByResourcesID(ByVal _resourceId As Integer) As Resources
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Resources) = ctx.GetRepository(Of Resources)()
            ' Key-only lookup, with no portal check.
            Return rep.GetById(Of Integer)(_resourceId)
        End Using
    End Function
    Public Function GetResourcesByCategoryID(_categoryId As Integer) As IEnumerable(Of Resources)
        Using ctx As IDataContext = DataContext.Instance()
            ' Matches every resource in the category, regardless of the display flags.
            Return ctx.ExecuteQuery(Of Resources)(CommandType.Text, "WHERE CategoryID = @0", _categoryId)
        End Using
    End Function
    Public Function GetResourcesByCategoryIDAndDisplayGPI(ByVal _categoryId As Integer, ByVal _displayGPI As Boolean) As IEnumerable(Of Resources)
        Using ctx As IDataContext = DataContext.Instance()
            ' The Boolean is bound as a parameter against the DisplayGPI column. For example,
            ' category 3 with False returns the rows in category 3 that are not flagged for GPI.
            Return ctx.ExecuteQuery(Of Resources)(CommandType.Text, "WHERE CategoryID = @0 AND DisplayGPI = @1", _categoryId, _displayGPI)
        End Using
    End Function
    Public Function GetResourcesByCategoryIDAndDisplayCYTEREL(ByVal _categoryId As Integer, ByVal _displayCYTEREL As Boolean) As IEnumerable(Of Resources)
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of Resources)(CommandType.Text, "WHERE CategoryID = @0 AND DisplayCYTEREL = @1", _categoryId, _displayCYTEREL)
        End Using
    End Function
    ''' <summary>
    ''' Gets multiple resources with a user supplied query (USED TO RETURN ALL RESOURCES ON THE PAGE)
    ''' </summary>
    ''' <param name="_categoryID">Search by category</param>
    ''' <param name="_displayCYTEREL">Whether to display the CYTEREL resources</param>
    ''' <param name="_displayGPI">Whether to display the GPI resources</param>
    ''' <param name="_searchText">Search by a keyword</param>
    Public Function GetCurrentResources(ByVal _categoryID As Integer, ByVal _displayCYTEREL As String, ByVal _displayGPI As String, ByVal _searchText As String) As IEnumerable(Of Resources)
        Using ctx As IDataContext = DataContext.Instance
            ' Upper bound 3 gives four slots, indexes 0 to 3, and the parameter names must match
            ' the stored procedure's exactly. The two display flags go as strings, so their
            ' meaning is up to the procedure.
            Dim params(3) As Object
            params(0) = New System.Data.SqlClient.SqlParameter("@CategoryID", _categoryID)
            params(1) = New System.Data.SqlClient.SqlParameter("@DisplayCYTEREL", _displayCYTEREL)
            params(2) = New System.Data.SqlClient.SqlParameter("@DisplayGPI", _displayGPI)
            ' The search text travels as a bound parameter rather than as part of the command
            ' text.
            params(3) = New System.Data.SqlClient.SqlParameter("@SearchText", _searchText)
            Return ctx.ExecuteQuery(Of Resources)(CommandType.StoredProcedure, "_CYTEREL_Resources_GetCurrentResources", params)
        End Using
    End Function

    Public Sub CreateResources(ByVal t As Resources)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Resources) = ctx.GetRepository(Of Resources)
            ' Insert fills resourceID from the identity column.
            rep.Insert(t)
        End Using
    End Sub
    Public Sub DeleteResources(ByVal _resourceId As Integer, portalId As Integer)
        Dim resources As Resources = Me.GetResources(_resourceId, portalId)
        ' Does nothing when no resource has that ID in that portal.
        If resources IsNot Nothing Then Me.DeleteResources(resources)
    End Sub
    Public Sub DeleteResources(ByVal t As Resources)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Resources) = ctx.GetRepository(Of Resources)
            rep.Delete(t)
        End Using
    End Sub
    Public Sub DeleteResourcesByResourcesID(ByVal _resourcesID As Integer)
        Dim resources As Resources

        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Resources) = ctx.GetRepository(Of Resources)
            ' Delete takes an entity, so the row is loaded by key first within the same context.
            resources = rep.GetById(Of Integer)(_resourcesID)
            rep.Delete(resources)
        End Using

    End Sub
    Public Sub UpdateResources(ByVal t As Resources)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Resources) = ctx.GetRepository(Of Resources)
            ' Update writes the mapped columns by key, so load the full row before changing it.
            rep.Update(t)
        End Using
    End Sub
End Class
