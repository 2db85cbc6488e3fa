' Reads and writes ResourcesCategories rows, either by key through the repository or by WHERE
' clauses on category, parent and portal. Writes go through the repository. The portal-aware
' delete overload looks the row up with GetResourcesCategories and hands the result to the entity
' overload, while the by-ID delete loads and deletes within one context.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports DotNetNuke
Imports DotNetNuke.Data

''' <summary>
''' Each method opens and disposes its own DAL2 context. Text queries supply only the WHERE
''' clause, and DAL2 adds the SELECT for CYTEREL_Resources_Categories.
''' </summary>
Public Class ResourcesCategoriesController
    Public Function GetResourcesCategoriesByCategoryID(ByVal _categoryId As Integer) As ResourcesCategories
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of ResourcesCategories) = ctx.GetRepository(Of ResourcesCategories)()
            ' Looks up by key alone, with no portal check.
            Return rep.GetById(Of Integer)(_categoryId)
        End Using
    End Function
    Public Sub CreateResourcesCategories(ByVal t As ResourcesCategories)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of ResourcesCategories) = ctx.GetRepository(Of ResourcesCategories)
            ' Insert fills categoryID from the identity column.
            rep.Insert(t)
        End Using
    End Sub
    Public Function GetResourcesCategories(ByVal categoryId As Integer, ByVal portalId As Integer) As ResourcesCategories
        Using ctx As IDataContext = DataContext.Instance()
            ' Both ID and portal must match, and FirstOrDefault yields Nothing otherwise. For
            ' example, category 4 asked for under the wrong portal returns Nothing.
            Return ctx.ExecuteQuery(Of ResourcesCategories)(CommandType.Text, "WHERE CategoryId = @0 and PortalId = @1 ", categoryId, portalId).FirstOrDefault()
        End Using
    End Function

    Public Function GetResourcesCategoriesAll() As IEnumerable(Of ResourcesCategories)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of ResourcesCategories) = ctx.GetRepository(Of ResourcesCategories)()
            ' Returns every category, and no portal filter is applied here.
            Return rep.Get()
        End Using
    End Function
    Public Function GetResourcesCategoriesByParentCategory(ByVal _parentCategory As Integer) As IEnumerable(Of ResourcesCategories)
        Using ctx As IDataContext = DataContext.Instance()
            ' Returns the direct children of one parent. The Integer argument is bound as @0, even
            ' though the entity exposes parentCategory as a String.
            Return ctx.ExecuteQuery(Of ResourcesCategories)(CommandType.Text, "WHERE ParentCategory = @0 ", _parentCategory)
        End Using
    End Function
    Public Function GetResourcesCategoriesByPortalID(ByVal _portalId As Integer) As IEnumerable(Of ResourcesCategories)
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of ResourcesCategories)(CommandType.Text, "WHERE PortalId = @0", _portalId)
        End Using
    End Function

    Public Sub DeleteResourcesCategories(ByVal _categoryId As Integer, portalId As Integer)
        Dim resourcesCategories As ResourcesCategories = Me.GetResourcesCategories(_categoryId, portalId)
        ' A missing row is a silent no-op, and the delete happens only when the category belongs
        ' to portalId.
        If resourcesCategories IsNot Nothing Then Me.DeleteResourcesCategories(resourcesCategories)
    End Sub
    Public Sub DeleteResourcesCategories(ByVal t As ResourcesCategories)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of ResourcesCategories) = ctx.GetRepository(Of ResourcesCategories)
            rep.Delete(t)
        End Using
    End Sub
    Public Sub DeleteResourcesCategoriesByCategoryID(ByVal _categoryID As Integer)
        Dim resourcesCategories As ResourcesCategories

        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of ResourcesCategories) = ctx.GetRepository(Of ResourcesCategories)
            ' Delete takes an entity, so the row is loaded first by key in the same context.
            resourcesCategories = rep.GetById(Of Integer)(_categoryID)
            rep.Delete(resourcesCategories)
        End Using
    End Sub
    Public Sub UpdateResourcesCategories(ByVal t As ResourcesCategories)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of ResourcesCategories) = ctx.GetRepository(Of ResourcesCategories)
            ' Update writes the mapped columns by key, so load the full row before changing it.
            rep.Update(t)
        End Using
    End Sub
End Class
