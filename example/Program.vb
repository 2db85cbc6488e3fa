''' <summary>Does the host's part: stores a link category and two links, then reads them back.</summary>
Module Program
    Sub Main()
        Dim categories As New LinkCategoriesController()
        Dim category As New LinkCategories With {.Category = "Franchise resources"}
        ' Insert fills category.linkCategoryID, and both links below copy that value, so the
        ' category has to be stored before they are built.
        categories.CreateLinkCategories(category)

        Dim links As New LinksController()
        links.CreateLinks(New Links With {.PortalID = 0, .ModuleID = 1, .linkCategoryID = category.linkCategoryID, .isApproved = True,
                                          .linkTitle = "Owner's manual", .linkURL = "http://localhost/manual", .lastUpdatedDate = Date.Now})
        links.CreateLinks(New Links With {.PortalID = 0, .ModuleID = 1, .linkCategoryID = category.linkCategoryID, .isApproved = True,
                                          .linkTitle = "Training calendar", .linkURL = "http://localhost/training", .lastUpdatedDate = Date.Now})

        Console.WriteLine("Category " & categories.GetLinkCategoriesByLinkCategoriesID(category.linkCategoryID).Category)
        ' The portal argument 0 has to equal the PortalID stored on the two links above, or the
        ' query finds neither of them.
        For Each link In links.GetLinks(category.linkCategoryID, 0)
            Console.WriteLine("  " & link.linkID & ": " & link.linkTitle & " -> " & link.linkURL)
        Next
    End Sub
End Module
