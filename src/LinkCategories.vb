' Maps the link category table and provides a controller that lists, fetches, creates, updates and
' deletes categories. Every method opens and disposes its own DataContext, and all work goes
' through the generic repository rather than SQL text. Deleting by id chains two public methods: a
' lookup, then a delete of the object it returned.
Imports System
Imports System.Collections
Imports System.Collections.Generic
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
''' linkCategoryID is an identity key, so Insert fills it in on the passed object. Category is the
''' only data column.
''' </summary>
<TableName("CYTEREL_Link_Categories"), PrimaryKey("linkCategoryID", AutoIncrement:=True), Cacheable("Link_Categories", System.Web.Caching.CacheItemPriority.Normal, 20), Scope("linkCategoryID")> _
Public Class LinkCategories
    ''' <summary>
    ''' Links rows carry this value in their own linkCategoryID, and LinksController filters links
    ''' by it.
    ''' </summary>
    Public Property linkCategoryID As Integer
    Public Property Category As String

End Class

Public Class LinkCategoriesController

    Public Function GetLinkCategoriesAll() As IEnumerable(Of LinkCategories)
        Dim result As IEnumerable(Of LinkCategories)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.GetRepository(Of LinkCategories)().Get()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' GetById matches on linkCategoryID.
    ''' </summary>
    Public Function GetLinkCategoriesByLinkCategoriesID(_linkCategoryID As Integer) As LinkCategories
        Dim result As LinkCategories

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.GetRepository(Of LinkCategories)().GetById(_linkCategoryID)
        End Using

        Return result
    End Function

    Public Sub CreateLinkCategories(t As LinkCategories)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of LinkCategories)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteLinkCategories(t As LinkCategories)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of LinkCategories)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup and the delete each open their own context, with no transaction between them.
    ''' </summary>
    Public Sub DeleteLinkCategoriesByLinkCategoriesID(_LinkCategoriesID As Integer)
        Dim t As LinkCategories = GetLinkCategoriesByLinkCategoriesID(_LinkCategoriesID)
        DeleteLinkCategories(t)
    End Sub

    ''' <summary>
    ''' Update finds the row by linkCategoryID and writes Category as given.
    ''' </summary>
    Public Sub UpdateLinkCategories(t As LinkCategories)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of LinkCategories)()

            rep.Update(t)
        End Using
    End Sub

End Class
