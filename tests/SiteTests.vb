''' <summary>
''' Runs the site component's data controllers for alerts, newsletters, quote requests, resources,
''' resource categories and the portal lookup through create, read, update and delete round trips
''' against the database. Each test keys its rows by fresh IDs from NewId, so filters by portal,
''' category or user see only that test's rows. Create calls fill in the generated key on the passed
''' object, and every later lookup and delete reads it from there. Rows of host tables go in through
''' Host.Sql, and queries spanning all rows are checked only with Contains or DoesNotContain.
''' </summary>
Public Class SiteTests

    Private ReadOnly _alerts As New AlertsController()
    Private ReadOnly _resources As New ResourcesController()

    ''' <summary>
    ''' AlertDate and SentDate get the same value; FilteredAlertsWithNames passes distinct dates to
    ''' check newest-first ordering.
    ''' </summary>
    Private Function NewAlert(portal As Integer, toUser As Integer, fromUser As Integer, type As String, sent As Date) As Alerts
        Dim alert As New Alerts With {.PortalID = portal, .UserID = toUser, .SentBy = fromUser, .Type = type, .Subject = type & " notice",
                                      .AlertDate = sent, .SentDate = sent}
        _alerts.CreateAlerts(alert)
        Return alert
    End Function

    ''' <summary>
    ''' Writes the host Users row directly so GetAlerts has display names to join; appending the ID
    ''' keeps each Username distinct.
    ''' </summary>
    Private Shared Function NewUser(displayName As String) As Integer
        Dim id = NewId()
        Host.Sql("INSERT INTO Users (UserID, Username, DisplayName) VALUES (@0, @1, @2)", id, "user" & id, displayName)
        Return id
    End Function

    ''' <summary>
    ''' Both dates are today; callers pass a fresh category and portal so the rows they make form a
    ''' group no other test touches.
    ''' </summary>
    Private Function NewResource(category As Integer, portal As Integer, title As String, displayCYTEREL As Boolean, displayGPI As Boolean) As Resources
        Dim resource As New Resources With {.categoryID = category, .PortalID = portal, .Title = title, .Description = "About " & title,
                                            .displayCYTEREL = displayCYTEREL, .displayGPI = displayGPI, .DateAdded = Date.Today, .DateUpdated = Date.Today}
        _resources.CreateResources(resource)
        Return resource
    End Function

    <Fact>
    Public Sub AlertsAreKeptAndArchived()
        Dim portal = NewId(), sender = NewId()
        Dim alert = NewAlert(portal, NewId(), sender, "Info", #1/1/2026#)
        Dim other = NewAlert(portal, NewId(), NewId(), "Info", #1/1/2026#)

        ' Archive fields change only on the object; reading back by ID after UpdateAlerts shows
        ' they were stored.
        alert.Archived = True
        alert.ArchivedBy = sender
        _alerts.UpdateAlerts(alert)
        Assert.True(_alerts.GetAlertsByAlertID(alert.alertID).Archived)
        Assert.Equal({alert.alertID}, _alerts.GetAlertsBySentBy(sender).Select(Function(a) a.alertID))
        ' Both alerts share the fresh portal, so exactly two rows match.
        Assert.Equal(2, _alerts.GetAlertsByPortal(portal).Count())

        ' Uses both delete forms, by object and by ID, and the portal query afterwards must come
        ' back empty.
        _alerts.DeleteAlerts(alert)
        _alerts.DeleteAlertsByAlertID(other.alertID)
        Assert.Empty(_alerts.GetAlertsByPortal(portal))
    End Sub

    <Fact>
    Public Sub FilteredAlertsWithNames()
        Dim ann = NewUser("Ann"), bob = NewUser("Bob"), cy = NewUser("Cy")
        Dim older = NewAlert(NewId(), ann, bob, "Info", #1/1/2026#)
        Dim newer = NewAlert(NewId(), ann, cy, "Urgent", #2/1/2026#)
        Dim toBob = NewAlert(NewId(), bob, cy, "Urgent", #3/1/2026#)

        ' With -1 for the sender and an empty type, only the recipient filters; Ann's alerts come
        ' newest first, so newer (Feb 1) precedes older (Jan 1). ToName is the recipient's display
        ' name and FromName the sender's.
        Dim toAnn = _alerts.GetAlerts(ann, -1, "").ToList()
        Assert.Equal({newer.alertID, older.alertID}, toAnn.Select(Function(a) a.alertID))
        Assert.Equal("Ann", toAnn(0).ToName)
        Assert.Equal("Cy", toAnn(0).FromName)
        ' Nothing as the type also matches any; Cy sent toBob (Mar 1) and newer (Feb 1), listed
        ' newest first.
        Assert.Equal({toBob.alertID, newer.alertID}, _alerts.GetAlerts(-1, cy, Nothing).Select(Function(a) a.alertID))
        ' Recipient, sender and type filters combine, so each narrows the result to the one
        ' matching alert.
        Assert.Equal({newer.alertID}, _alerts.GetAlerts(ann, cy, "Urgent").Select(Function(a) a.alertID))
        Assert.Equal({older.alertID}, _alerts.GetAlerts(ann, bob, "Info").Select(Function(a) a.alertID))
        ' With both user filters at -1 the query spans all tests' rows, so only membership is
        ' checked.
        Assert.Contains(_alerts.GetAlerts(-1, -1, "Urgent"), Function(a) a.alertID = toBob.alertID)
        Assert.DoesNotContain(_alerts.GetAlerts(-1, -1, "Urgent"), Function(a) a.alertID = older.alertID)
        Assert.Contains(_alerts.GetAlertsAll(), Function(a) a.alertID = older.alertID)
    End Sub

    <Fact>
    Public Sub NewslettersAreKept()
        Dim controller As New NewsLetterController()
        Dim portal = NewId()
        Dim letter As New Newsletter With {.PortalID = portal, .isCYTEREL = True, .newsletterTitle = "Spring", .newsletterDate = #4/1/2026#}
        Dim other As New Newsletter With {.PortalID = portal, .isCYTEREL = False, .newsletterTitle = "Summer", .newsletterDate = #7/1/2026#}
        ' Unlike the other two letters, the third leaves isCYTEREL unset.
        Dim third As New Newsletter With {.PortalID = portal, .newsletterTitle = "Autumn", .newsletterDate = #10/1/2026#}
        For Each n In {letter, other, third}
            controller.CreateNewsLetter(n)
        Next

        letter.newsletterTitle = "Early spring"
        controller.UpdateNewsLetter(letter)
        Assert.Equal("Early spring", controller.GetNewsLetterByNewsLetterID(letter.newsLetterID).newsletterTitle)
        Assert.Equal("Summer", controller.GetNewsLetter(other.newsLetterID, portal).newsletterTitle)
        ' The same ID under another portal yields Nothing, so the portal takes part in the match.
        Assert.Null(controller.GetNewsLetter(other.newsLetterID, portal + 1))
        Assert.Contains(controller.GetNewsLetterByIsCYTEREL(True), Function(n) n.newsLetterID = letter.newsLetterID)
        ' Summer was created with isCYTEREL False, so the True filter leaves it out.
        Assert.DoesNotContain(controller.GetNewsLetterByIsCYTEREL(True), Function(n) n.newsLetterID = other.newsLetterID)
        Assert.Contains(controller.GetNewsLetterAll(), Function(n) n.newsLetterID = third.newsLetterID)

        controller.DeleteNewsLetter(letter)
        controller.DeleteNewsLetter(other.newsLetterID, portal)
        controller.DeleteNewsLetterByNewsLetterID(third.newsLetterID)
        Assert.Empty(controller.GetNewsLetterByPortalId(portal))
    End Sub

    <Fact>
    Public Sub NewslettersOfADate()
        Dim controller As New NewsLetterController()
        ' Shifts the day by 0 to 999 days from the ID, e.g. an ID ending in 234 gives 234 days
        ' after May 5, so separate runs tend to use different days.
        Dim day = #5/5/2026#.AddDays(NewId() Mod 1000)
        Dim letter As New Newsletter With {.PortalID = NewId(), .isCYTEREL = True, .newsletterDate = day.AddHours(9)}
        controller.CreateNewsLetter(letter)
        controller.CreateNewsLetter(New Newsletter With {.isCYTEREL = False, .newsletterDate = day})
        controller.CreateNewsLetter(New Newsletter With {.isCYTEREL = True, .newsletterDate = day.AddDays(1)})
        Assert.Equal({letter.newsLetterID}, controller.GetNewsLetterByNewsLetterDate(day, "1").Select(Function(n) n.newsLetterID))
    End Sub

    <Fact>
    Public Sub QuoteRequests()
        Dim controller As New GetAQuoteController()
        Dim portal = NewId()
        Dim quotes = {New GetAQuote With {.PortalID = portal, .name = "Ann", .ddate = Date.Today},
                      New GetAQuote With {.PortalID = portal, .name = "Bob", .ddate = Date.Today},
                      New GetAQuote With {.PortalID = portal, .name = "Cy", .ddate = Date.Today}}
        For Each q In quotes
            controller.CreateGetAQuote(q)
        Next
        quotes(0).comments = "Two rooms"
        controller.UpdateGetAQuote(quotes(0))
        Assert.Equal("Two rooms", controller.GetGetAQuoteByQuoteID(quotes(0).quoteID).comments)
        Assert.Equal("Bob", controller.GetGetAQuote(quotes(1).quoteID, portal).name)
        ' A wrong portal yields Nothing even for an existing quote ID.
        Assert.Null(controller.GetGetAQuote(quotes(1).quoteID, portal + 1))
        Assert.Contains(controller.GetGetAQuoteAll(), Function(q) q.quoteID = quotes(2).quoteID)

        controller.DeleteGetAQuote(quotes(0))
        controller.DeleteGetAQuoteByGetAQuoteID(quotes(1).quoteID)
        controller.DeleteGetAQuote(quotes(2).quoteID, portal)
        Assert.Empty(controller.GetGetAQuoteByPortalId(portal))
    End Sub

    <Fact>
    Public Sub ResourcesAreKept()
        Dim category = NewId(), portal = NewId()
        ' The flags cover each case once: brand shows only for CYTEREL, other only for GPI, third
        ' for neither.
        Dim brand = NewResource(category, portal, "Logo", True, False)
        Dim other = NewResource(category, portal, "Price list", False, True)
        Dim third = NewResource(category, portal, "Manual", False, False)

        Assert.Equal({brand.resourceID}, _resources.GetResourcesByCategoryIDAndDisplayCYTEREL(category, True).Select(Function(r) r.resourceID))
        Assert.Equal({other.resourceID}, _resources.GetResourcesByCategoryIDAndDisplayGPI(category, True).Select(Function(r) r.resourceID))
        Assert.Equal(3, _resources.GetResourcesByCategoryID(category).Count())
        Assert.Equal("Logo", _resources.GetResources(brand.resourceID, portal).Title)
        Assert.Null(_resources.GetResources(brand.resourceID, portal + 1))
        _resources.DeleteResources(other.resourceID, portal + 1)
        Assert.NotNull(_resources.GetResourcesByResourcesID(other.resourceID))
        Assert.Contains(_resources.GetResourcesAll(), Function(r) r.resourceID = third.resourceID)

        ' Turning on GPI for third and reading it back shows UpdateResources stores the flag.
        third.displayGPI = True
        _resources.UpdateResources(third)
        Assert.True(_resources.GetResourcesByResourcesID(third.resourceID).displayGPI)

        ' Each resource goes by a different delete form before the portal is checked empty.
        _resources.DeleteResources(brand)
        _resources.DeleteResources(other.resourceID, portal)
        _resources.DeleteResourcesByResourcesID(third.resourceID)
        Assert.Empty(_resources.GetResourcesByPortalID(portal))
    End Sub

    <Fact>
    Public Sub CurrentResources()
        Dim category = NewId(), portal = NewId()
        Dim brand = NewResource(category, portal, "Logo sheet", True, False)
        Dim other = NewResource(category, portal, "Price list", False, True)
        ' Has both flags and "Logo" in its title but sits in another category, so the category
        ' filter must drop it from every query below.
        NewResource(NewId(), portal, "Logo elsewhere", True, True)

        ' An empty search text and an empty flag match any.
        Assert.Equal({brand.resourceID, other.resourceID}, _resources.GetCurrentResources(category, "", "", "").Select(Function(r) r.resourceID).OrderBy(Function(i) i))
        ' "1" in the second argument keeps only resources shown for CYTEREL, which here is brand
        ' alone.
        Assert.Equal({brand.resourceID}, _resources.GetCurrentResources(category, "1", "", "").Select(Function(r) r.resourceID))
        ' other has CYTEREL off, GPI on, and a description beginning "About Price", so it meets
        ' all three conditions while brand fails the GPI one.
        Assert.Equal({other.resourceID}, _resources.GetCurrentResources(category, "0", "1", "About Price").Select(Function(r) r.resourceID))
    End Sub

    <Fact>
    Public Sub ResourceCategories()
        Dim controller As New ResourcesCategoriesController()
        Dim portal = NewId()
        Dim parent As New ResourcesCategories With {.PortalID = portal, .categoryName = "Marketing"}
        ' The parent is created first because its generated categoryID becomes the child's
        ' parentCategory.
        controller.CreateResourcesCategories(parent)
        Dim child As New ResourcesCategories With {.PortalID = portal, .categoryName = "Logos", .parentCategory = parent.categoryID}
        Dim third As New ResourcesCategories With {.PortalID = portal, .categoryName = "Forms"}
        controller.CreateResourcesCategories(child)
        controller.CreateResourcesCategories(third)

        ' Only child points at parent; third has no parent and stays out.
        Assert.Equal({child.categoryID}, controller.GetResourcesCategoriesByParentCategory(parent.categoryID).Select(Function(c) c.categoryID))
        child.categoryName = "Brand logos"
        controller.UpdateResourcesCategories(child)
        Assert.Equal("Brand logos", controller.GetResourcesCategoriesByCategoryID(child.categoryID).categoryName)
        Assert.Equal("Marketing", controller.GetResourcesCategories(parent.categoryID, portal).categoryName)
        Assert.Null(controller.GetResourcesCategories(parent.categoryID, portal + 1))
        Assert.Contains(controller.GetResourcesCategoriesAll(), Function(c) c.categoryID = third.categoryID)

        ' Each category goes by its own delete call in a different form, and none may remain in
        ' the portal.
        controller.DeleteResourcesCategories(parent)
        controller.DeleteResourcesCategories(child.categoryID, portal)
        controller.DeleteResourcesCategoriesByCategoryID(third.categoryID)
        Assert.Empty(controller.GetResourcesCategoriesByPortalID(portal))
    End Sub

    <Fact>
    Public Sub PortalRecord()
        Dim portal = NewId()
        Host.Sql("INSERT INTO Portals (PortalID, DefaultLanguage, HomeDirectory, HostFee, GUID) VALUES (@0, 'en-US', 'Portals/1', 12, UUID())", portal)
        Host.Sql("INSERT INTO PortalLocalization (PortalID, CultureCode, PortalName) VALUES (@0, 'en-US', 'Main'), (@0, 'fr-CA', 'Principal')", portal)
        ' Two localizations exist, yet Single expects one record: the one for the portal's
        ' DefaultLanguage, en-US, named "Main".
        Dim record = New GetPortalAliasArrayByPortalIDController().GetPortalAliasArrayByPortalID(portal).Single()
        Assert.Equal("Main", record.PortalName)
        Assert.Equal("en-US", record.CultureCode)
        Assert.Equal("Portals/1", record.HomeDirectory)
        Assert.Equal("12", record.HostFee)
        Assert.NotEqual(Guid.Empty, record.Guid)
    End Sub

End Class
