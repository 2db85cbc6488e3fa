''' <summary>
''' Exercises the link category and link controllers against the database: each test creates rows
''' through a controller, reads them back through its lookups and filters, then removes them. The
''' link filters on module, approval, category and portal are checked with one approved row and one
''' waiting row. CopyLinks is checked to duplicate a portal's links under new IDs while leaving the
''' source rows in place.
''' </summary>
Public Class LinksTests

    <Fact>
    Public Sub LinkCategoriesAreKept()
        Dim controller As New LinkCategoriesController()
        Dim category As New LinkCategories With {.Category = "Suppliers"}
        controller.CreateLinkCategories(category)
        ' CreateLinkCategories writes the new key back into the passed object, and the later
        ' update, lookup and delete steps all depend on that ID.
        Assert.True(category.linkCategoryID > 0)

        category.Category = "Vendors"
        controller.UpdateLinkCategories(category)
        Assert.Equal("Vendors", controller.GetLinkCategoriesByLinkCategoriesID(category.linkCategoryID).Category)
        Assert.Contains(controller.GetLinkCategoriesAll(), Function(c) c.linkCategoryID = category.linkCategoryID)

        Dim other As New LinkCategories With {.Category = "Other"}
        controller.CreateLinkCategories(other)
        ' Both delete paths are used, by object and by ID, and the lookups after them must return
        ' Nothing.
        controller.DeleteLinkCategories(category)
        controller.DeleteLinkCategoriesByLinkCategoriesID(other.linkCategoryID)
        Assert.Null(controller.GetLinkCategoriesByLinkCategoriesID(category.linkCategoryID))
        Assert.Null(controller.GetLinkCategoriesByLinkCategoriesID(other.linkCategoryID))
    End Sub

    <Fact>
    Public Sub LinksAreKeptAndFiltered()
        Dim controller As New LinksController()
        Dim portal = NewId(), moduleId = NewId(), category = NewId()
        Dim approved As New Links With {.PortalID = portal, .ModuleID = moduleId, .linkCategoryID = category, .isApproved = True, .linkTitle = "Home", .linkURL = "http://localhost/"}
        ' The waiting link gets its own category from NewId, so the category filters below leave
        ' it out whatever its approval, while GetLinksByPortal still counts both rows.
        Dim waiting As New Links With {.PortalID = portal, .ModuleID = moduleId, .linkCategoryID = NewId(), .isApproved = False, .linkTitle = "New"}
        controller.CreateLinks(approved)
        controller.CreateLinks(waiting)

        ' Comparing with a one-element array checks the exact sequence, so any extra row for this
        ' module fails the test.
        Assert.Equal({approved.linkID}, controller.GetLinksByModuleIDIsApproved(moduleId, True).Select(Function(l) l.linkID))
        Assert.Equal({approved.linkID}, controller.GetLinksByModuleIDIsApprovedLinksCategoryID(moduleId, True, category).Select(Function(l) l.linkID))
        Assert.Equal({approved.linkID}, controller.GetLinks(category, portal).Select(Function(l) l.linkID))
        Assert.Equal(2, controller.GetLinksByPortal(portal).Count())
        Assert.Contains(controller.GetLinksByIsApproved(False), Function(l) l.linkID = waiting.linkID)
        Assert.DoesNotContain(controller.GetLinksByIsApproved(True), Function(l) l.linkID = waiting.linkID)
        Assert.Contains(controller.GetLinksAll(), Function(l) l.linkID = approved.linkID)

        waiting.isApproved = True
        waiting.linkTitle = "Approved"
        controller.UpdateLinks(waiting)
        Dim stored = controller.GetLinksByLinksID(waiting.linkID)
        Assert.True(stored.isApproved)
        Assert.Equal("Approved", stored.linkTitle)

        controller.DeleteLinks(approved)
        controller.DeleteLinksByLinksID(waiting.linkID)
        Assert.Empty(controller.GetLinksByPortal(portal))
    End Sub

    <Fact>
    Public Sub LinksAreCopied()
        Dim controller As New LinksController()
        Dim source = NewId(), destination = NewId()
        Dim link As New Links With {.PortalID = source, .linkTitle = "Home", .linkURL = "http://localhost/", .isApproved = True}
        controller.CreateLinks(link)
        ' The copy must get a new linkID, and the source portal must still hold only its original
        ' link.
        controller.CopyLinks(source, destination)
        Dim copy = controller.GetLinksByPortal(destination).Single()
        Assert.Equal("Home", copy.linkTitle)
        Assert.NotEqual(link.linkID, copy.linkID)
        Assert.Equal({link.linkID}, controller.GetLinksByPortal(source).Select(Function(l) l.linkID))
    End Sub

End Class
