''' <summary>
''' Tests the member and company controllers against the database, along with the renewal list, user
''' and module lookups and the DataTable export. NewCompany and NewMember build rows, with optional
''' changes applied by a lambda. Ids turns any member result into a sorted array of member IDs, so
''' results can be compared regardless of the order a query returns them in. Several tests insert or
''' update rows with Host.Sql for tables or columns that no controller method here writes.
''' </summary>
Public Class MembersTests

    Private ReadOnly _members As New MembersInfoController()
    Private ReadOnly _companies As New CompanyInfoController()

    ''' <summary>
    ''' Sorting lets the expected arrays be written in ascending ID order; arrays listed in creation
    ''' order match only if IDs rise with each insert.
    ''' </summary>
    Private Shared Function Ids(rows As IEnumerable(Of MembersInfo)) As Integer()
        Return rows.Select(Function(m) m.memberID).OrderBy(Function(i) i).ToArray()
    End Function

    <Fact>
    Public Sub MembersAreKept()
        Dim member = NewMember(NewCompany(NewId()), Sub(m) m.SortPriority = 2)
        Assert.True(member.memberID > 0)
        ' SortPriority was set by the lambda passed to NewMember before the row was created, so
        ' reading it back shows it was stored.
        Assert.Equal(2, _members.GetMembersInfo(member.memberID).SortPriority)

        member.displayname = "Ann Lee"
        _members.UpdateMembersInfo(member)
        Assert.Equal("Ann Lee", _members.GetMembersInfo(member.memberID).displayname)
        Assert.Contains(_members.GetMembersInfos(), Function(m) m.memberID = member.memberID)

        _members.DeleteMembersInfo(member)
        Assert.Null(_members.GetMembersInfo(member.memberID))
    End Sub

    <Fact>
    Public Sub MembersAreDeletedById()
        Dim company = NewCompany(NewId())
        Dim first = NewMember(company), second = NewMember(company)
        ' DeleteMembersInfo also takes an ID; the company's second member is removed separately
        ' below.
        _members.DeleteMembersInfo(first.memberID)
        Assert.Null(_members.GetMembersInfo(first.memberID))
        ' UpdateMembersInfo(id) deletes, as its body says.
        _members.UpdateMembersInfo(second.memberID)
        Assert.Null(_members.GetMembersInfo(second.memberID))
    End Sub

    <Fact>
    Public Sub MemberListsFilter()
        Dim company = NewCompany(NewId())
        Dim shown = NewMember(company, Sub(m)
                                           m.DisplayOnWeb = True
                                           m.IsAdmin = True
                                           m.webImage = "ann.jpg"
                                           m.webImageApproved = True
                                       End Sub)
        Dim hidden = NewMember(company, Sub(m)
                                            m.webImage = "   "
                                            m.webImageApproved = True
                                        End Sub)

        ' The user ID lookup must return shown alone, so the two members must not share a UserID.
        Assert.Equal({shown.memberID}, Ids(_members.GetMembersInfosByUserId(shown.UserID)))
        Assert.Equal({shown.memberID, hidden.memberID}, Ids(_members.GetMembersInfosByCompanyId(company.CompanyID)))
        ' hidden never sets DisplayOnWeb, so the company filter with display and active both True
        ' leaves it out.
        Assert.Equal({shown.memberID}, Ids(_members.GetMembersInfosByCompanyIdDisplayOnWebIsActive(company.CompanyID, True, True)))
        Assert.Contains(_members.GetMembersInfosByIsAdmin(True), Function(m) m.memberID = shown.memberID)
        Assert.DoesNotContain(_members.GetMembersInfosByIsAdmin(True), Function(m) m.memberID = hidden.memberID)
        ' A web image of only spaces counts as none.
        Dim approved = _members.GetMembersInfosByWebImageApproved(True)
        Assert.Contains(approved, Function(m) m.memberID = shown.memberID)
        Assert.DoesNotContain(approved, Function(m) m.memberID = hidden.memberID)
    End Sub

    <Fact>
    Public Sub MembersOfAPortal()
        Dim portal = NewId()
        Dim member = NewMember(NewCompany(portal))
        NewMember(NewCompany(NewId()))
        ' The second member belongs to a company on a different NewId portal and must not appear.
        Assert.Equal({member.memberID}, Ids(_members.GetMembersInfosByPortalId(portal)))
    End Sub

    <Fact>
    Public Sub OwnerOfACompany()
        Dim company = NewCompany(NewId())
        Dim owner = NewMember(company, Sub(m) m.BusinessRole = "Owner")
        NewMember(company, Sub(m) m.BusinessRole = "Technician")
        ' Only the member whose BusinessRole is Owner comes back; the Technician of the same
        ' company is left out.
        Assert.Equal({owner.memberID}, Ids(_members.GetMembersInfosGetOwner(company.CompanyID)))
    End Sub

    <Fact>
    Public Sub MembersByBrandAndActivity()
        ' The three companies differ in NewCompany's second argument. The brand filter must keep
        ' the first and drop the third, and the activity flag separates the second.
        Dim brand = NewMember(NewCompany(NewId(), True))
        Dim inactive = NewMember(NewCompany(NewId(), True), Sub(m) m.IsActive = False)
        Dim other = NewMember(NewCompany(NewId(), False))
        Dim found = _members.GetMembersInfosByIsCYTERELIsActive(True, True)
        Assert.Contains(found, Function(m) m.memberID = brand.memberID)
        Assert.DoesNotContain(found, Function(m) m.memberID = inactive.memberID OrElse m.memberID = other.memberID)
        Assert.Contains(_members.GetMembersInfosByIsCYTERELIsActive(True, False), Function(m) m.memberID = inactive.memberID)
    End Sub

    <Fact>
    Public Sub FindAFranchisee()
        Dim company = NewCompany(NewId())
        Dim member = NewMember(company)
        NewMember(company, Sub(m) m.IsActive = False)
        ' The first name is left empty, so it matches any.
        Assert.Equal(member.memberID, _members.FindFranchisee("1", "", member.lastname, "ann@localhost", "CO").memberID)
        ' With the first argument 0 and an empty email and state, no member matches, and the
        ' result is Nothing rather than an empty list.
        Assert.Null(_members.FindFranchisee("0", "Ann", member.lastname, "", ""))
    End Sub

    <Fact>
    Public Sub ExpiredInsurance()
        Dim company = NewCompany(NewId())
        Dim expired = NewMember(company, Sub(m) m.insurance_expdate = #1/31/2026#)
        Dim current = NewMember(company, Sub(m) m.insurance_expdate = #3/1/2026#)
        ' The cutoff falls between the two expiry dates: the date one day before it counts as
        ' expired, and the one a month after it does not.
        Dim found = _members.GetExpiredInsurance(#2/1/2026#)
        Assert.Contains(found, Function(m) m.memberID = expired.memberID)
        Assert.DoesNotContain(found, Function(m) m.memberID = current.memberID)
    End Sub

    <Fact>
    Public Sub CheckAUserName()
        Dim name = "user" & NewId()
        Host.Sql("INSERT INTO Users (Username, Email, DisplayName) VALUES (@0, @1, @2)", name, "Ann@Localhost", "Ann")
        Dim user = _members.CheckUserName(name).Single()
        Assert.Equal("Ann", user.DisplayName)
        ' Email was stored in mixed case, and LoweredEmail must come back in lower case. The name
        ' plus x finds nothing, so the match is on the whole name.
        Assert.Equal("ann@localhost", user.LoweredEmail)
        Assert.Empty(_members.CheckUserName(name & "x"))
    End Sub

    <Fact>
    Public Sub ModuleByItsTitle()
        Dim portal = NewId()
        ' Three modules are inserted: this title on the next portal and another title on this
        ' portal, so only one row matches both title and portal.
        Host.Sql("INSERT INTO Modules (ModuleTitle, PortalID) VALUES ('Members', @0), ('Members', @1), ('FAQ', @0)", portal, portal + 1)
        Dim found = _members.GetModuleByName("Members", portal).Single()
        Assert.Equal(portal, found.PortalID)
        Assert.Equal("Members", found.ModuleTitle)
    End Sub

    <Fact>
    Public Sub CompaniesAreKept()
        Dim portal = NewId()
        Dim company = NewCompany(portal)
        Dim other = NewCompany(NewId())
        company.slogan = "We fix it"
        company.updated_date = #12/1/2026#
        _companies.UpdateCompanyInfo(company)

        Assert.Equal("We fix it", _companies.GetCompanyInfoByCompanyId(company.CompanyID).slogan)
        ' GetCompanyInfo with ID and portal returns a list filtered on both. updated_date is
        ' nullable, hence .Value, and the next portal gives nothing.
        Assert.Equal(#12/1/2026#, _companies.GetCompanyInfo(company.CompanyID, portal).Single().updated_date.Value)
        Assert.Empty(_companies.GetCompanyInfo(company.CompanyID, portal + 1))
        Assert.Equal({company.CompanyID}, _companies.GetCompanyInfosByPortal(portal).Select(Function(c) c.CompanyID))
        Assert.Equal({company.CompanyID}, _companies.GetCompanyInfos(portal).Select(Function(c) c.CompanyID))
        Assert.Contains(_companies.GetCompanyInfo(), Function(c) c.CompanyID = other.CompanyID)

        _companies.DeleteCompanyInfo(company)
        Assert.Null(_companies.GetCompanyInfoByCompanyId(company.CompanyID))
    End Sub

    <Fact>
    Public Sub RenewalList()
        Dim member = NewMember(NewCompany(NewId()))
        ' The site sets the contract date and term, which MembersInfo doesn't map.
        Host.Sql("UPDATE CYTEREL_Members SET ContractDate = @0, Term = 5 WHERE memberID = @1", #3/15/2020#, member.memberID)
        Dim renewal = New RenewalsController().GetRenewals().Single(Function(r) r.memberID = member.memberID)
        Assert.Equal(member.lastname, renewal.lastname)
        Assert.Equal(#3/15/2020#, renewal.contractdate)
        ' The renewal is the contract date plus Term years: a term of 5 puts it five years after
        ' the contract date, on the same month and day.
        Assert.Equal(#3/15/2025#, renewal.renewal)
        Assert.Equal(5, renewal.term)
        Assert.True(renewal.isActive)
    End Sub

    <Fact>
    Public Sub MembersAsADataTable()
        Dim member = NewMember(NewCompany(NewId()))
        Dim table = New Utilities().MembersInfoToDataTable(_members.GetMembersInfosByCompanyId(CInt(member.CompanyID)).ToList())
        Assert.Equal(1, table.Rows.Count)
        Assert.Equal(member.lastname, table.Rows(0)("lastname"))
        ' The table holds text, so the ID is compared with its string form; one member gives one
        ' row.
        Assert.Equal(member.memberID.ToString(), table.Rows(0)("memberID"))
    End Sub

End Class
