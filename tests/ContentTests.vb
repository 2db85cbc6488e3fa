''' <summary>
''' Runs xUnit tests against the shared database for the content, FAQ, module-lookup,
''' portal-setting, home-page-text and grid-table controllers, driving each one through create,
''' query, update and delete and checking what comes back. NewContent, NewFaq and NewModule each
''' insert one row and return it or its ID. The tests take the portal, module and sender IDs they
''' filter on from NewId, and their counts and Single calls rely on no other rows carrying those
''' IDs. The IDs that the inserts fill in are what the later lookups and deletes use, so each lookup
''' has to follow the create that sets its ID.
''' </summary>
Public Class ContentTests

    Private ReadOnly _content As New ContentController()
    Private ReadOnly _faqs As New FaqsController()

    ''' <summary>A row of the host's PortalSettings.</summary>
    Public Class PortalSetting
        ''' <summary>
        ''' The PortalState query selects only SettingValue, so this one property is all the row
        ''' mapping needs.
        ''' </summary>
        Public Property SettingValue As String
    End Class

    Private Function NewContent(portal As Integer, Optional needsApproval As Boolean = False) As Content
        ' Each content row gets its own ModuleID, so the module lookups below find only this row,
        ' and "Welcome" is the text that the copy and grid tests check for.
        Dim content As New Content With {.ModuleID = NewId(), .PortalID = portal, .currentContent = "Welcome", .needsApproval = needsApproval, .submittedByDate = #1/1/2026#}
        _content.CreateContent(content)
        Return content
    End Function

    Private Function NewFaq(portal As Integer, moduleId As Integer, Optional approved As Boolean = True) As Faqs
        ' sentBy comes from NewId, so GetFaqsBySentBy in FaqsAreKept can expect exactly this FAQ,
        ' and its faqID is read straight off the single result.
        Dim faq As New Faqs With {.PortalID = portal, .ModuleID = moduleId, .isApproved = approved, .Question = "Hours?", .Answer = "9 to 5",
                                  .sentBy = NewId(), .lastUpdatedDate = #1/1/2026#, .lastApprovedDate = #1/1/2026#}
        _faqs.CreateFaqs(faq)
        Return faq
    End Function

    Private Shared Function NewModule(portal As Integer, title As String) As Integer
        Dim id = NewId()
        ' The row goes straight into the host's Modules table through raw SQL, and the fixed
        ' definition ID 7 is what ModulesOfAPortal asserts back.
        Host.Sql("INSERT INTO Modules (ModuleID, ModuleDefID, ModuleTitle, PortalID) VALUES (@0, 7, @1, @2)", id, title, portal)
        Return id
    End Function

    <Fact>
    Public Sub ContentIsKeptWithApproval()
        Dim portal = NewId()
        ' One row needs approval and the other does not, so the approval query below can be
        ' checked both ways: it must include the first and exclude the second.
        Dim content = NewContent(portal, needsApproval:=True)
        Dim other = NewContent(portal)
        Dim moduleId = NewId()
        ' This third row in the same portal is why GetContentsByPortalId is expected to return 3
        ' further down.
        _content.CreateContent(New Content With {.ModuleID = moduleId, .PortalID = portal, .currentContent = "Hours"})
        Assert.Equal("Hours", _content.GetContentByModuleId(moduleId).currentContent)

        Assert.Contains(_content.GetContentsByNeedsApproval(True), Function(c) c.ModuleID = content.ModuleID)
        Assert.DoesNotContain(_content.GetContentsByNeedsApproval(True), Function(c) c.ModuleID = other.ModuleID)
        ' Approval is acted out on the entity: newContent moves into currentContent, needsApproval
        ' is cleared and approvedByDate is stamped, and then a single UpdateContent has to store
        ' all three.
        content.currentContent = content.newContent
        content.needsApproval = False
        content.approvedByDate = #2/1/2026#
        _content.UpdateContent(content)
        Assert.False(_content.GetContent(content.ModuleID).needsApproval)
        ' approvedByDate is read through .Value, so it is nullable, and the 2/1/2026 set above
        ' must come back unchanged.
        Assert.Equal(#2/1/2026#, _content.GetContentByModuleId(content.ModuleID).approvedByDate.Value)
        Assert.Single(_content.GetContentsByModuleId(content.ModuleID))
        Assert.Equal(3, _content.GetContentsByPortalId(portal).Count())
        Assert.Contains(_content.GetContents(), Function(c) c.ModuleID = other.ModuleID)

        ' Three delete calls are used here, by module ID, by entity and by module ID again, and
        ' the empty check below passes only if every one removed its row.
        _content.DeleteContent(content.ModuleID)
        _content.DeleteContent(other)
        _content.DeleteContent(moduleId)
        Assert.Empty(_content.GetContentsByPortalId(portal))
    End Sub

    <Fact>
    Public Sub ContentIsCopiedAndDeletedByPortal()
        Dim source = NewId(), destination = NewId()
        Dim content = NewContent(source)
        ' The copy is expected to give the destination portal one row with the same text, while
        ' the source keeps exactly its original module.
        _content.CopyContent(source, destination)
        Assert.Equal("Welcome", _content.GetContentsByPortalId(destination).Single().currentContent)
        Assert.Equal({content.ModuleID}, _content.GetContentsByPortalId(source).Select(Function(c) c.ModuleID))

        ' Deleting everything in the destination portal must leave the source portal's single row
        ' in place.
        _content.DeleteAllContent(destination)
        Assert.Empty(_content.GetContentsByPortalId(destination))
        Assert.Single(_content.GetContentsByPortalId(source))
    End Sub

    <Fact>
    Public Sub PortalState()
        Dim portal = NewId()
        ' Setting the state twice checks that the second value replaces the first: the query below
        ' expects a single State row, holding "WY".
        _content.SetStateSettings(portal, "CO")
        _content.SetStateSettings(portal, "WY")
        Using ctx As IDataContext = DataContext.Instance()
            Dim settings = ctx.ExecuteQuery(Of PortalSetting)(CommandType.Text, "SELECT SettingValue FROM PortalSettings WHERE PortalID = @0 AND SettingName = 'State'", portal)
            Assert.Equal("WY", settings.Single().SettingValue)
        End Using
    End Sub

    <Fact>
    Public Sub ModulesOfAPortal()
        Dim portal = NewId()
        Dim id = NewModule(portal, "Links")
        ' A module in the next portal ID acts as a decoy; if it leaked into the results, Single
        ' would fail.
        NewModule(portal + 1, "Links")
        Dim found = New GetModulesByPortalController().GetModulesByPortal(portal).Single()
        Assert.Equal(id, found.ModuleID)
        Assert.Equal("Links", found.ModuleTitle)
        Assert.Equal(7, found.ModuleDefID)
    End Sub

    <Fact>
    Public Sub FaqsAreKept()
        Dim portal = NewId(), moduleId = NewId()
        Dim faq = NewFaq(portal, moduleId)
        Dim waiting = NewFaq(portal, moduleId, approved:=False)

        ' Only the approved FAQ is expected for this module; the unapproved one created just above
        ' must not appear.
        Assert.Equal({faq.faqID}, _faqs.GetFaqsByModuleIDAndIsApproved(moduleId, True).Select(Function(f) f.faqID))
        Assert.Contains(_faqs.GetFaqsByIsApproved(True), Function(f) f.faqID = faq.faqID)
        Assert.DoesNotContain(_faqs.GetFaqsByIsApproved(True), Function(f) f.faqID = waiting.faqID)
        Assert.Equal(waiting.faqID, _faqs.GetFaqsBySentBy(waiting.sentBy).faqID)
        Assert.Equal(faq.faqID, _faqs.GetFaqs(faq.faqID, portal).faqID)
        ' The same faqID paired with another portal gives Nothing, so GetFaqs is expected to match
        ' on the portal as well as the ID.
        Assert.Null(_faqs.GetFaqs(faq.faqID, portal + 1))
        Assert.Contains(_faqs.GetFaqsAll(), Function(f) f.faqID = waiting.faqID)

        waiting.isApproved = True
        _faqs.UpdateFaqs(waiting)
        Assert.True(_faqs.GetFaqsByFaqsID(waiting.faqID).isApproved)

        _faqs.DeleteFaqs(faq)
        _faqs.DeleteFaqsByFaqsID(waiting.faqID)
        Assert.Empty(_faqs.GetFaqsByPortal(portal))
    End Sub

    <Fact>
    Public Sub FaqsAreCopied()
        Dim source = NewId(), destination = NewId()
        Dim faq = NewFaq(source, NewId())
        _faqs.CopyFaqs(source, destination)
        Assert.Equal("Hours?", _faqs.GetFaqsByPortal(destination).Single().Question)
        Assert.Equal({faq.faqID}, _faqs.GetFaqsByPortal(source).Select(Function(f) f.faqID))
    End Sub

    <Fact>
    Public Sub FaqModulesOfAPortal()
        Dim portal = NewId()
        Dim withFaqs = NewModule(portal, "FAQ")
        ' The "Links" module in the same portal holds no FAQs, so GetModulesByPortalID is expected
        ' to return only the module that does.
        NewModule(portal, "Links")
        NewFaq(portal, withFaqs)
        Dim found = _faqs.GetModulesByPortalID(portal).Single()
        Assert.Equal(withFaqs, found.ModuleID)
        Assert.Equal("FAQ", found.ModuleTitle)
    End Sub

    <Fact>
    Public Sub HomePageTexts()
        Dim controller As New FHPController()
        Dim portal = NewId()
        Dim texts = {New FHP With {.hpTitle = "Welcome", .hpText = "Hello", .PortalID = portal},
                     New FHP With {.hpTitle = "News", .PortalID = portal}, New FHP With {.hpTitle = "Offers", .PortalID = portal}}
        For Each t In texts
            controller.CreateFHP(t)
        Next
        Assert.Equal(3, controller.GetFHPByPortalID(portal).Count())
        Assert.Contains(controller.GetFHPAll(), Function(f) f.fhpID = texts(1).fhpID)

        texts(0).hpText = "Hello again"
        controller.UpdateFHP(texts(0))
        Assert.Equal("Hello again", controller.GetFHPByFHPID(texts(0).fhpID).hpText)

        ' Three delete calls are used here: by entity, by an Integer overload of DeleteFHP, and by
        ' DeleteFHPByFHPID.
        controller.DeleteFHP(texts(0))
        controller.DeleteFHP(texts(1).fhpID)
        controller.DeleteFHPByFHPID(texts(2).fhpID)
        Assert.Empty(controller.GetFHPByPortalID(portal))
    End Sub

    <Fact>
    Public Sub DataTablesForGrids()
        Dim utilities As New Utilities()
        ' Each element becomes one row under a NAME column, and each keeps its type, since 7 is
        ' compared as a boxed Integer rather than as text.
        Dim names = utilities.ArrayListToDataTable(New ArrayList From {"Ann", 7})
        Assert.Equal({"Ann", CObj(7)}, names.Rows.Cast(Of DataRow)().Select(Function(r) r("NAME")))

        Dim portal = NewId()
        Dim faq = NewFaq(portal, NewId())
        Dim faqs = utilities.FaqsToDataTable(_faqs.GetFaqsByPortal(portal).ToList())
        Assert.Equal("Hours?", faqs.Rows(0)("Question"))
        ' isApproved comes back as the string "True", so FaqsToDataTable is expected to store its
        ' values as text.
        Assert.Equal("True", faqs.Rows(0)("isApproved"))

        Dim modules = utilities.Faqs1ToDataTable(New List(Of Faqs1) From {New Faqs1 With {.ModuleID = 3, .ModuleTitle = "FAQ"}})
        Assert.Equal("FAQ", modules.Rows(0)("ModuleTitle"))

        Dim content = utilities.ContentToDataTable(New List(Of Content) From {NewContent(portal)})
        Assert.Equal("Welcome", content.Rows(0)("currentContent"))
        ' The table is expected to have one column for every public property of Content.
        Assert.Equal(content.Columns.Count, GetType(Content).GetProperties().Length)
    End Sub

End Class
