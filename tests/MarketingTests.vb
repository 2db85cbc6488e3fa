''' <summary>
''' Covers the marketing controllers for message texts, types, versions and headers, plus the
''' franchisee change log; each kind of row is created, updated, read back through its lookups and
''' deleted. Two shared controller fields serve the version and header tests. The helpers NewType
''' and NewHeader insert a row and return it with its generated ID so that other rows can refer to
''' it. Versions point to a type through TypeID. Headers with member 0 are returned in the member
''' queries alongside a member's own headers.
''' </summary>
Public Class MarketingTests

    Private ReadOnly _versions As New MarketingVersionController()
    Private ReadOnly _headers As New MarketingHeaderController()

    Private Function NewType(name As String) As MarketingType
        Dim type As New MarketingType With {.Name = name, .Active = True, .CreatedDate = Date.Today, .LastUpdatedDate = Date.Today}
        ' Call New lets the statement run the create on a throwaway controller; the helper returns
        ' the same object, which the tests then use for its TypeID.
        Call New MarketingTypeController().CreateMarketingType(type)
        Return type
    End Function

    ''' <summary>
    ''' The optional active argument defaults to True, so headers are active unless a test passes
    ''' active:=False, as the inactive member header does.
    ''' </summary>
    Private Function NewHeader(member As Integer, isCYTEREL As Boolean, Optional active As Boolean = True) As MarketingHeader
        Dim header As New MarketingHeader With {.HeaderName = "Header " & NewId(), .MemberID = member, .IsCYTEREL = isCYTEREL, .IsActive = active,
                                                .CreatedDate = Date.Today, .LastUpdatedDate = Date.Today}
        _headers.CreateMarketingHeader(header)
        Return header
    End Function

    <Fact>
    Public Sub MarketingTextsAreKept()
        Dim controller As New MarketingController()
        Dim texts As New Marketing With {.NPIfirstEmailSubject = "Welcome", .NPIfirstEmail = "Hello"}
        Dim other As New Marketing With {.GPIfirstEmailSubject = "Spring"}
        controller.CreateMarketing(texts)
        controller.CreateMarketing(other)

        texts.NPIfirstEmail = "Hello again"
        controller.UpdateMarketing(texts)
        ' The update must replace the stored NPIfirstEmail rather than add a row, since the lookup
        ' by the same ID returns the new text.
        Assert.Equal("Hello again", controller.GetMarketingByMarketingID(texts.marketingID).NPIfirstEmail)
        Assert.Contains(controller.GetMarketing(), Function(m) m.marketingID = other.marketingID)
        Assert.Contains(controller.GetMarketingAll(), Function(m) m.marketingID = texts.marketingID)

        controller.DeleteMarketing(texts)
        controller.DeleteMarketingByMarketingID(other.marketingID)
        Assert.Null(controller.GetMarketingByMarketingID(texts.marketingID))
        Assert.Null(controller.GetMarketingByMarketingID(other.marketingID))
    End Sub

    <Fact>
    Public Sub MarketingTypesAreKept()
        Dim controller As New MarketingTypeController()
        Dim type = NewType("Postcards")
        type.Active = False
        controller.UpdateMarketingType(type)
        Assert.False(controller.GetMarketingTypeByTypeID(type.TypeID).Active)
        ' GetMarketingTypeByActive returns one row, not a list, and any inactive type may come
        ' back, so only its Active flag is checked, not its ID.
        Assert.False(controller.GetMarketingTypeByActive(False).Active)
        Assert.Contains(controller.GetMarketingTypeAll(), Function(t) t.TypeID = type.TypeID)

        Dim other = NewType("Flyers")
        controller.DeleteMarketingType(type)
        controller.DeleteMarketingTypeByMarketingTypeID(other.TypeID)
        Assert.Null(controller.GetMarketingTypeByTypeID(type.TypeID))
        Assert.Null(controller.GetMarketingTypeByTypeID(other.TypeID))
    End Sub

    <Fact>
    Public Sub MarketingVersionsAreKept()
        Dim type = NewType("Letters")
        Dim brand As New MarketingVersion With {.TypeID = type.TypeID, .Name = "Brand", .Active = True, .IsCYTEREL = True, .CreatedDate = Date.Today, .LastUpdatedDate = Date.Today}
        Dim other As New MarketingVersion With {.TypeID = type.TypeID, .Name = "Other", .Active = True, .IsCYTEREL = False, .CreatedDate = Date.Today, .LastUpdatedDate = Date.Today}
        _versions.CreateMarketingVersion(brand)
        _versions.CreateMarketingVersion(other)
        ' brand and other share the type and are both active; only the IsCYTEREL flag separates
        ' them, so the result must be brand alone.
        Assert.Equal({brand.VersionID}, _versions.GetMarketingVersionByTypeIDActiveIsCYTEREL(type.TypeID, True, True).Select(Function(v) v.VersionID))

        other.Active = False
        _versions.UpdateMarketingVersion(other)
        Assert.False(_versions.GetMarketingVersionByVersionID(other.VersionID).Active)
        Assert.False(_versions.GetMarketingVersionByActive(False).Active)
        Assert.Contains(_versions.GetMarketingVersionAll(), Function(v) v.VersionID = brand.VersionID)

        _versions.DeleteMarketingVersion(brand)
        _versions.DeleteMarketingVersionByMarketingVersionID(other.VersionID)
        Assert.Null(_versions.GetMarketingVersionByVersionID(brand.VersionID))
        Assert.Null(_versions.GetMarketingVersionByVersionID(other.VersionID))
    End Sub

    <Fact>
    Public Sub VersionsWithTheirTypeName()
        Dim type = NewType("Door hangers")
        Dim version As New MarketingVersion With {.TypeID = type.TypeID, .Name = "Autumn", .CreatedDate = Date.Today, .LastUpdatedDate = Date.Today}
        _versions.CreateMarketingVersion(version)
        ' A version under a second type sits beside the first, so Single below fails if
        ' GetAllByTypeName returns versions of other types; the row found must also carry the
        ' type's name.
        _versions.CreateMarketingVersion(New MarketingVersion With {.TypeID = NewType("Other").TypeID, .CreatedDate = Date.Today, .LastUpdatedDate = Date.Today})

        Dim found = _versions.GetAllByTypeName(type.TypeID).Single()
        Assert.Equal(version.VersionID, found.VersionID)
        Assert.Equal("Door hangers", found.TypeName)
    End Sub

    <Fact>
    Public Sub MarketingHeadersAreKept()
        Dim header = NewHeader(NewId(), True)
        header.IsActive = False
        _headers.UpdateMarketingHeader(header)
        Assert.False(_headers.GetMarketingHeaderByHeaderID(header.HeaderID).IsActive)
        Assert.False(_headers.GetMarketingHeaderByActive(False).IsActive)
        Assert.Contains(_headers.GetMarketingHeaderAll(), Function(h) h.HeaderID = header.HeaderID)

        Dim other = NewHeader(NewId(), False)
        _headers.DeleteMarketingHeader(header)
        _headers.DeleteMarketingHeaderByMarketingHeaderID(other.HeaderID)
        Assert.Null(_headers.GetMarketingHeaderByHeaderID(header.HeaderID))
        Assert.Null(_headers.GetMarketingHeaderByHeaderID(other.HeaderID))
    End Sub

    <Fact>
    Public Sub HeadersOfAMember()
        Dim member = NewId()
        ' Headers with member 0 are returned for any member. With the flag True, globalBrand
        ' (member 0, flag True) and own (the member, flag False) come back. globalOther (member 0,
        ' flag False) is dropped by the flag, and inactive is dropped by its IsActive. So here the
        ' flag filters only the member-0 headers.
        Dim globalBrand = NewHeader(0, True), globalOther = NewHeader(0, False)
        Dim own = NewHeader(member, False), inactive = NewHeader(member, True, active:=False)
        Dim mine = {globalBrand.HeaderID, globalOther.HeaderID, own.HeaderID, inactive.HeaderID}

        ' Other tests' member-0 headers also match, so the result is cut down to this test's IDs
        ' and sorted before comparing; the expected order follows creation order.
        Dim found = _headers.GetMarketingHeaderByGlobalAndMemberID(member, True).Select(Function(h) h.HeaderID).Where(Function(id) mine.Contains(id))
        Assert.Equal({globalBrand.HeaderID, own.HeaderID}, found.OrderBy(Function(id) id))
    End Sub

    <Fact>
    Public Sub HeadersWithTheMemberName()
        Dim member = NewMember(NewCompany(NewId()), Sub(m) m.displayname = "Ann Lee")
        Dim own = NewHeader(member.memberID, True), globalHeader = NewHeader(0, True)

        Dim found = _headers.GetMarketingHeaderWithMemberName().ToList()
        Assert.Equal("Ann Lee", found.Single(Function(h) h.HeaderID = own.HeaderID).MemberName)
        ' The member-0 header must still be listed, with MemberName left Nothing.
        Assert.Null(found.Single(Function(h) h.HeaderID = globalHeader.HeaderID).MemberName)
        Assert.True(found.Single(Function(h) h.HeaderID = own.HeaderID).IsActive)
    End Sub

    <Fact>
    Public Sub FranchiseeChangeLog()
        Dim controller As New FranchiseeChangesController()
        Dim change As New FranchiseeChanges With {.DateChanged = Date.Today, .memberID = NewId(), .PortalName = "Denver", .ProfileSection = "Phones", .Changes = "phone2"}
        controller.CreateFranchiseeChanges(change)
        ' A change logged for a member whose ID is the first change's ID.
        Dim other As New FranchiseeChanges With {.DateChanged = Date.Today, .memberID = change.changedID, .PortalName = "Boulder"}
        controller.CreateFranchiseeChanges(other)

        Assert.Equal("Denver", controller.GetFranchiseeChangesByChangedID(change.changedID).PortalName)
        change.Changes = "phone2, cell"
        controller.UpdateFranchiseeChanges(change)
        Assert.Equal("phone2, cell", controller.GetFranchiseeChangesByChangedID(change.changedID).Changes)
        Assert.Contains(controller.GetFranchiseeChangesAll(), Function(c) c.changedID = other.changedID)

        ' Deleting by changedID must remove only the row with that key: other's memberID equals
        ' change.changedID, and that row has to survive.
        controller.DeleteFranchiseeChangesBychangedID(change.changedID)
        Assert.Null(controller.GetFranchiseeChangesByChangedID(change.changedID))
        Assert.NotNull(controller.GetFranchiseeChangesByChangedID(other.changedID))
        controller.DeleteFranchiseeChanges(other)
        Assert.Null(controller.GetFranchiseeChangesByChangedID(other.changedID))
    End Sub

End Class
