''' <summary>
''' Checks member lookups that depend on zip code rows, plus the notes, certification, service,
''' county, map and state link tables kept per company or member. AddZip inserts zip rows straight
''' into the table with SQL, always with county Denver and state CO, so the city and radius searches
''' have places to match. Each test creates its company and members through NewCompany and
''' NewMember. Results are then narrowed to that company's portal or ID to ignore rows from other
''' tests. The territory test uses the data context's repositories directly.
''' </summary>
Public Class MemberLinksTests

    Private ReadOnly _members As New MembersInfoController()

    Private Shared Sub AddZip(zip As String, country As String, city As String, latitude As Double, longitude As Double)
        Host.Sql("INSERT INTO CYTEREL_ZipCodes (ZipCode, City, County, State, Country, Latitude, Longitude) VALUES (@0, @1, 'Denver', 'CO', @2, @3, @4)",
                 zip, city, country, latitude, longitude)
    End Sub

    <Fact>
    Public Sub MembersByCityCountyState()
        ' Mod binds tighter than &, so each code is a letter followed by the remainder of NewId
        ' divided by 1000000, at most six digits; the letter keeps the two codes apart.
        Dim zip = "D" & NewId() Mod 1000000, elsewhere = "E" & NewId() Mod 1000000
        Dim city = "City" & NewId()
        AddZip(zip, "USA", city, 39.7, -105.0)
        ' This zip has the same state and coordinates but the city name plus x, so the member
        ' placed there must not match the city search.
        AddZip(elsewhere, "USA", city & "x", 39.7, -105.0)
        Dim company = NewCompany(NewId())
        Dim member = NewMember(company, Sub(m) m.zip = zip)
        NewMember(company, Sub(m) m.zip = elsewhere)

        ' An empty county matches any.
        Dim found = _members.GetMembersInfosByCityCountyStateUSA(city, "", "CO").Single()
        Assert.Equal(member.memberID, found.memberID)
        Assert.Equal(company.corp_name, found.corp_name)
        Assert.Equal(company.PortalID, found.PortalID)
        ' Both zips are USA rows, so the Canada search for the same city returns nothing, even
        ' with county and state left Nothing.
        Assert.Empty(_members.GetMembersInfosByCityCountyStateCanada(city, Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub MembersNearAPostalCode()
        Dim center = "C" & NewId() Mod 1000000, near = "N" & NewId() Mod 1000000, far = "F" & NewId() Mod 1000000, canadian = "K" & NewId() Mod 1000000
        AddZip(center, "USA", "Denver", 39.74, -104.99)
        AddZip(near, "USA", "Aurora", 39.73, -104.83)   ' about 8.6 miles east
        AddZip(far, "USA", "Boulder", 40.01, -105.27)   ' about 24 miles north-west
        ' This zip has the same coordinates as center but country Canada, so FindCloseUSA leaves
        ' its member out and FindCloseCanada finds it.
        AddZip(canadian, "Canada", "Elsewhere", 39.74, -104.99)
        Dim company = NewCompany(NewId())
        Dim inside = NewMember(company, Sub(m) m.zip = near)
        Dim atCenter = NewMember(company, Sub(m) m.zip = center)
        NewMember(company, Sub(m) m.zip = far)
        Dim inCanada = NewMember(company, Sub(m) m.zip = canadian)

        ' Within 15 miles, the center member (0 miles) and the Aurora member (about 8.6 miles)
        ' match, and Boulder at about 24 miles does not. The expected order differs from creation
        ' order, so results come sorted by distance, and found(1) is the Aurora member whose miles
        ' value is checked.
        Dim found = _members.FindCloseUSA(center, 15).Where(Function(f) f.PortalID = company.PortalID).ToList()
        Assert.Equal({atCenter.memberID, inside.memberID}, found.Select(Function(f) f.memberID))
        Assert.InRange(CDbl(found(1).miles), 8.0, 9.5)
        ' At 30 miles Boulder joins, giving 3; the Canadian member, though at the center's
        ' coordinates, is not counted.
        Assert.Equal(3, _members.FindCloseUSA(center, 30).Count(Function(f) f.PortalID = company.PortalID))
        Assert.Equal({inCanada.memberID}, _members.FindCloseCanada(canadian, 30).Where(Function(f) f.PortalID = company.PortalID).Select(Function(f) f.memberID))
    End Sub

    <Fact>
    Public Sub MemberNotes()
        Dim controller As New MembersNotesController()
        Dim company = NewId()
        Dim alert As New MembersNotes With {.CompanyID = company, .note = "Renewal due", .IsAlert = True, .addedDate = Date.Now}
        Dim plain As New MembersNotes With {.CompanyID = company, .note = "Called", .addedDate = Date.Now}
        controller.CreateMembersNotes(alert)
        controller.CreateMembersNotes(plain)

        ' Only the alert note matches IsAlert True, because plain leaves IsAlert unset.
        Assert.Equal({alert.noteID}, controller.GetMembersNotesByCompanyIdIsAlert(company, True).Select(Function(n) n.noteID))
        plain.note = "Called back"
        controller.UpdateMembersNotes(plain)
        Assert.Equal("Called back", controller.GetMembersNotesByNoteID(plain.noteID).note)

        ' Notes are deleted once by ID and once by object; afterwards the company has no notes.
        controller.DeleteMembersNotes(alert.noteID)
        controller.DeleteMembersNotes(plain)
        Assert.Empty(controller.GetMembersNotesByCompanyId(company))
    End Sub

    <Fact>
    Public Sub MemberCertifications()
        Dim controller As New MembersCertlinkController()
        Dim company = NewId()
        Dim shown As New MembersCertlink With {.CompanyID = company, .Title = "Master", .display = True, .isApproved = True, .EffectiveDate = #1/1/2026#}
        Dim hidden As New MembersCertlink With {.CompanyID = company, .Title = "Apprentice", .display = False, .isApproved = True, .EffectiveDate = #1/1/2026#}
        Dim waiting As New MembersCertlink With {.CompanyID = company, .Title = "Journeyman", .display = True, .isApproved = False, .EffectiveDate = #1/1/2026#}
        For Each c In {shown, hidden, waiting}
            controller.CreateMembersCertlink(c)
        Next

        ' The three certifications cover the display and approved pairs (True, True), (False,
        ' True) and (True, False), so each filter picks a different subset. Both flags give shown,
        ' display alone gives shown and waiting, and approval alone gives shown and hidden.
        Assert.Equal({shown.certlinkID}, controller.GetMembersCertlinksByCompanyIDDisplayIsApproved(company, True, True).Select(Function(c) c.certlinkID))
        Assert.Equal({shown.certlinkID, waiting.certlinkID}, controller.GetByCompanyIDDisplay(company, True).Select(Function(c) c.certlinkID).OrderBy(Function(i) i))
        Assert.Equal({shown.certlinkID, hidden.certlinkID}, controller.GetMembersCertlinksByCompanyIDIsApproved(company, True).Select(Function(c) c.certlinkID).OrderBy(Function(i) i))
        ' This filter takes 0 or 1 rather than a Boolean; 0 lists the unapproved waiting row.
        Assert.Contains(controller.GetMembersCertlinksByIsApproved(0), Function(c) c.certlinkID = waiting.certlinkID)
        Assert.DoesNotContain(controller.GetMembersCertlinksByIsApproved(1), Function(c) c.certlinkID = waiting.certlinkID)
        Assert.Contains(controller.GetMembersCertlinks(), Function(c) c.certlinkID = hidden.certlinkID)

        hidden.display = True
        controller.UpdateMembersCertlink(hidden)
        Assert.True(controller.GetMembersCertlink(hidden.certlinkID).display)

        controller.DeleteMembersCertlink(shown)
        controller.DeleteMembersCertlink(hidden.certlinkID)
        ' After shown is removed by object and hidden by ID, only waiting is left for the company.
        Assert.Equal({waiting.certlinkID}, controller.GetMembersCertlinksByCompanyId(company).Select(Function(c) c.certlinkID))
    End Sub

    <Fact>
    Public Sub MemberServiceLinks()
        Dim controller As New MembersServicesLinkController()
        Dim company = NewId()
        Dim link As New MembersServicesLink With {.CompanyID = company, .servicesID = 7, .DateAdded = #6/1/2026#}
        controller.CreateMembersServicesLink(link)
        ' The lookup by company returns one row, not a list; after both deletes it returns
        ' Nothing.
        Assert.Equal(7, controller.GetMembersServicesLinkByCompanyId(company).servicesID)

        link.servicesID = 8
        controller.UpdateMembersServicesLink(link)
        Assert.Equal(8, controller.GetMembersServicesLink(link.ServicesLinkID).servicesID)
        Assert.Contains(controller.GetMembersServicesLinks(), Function(l) l.ServicesLinkID = link.ServicesLinkID)

        Dim other As New MembersServicesLink With {.CompanyID = company, .DateAdded = #6/1/2026#}
        controller.CreateMembersServicesLink(other)
        controller.DeleteMembersServicesLink(link)
        controller.DeleteMembersServicesLinkByServicesLinkID(other.ServicesLinkID)
        Assert.Null(controller.GetMembersServicesLinkByCompanyId(company))
    End Sub

    <Fact>
    Public Sub MemberTerritories()
        Dim member = NewId(), company = NewId()
        Using ctx As IDataContext = DataContext.Instance()
            Dim counties = ctx.GetRepository(Of MembersCountyLink)()
            Dim county As New MembersCountyLink With {.MemberID = member, .CompanyID = company, .County = "Denver"}
            counties.Insert(county)
            ' Repository Get takes a scope value. The county lookup works by member ID and the map
            ' and state lookups by company ID, so each assertion passes the matching key.
            Assert.Equal("Denver", counties.Get(member).Single().County)

            Dim maps = ctx.GetRepository(Of MembersMapLink)()
            Dim map As New MembersMapLink With {.MemberID = member, .CompanyID = company, .MapURL = "http://localhost/map"}
            maps.Insert(map)
            map.MapDescriptions = "North side"
            maps.Update(map)
            Assert.Equal("North side", maps.Get(company).Single().MapDescriptions)

            Dim states = ctx.GetRepository(Of MembersStateLink)()
            Dim state As New MembersStateLink With {.MemberID = member, .CompanyID = company, .State = "CO"}
            states.Insert(state)
            Assert.Equal("CO", states.GetById(state.StateLinkID).State)
            states.Delete(state)
            Assert.Empty(states.Get(company))
        End Using
    End Sub

End Class
