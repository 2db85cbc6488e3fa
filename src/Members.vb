' Maps three DotNetNuke DAL2 entities to database tables and provides data access for two of them:
' members, notes attached to members, and FAQ entries. MembersInfo, MembersNotes and Faqs are
' plain property bags. Their attributes give each one its table, identity key, cache settings and
' scope. MembersInfoController and MembersNotesController hold no fields, and each method opens
' its own DataContext.Instance and disposes it before returning. Reads use the repository, short
' WHERE-only text queries with positional @0, @1 and @2 parameters, or stored procedures fed
' SqlParameter arrays. Writes go through repository Insert, Update and Delete.
Imports System.Data.SqlClient
Imports System.Web.Caching
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data

''' <summary>
''' DAL2 mapping: rows come from CYTEREL_Members, and memberID is an identity the database fills in
''' on insert. Cached items use the CYTEREL_members key with a 20-minute timeout, and the cache is
''' scoped by memberID.
''' </summary>
<TableName("CYTEREL_Members"), PrimaryKey("memberID", AutoIncrement:=True), Cacheable("CYTEREL_members", CacheItemPriority.Normal, 20), Scope("memberID")>
Public Class MembersInfo
#Region " Private Members "

    ''' <summary>
    ''' Each public property maps by name to a column of CYTEREL_Members, so property names must
    ''' match column names, including spellings such as displaylocaiton and SendRequetsToEmail.
    ''' Renaming one breaks its mapping.
    ''' </summary>
    Private _memberID As Integer
    ''' <summary>
    ''' GetMembersInfosByUserId filters on this column and returns a sequence, so the code does not
    ''' assume one member per UserID.
    ''' </summary>
    Private _UserID As Integer
    Private _IsActive As Boolean
    Private _IsAdmin As Boolean
    Private _displayname As String
    Private _displaylocaiton As String
    Private _firstname As String
    Private _lastname As String
    Private _propername As String
    Private _email As String
    Private _spouse As String
    Private _children As String
    Private _middle_initial As String
    Private _phone As String
    ''' <summary>
    ''' phoneShow, phone2Show to phone4Show, cellShow, faxShow, show_stateLic and License1Show to
    ''' License4Show are separate booleans. Nothing in this class ties a flag to its value, so
    ''' callers must set both when either changes.
    ''' </summary>
    Private _phoneShow As Boolean
    Private _phone2 As String
    Private _phone2Show As Boolean
    Private _phone3 As String
    Private _phone3Show As Boolean
    Private _phone4 As String
    Private _phone4Show As Boolean
    Private _home As String
    Private _cell As String
    Private _cellShow As Boolean
    Private _fax As String
    Private _faxShow As Boolean
    Private _address As String
    Private _city As String
    Private _state As String
    Private _zip As String
    Private _imgURL As String
    Private _webImage As String
    Private _webImageApproved As Boolean
    ''' <summary>
    ''' Nullable, so a NULL birthdate column loads as Nothing instead of a default date. Check
    ''' HasValue before reading Value, because reading Value on an empty nullable throws
    ''' InvalidOperationException.
    ''' </summary>
    Private _birthdate? As DateTime
    Private _po_box As String
    Private _po_city As String
    Private _po_state As String
    Private _po_zip As String
    Private _state_license As String
    Private _show_stateLic As Boolean
    Private _certifications As String
    Private _memberships As String
    Private _homepage_dispalytext As String
    ''' <summary>
    ''' Nothing in this file sets updated_by or updated_date. Callers that want them current must
    ''' assign them before calling UpdateMembersInfo.
    ''' </summary>
    Private _updated_by As Integer
    Private _updated_date? As DateTime
    Private _webLocation1 As String
    Private _webLocation2 As String
    Private _webLocation3 As String
    Private _fhpID As Integer
    Private _SendRequetsToEmail As Boolean
    Private _SendRequestsToSMS As Boolean
    Private _SMSCarrier As String
    Private _BusinessRole As String
    Private _ReceiveLibraryUpdates As Boolean
    ''' <summary>
    ''' Compared by GetMembersInfosByCompanyId and by the three-column company query, both through
    ''' positional text-query parameters.
    ''' </summary>
    Private _CompanyID As Integer
    Private _License1 As String
    Private _License1Show As Boolean
    Private _License2 As String
    Private _License2Show As Boolean
    Private _License3 As String
    Private _License3Show As Boolean
    Private _License4 As String
    Private _License4Show As Boolean
    Private _SignedNonCompete As Boolean
    Private _SignedNonCompeteDate? As DateTime
    Private _DisplayOnWeb As Boolean
    Private _SortPriority As Integer
    Private _insurance_proof As Boolean
    Private _insurance_titleorcarrier As String
    ''' <summary>
    ''' In VB, Date? is the same type as DateTime?, so these two fields behave exactly like the
    ''' other nullable dates and differ only in spelling.
    ''' </summary>
    Private _insurance_startdate? As Date
    Private _insurance_expdate? As Date
    Private _insurance_genliability As String
    Private _insurance_genaggregate As String
    Private _insurance_prodcomp As String
    Private _insurance_personalinjury As String
    Private _insurance_eachoccur As String
    Private _insurance_fire As String
    Private _insurance_medical As String
    Private _insurance_proffliability As String
    Private _insurance_onfile As Boolean
    Private _IsStaff As Boolean
    Private _insurance_additioninfo As String
#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Zero on a newly constructed object, because AutoIncrement leaves the real value for the
    ''' database to assign on insert. GetMembersInfo, the repository Delete and the repository
    ''' Update all locate the row by this value, so it must hold a real ID before those calls.
    ''' </summary>
    Public Property memberID() As Integer
        Get
            Return _memberID
        End Get
        Set(ByVal Value As Integer)
            _memberID = Value
        End Set
    End Property

    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Integer)
            _UserID = Value
        End Set
    End Property

    ''' <summary>
    ''' One of the three columns that GetMembersInfosByCompanyIdDisplayOnWebIsActive matches
    ''' exactly. Inactive rows come back only when False is passed for it.
    ''' </summary>
    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(ByVal Value As Boolean)
            _IsActive = Value
        End Set
    End Property

    ''' <summary>
    ''' GetMembersInfosByIsAdmin compares this column for equality, so passing False returns the
    ''' non-admin rows and not every row.
    ''' </summary>
    Public Property IsAdmin() As Boolean
        Get
            Return _IsAdmin
        End Get
        Set(ByVal Value As Boolean)
            _IsAdmin = Value
        End Set
    End Property

    Public Property displayname() As String
        Get
            Return _displayname
        End Get
        Set(ByVal Value As String)
            _displayname = Value
        End Set
    End Property

    Public Property displaylocaiton() As String
        Get
            Return _displaylocaiton
        End Get
        Set(ByVal Value As String)
            _displaylocaiton = Value
        End Set
    End Property

    Public Property firstname() As String
        Get
            Return _firstname
        End Get
        Set(ByVal Value As String)
            _firstname = Value
        End Set
    End Property

    Public Property lastname() As String
        Get
            Return _lastname
        End Get
        Set(ByVal Value As String)
            _lastname = Value
        End Set
    End Property

    Public Property propername() As String
        Get
            Return _propername
        End Get
        Set(ByVal Value As String)
            _propername = Value
        End Set
    End Property

    Public Property email() As String
        Get
            Return _email
        End Get
        Set(ByVal Value As String)
            _email = Value
        End Set
    End Property

    Public Property spouse() As String
        Get
            Return _spouse
        End Get
        Set(ByVal Value As String)
            _spouse = Value
        End Set
    End Property

    Public Property children() As String
        Get
            Return _children
        End Get
        Set(ByVal Value As String)
            _children = Value
        End Set
    End Property

    Public Property middle_initial() As String
        Get
            Return _middle_initial
        End Get
        Set(ByVal Value As String)
            _middle_initial = Value
        End Set
    End Property

    Public Property phone() As String
        Get
            Return _phone
        End Get
        Set(ByVal Value As String)
            _phone = Value
        End Set
    End Property

    Public Property phoneShow() As Boolean
        Get
            Return _phoneShow
        End Get
        Set(ByVal Value As Boolean)
            _phoneShow = Value
        End Set
    End Property

    Public Property phone2() As String
        Get
            Return _phone2
        End Get
        Set(ByVal Value As String)
            _phone2 = Value
        End Set
    End Property

    Public Property phone2Show() As Boolean
        Get
            Return _phone2Show
        End Get
        Set(ByVal Value As Boolean)
            _phone2Show = Value
        End Set
    End Property

    Public Property phone3() As String
        Get
            Return _phone3
        End Get
        Set(ByVal Value As String)
            _phone3 = Value
        End Set
    End Property

    Public Property phone3Show() As Boolean
        Get
            Return _phone3Show
        End Get
        Set(ByVal Value As Boolean)
            _phone3Show = Value
        End Set
    End Property

    Public Property phone4() As String
        Get
            Return _phone4
        End Get
        Set(ByVal Value As String)
            _phone4 = Value
        End Set
    End Property

    Public Property phone4Show() As Boolean
        Get
            Return _phone4Show
        End Get
        Set(ByVal Value As Boolean)
            _phone4Show = Value
        End Set
    End Property

    Public Property home() As String
        Get
            Return _home
        End Get
        Set(ByVal Value As String)
            _home = Value
        End Set
    End Property

    Public Property cell() As String
        Get
            Return _cell
        End Get
        Set(ByVal Value As String)
            _cell = Value
        End Set
    End Property

    Public Property cellShow() As Boolean
        Get
            Return _cellShow
        End Get
        Set(ByVal Value As Boolean)
            _cellShow = Value
        End Set
    End Property

    Public Property fax() As String
        Get
            Return _fax
        End Get
        Set(ByVal Value As String)
            _fax = Value
        End Set
    End Property

    Public Property faxShow() As Boolean
        Get
            Return _faxShow
        End Get
        Set(ByVal Value As Boolean)
            _faxShow = Value
        End Set
    End Property

    Public Property address() As String
        Get
            Return _address
        End Get
        Set(ByVal Value As String)
            _address = Value
        End Set
    End Property

    Public Property city() As String
        Get
            Return _city
        End Get
        Set(ByVal Value As String)
            _city = Value
        End Set
    End Property

    Public Property state() As String
        Get
            Return _state
        End Get
        Set(ByVal Value As String)
            _state = Value
        End Set
    End Property

    Public Property zip() As String
        Get
            Return _zip
        End Get
        Set(ByVal Value As String)
            _zip = Value
        End Set
    End Property

    Public Property imgURL() As String
        Get
            Return _imgURL
        End Get
        Set(ByVal Value As String)
            _imgURL = Value
        End Set
    End Property

    Public Property webImage() As String
        Get
            Return _webImage
        End Get
        Set(ByVal Value As String)
            _webImage = Value
        End Set
    End Property

    ''' <summary>
    ''' GetMembersInfosByWebImageApproved matches on this flag, but only among rows whose webImage
    ''' text is non-empty.
    ''' </summary>
    Public Property webImageApproved() As Boolean
        Get
            Return _webImageApproved
        End Get
        Set(ByVal Value As Boolean)
            _webImageApproved = Value
        End Set
    End Property

    Public Property birthdate() As DateTime?
        Get
            Return _birthdate
        End Get
        Set(ByVal Value As DateTime?)
            _birthdate = Value
        End Set
    End Property

    Public Property po_box() As String
        Get
            Return _po_box
        End Get
        Set(ByVal Value As String)
            _po_box = Value
        End Set
    End Property

    Public Property po_city() As String
        Get
            Return _po_city
        End Get
        Set(ByVal Value As String)
            _po_city = Value
        End Set
    End Property

    Public Property po_state() As String
        Get
            Return _po_state
        End Get
        Set(ByVal Value As String)
            _po_state = Value
        End Set
    End Property

    Public Property po_zip() As String
        Get
            Return _po_zip
        End Get
        Set(ByVal Value As String)
            _po_zip = Value
        End Set
    End Property

    Public Property state_license() As String
        Get
            Return _state_license
        End Get
        Set(ByVal Value As String)
            _state_license = Value
        End Set
    End Property

    Public Property show_stateLic() As Boolean
        Get
            Return _show_stateLic
        End Get
        Set(ByVal Value As Boolean)
            _show_stateLic = Value
        End Set
    End Property

    Public Property certifications() As String
        Get
            Return _certifications
        End Get
        Set(ByVal Value As String)
            _certifications = Value
        End Set
    End Property

    Public Property memberships() As String
        Get
            Return _memberships
        End Get
        Set(ByVal Value As String)
            _memberships = Value
        End Set
    End Property

    Public Property homepage_dispalytext() As String
        Get
            Return _homepage_dispalytext
        End Get
        Set(ByVal Value As String)
            _homepage_dispalytext = Value
        End Set
    End Property

    Public Property updated_by() As Integer
        Get
            Return _updated_by
        End Get
        Set(ByVal Value As Integer)
            _updated_by = Value
        End Set
    End Property

    Public Property updated_date() As DateTime?
        Get
            Return _updated_date
        End Get
        Set(ByVal Value As DateTime?)
            _updated_date = Value
        End Set
    End Property

    Public Property webLocation1() As String
        Get
            Return _webLocation1
        End Get
        Set(ByVal Value As String)
            _webLocation1 = Value
        End Set
    End Property

    Public Property webLocation2() As String
        Get
            Return _webLocation2
        End Get
        Set(ByVal Value As String)
            _webLocation2 = Value
        End Set
    End Property

    Public Property webLocation3() As String
        Get
            Return _webLocation3
        End Get
        Set(ByVal Value As String)
            _webLocation3 = Value
        End Set
    End Property

    Public Property fhpID() As Integer
        Get
            Return _fhpID
        End Get
        Set(ByVal Value As Integer)
            _fhpID = Value
        End Set
    End Property

    Public Property SendRequetsToEmail() As Boolean
        Get
            Return _SendRequetsToEmail
        End Get
        Set(ByVal Value As Boolean)
            _SendRequetsToEmail = Value
        End Set
    End Property

    Public Property SendRequestsToSMS() As Boolean
        Get
            Return _SendRequestsToSMS
        End Get
        Set(ByVal Value As Boolean)
            _SendRequestsToSMS = Value
        End Set
    End Property

    Public Property SMSCarrier() As String
        Get
            Return _SMSCarrier
        End Get
        Set(ByVal Value As String)
            _SMSCarrier = Value
        End Set
    End Property

    Public Property BusinessRole() As String
        Get
            Return _BusinessRole
        End Get
        Set(ByVal Value As String)
            _BusinessRole = Value
        End Set
    End Property

    Public Property ReceiveLibraryUpdates() As Boolean
        Get
            Return _ReceiveLibraryUpdates
        End Get
        Set(ByVal Value As Boolean)
            _ReceiveLibraryUpdates = Value
        End Set
    End Property

    Public Property CompanyID() As String
        Get
            Return _CompanyID
        End Get
        Set(ByVal Value As String)
            _CompanyID = Value
        End Set
    End Property

    Public Property License1() As String
        Get
            Return _License1
        End Get
        Set(ByVal Value As String)
            _License1 = Value
        End Set
    End Property

    Public Property License1Show() As Boolean
        Get
            Return _License1Show
        End Get
        Set(ByVal Value As Boolean)
            _License1Show = Value
        End Set
    End Property

    Public Property License2() As String
        Get
            Return _License2
        End Get
        Set(ByVal Value As String)
            _License2 = Value
        End Set
    End Property

    Public Property License2Show() As Boolean
        Get
            Return _License2Show
        End Get
        Set(ByVal Value As Boolean)
            _License2Show = Value
        End Set
    End Property

    Public Property License3() As String
        Get
            Return _License3
        End Get
        Set(ByVal Value As String)
            _License3 = Value
        End Set
    End Property

    Public Property License3Show() As Boolean
        Get
            Return _License3Show
        End Get
        Set(ByVal Value As Boolean)
            _License3Show = Value
        End Set
    End Property

    Public Property License4() As String
        Get
            Return _License4
        End Get
        Set(ByVal Value As String)
            _License4 = Value
        End Set
    End Property

    Public Property License4Show() As Boolean
        Get
            Return _License4Show
        End Get
        Set(ByVal Value As Boolean)
            _License4Show = Value
        End Set
    End Property

    Public Property SignedNonCompete() As Boolean
        Get
            Return _SignedNonCompete
        End Get
        Set(ByVal Value As Boolean)
            _SignedNonCompete = Value
        End Set
    End Property

    Public Property SignedNonCompeteDate() As DateTime?
        Get
            Return _SignedNonCompeteDate
        End Get
        Set(ByVal Value As DateTime?)
            _SignedNonCompeteDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Matched for equality, together with CompanyId and IsActive, by
    ''' GetMembersInfosByCompanyIdDisplayOnWebIsActive.
    ''' </summary>
    Public Property DisplayOnWeb() As Boolean
        Get
            Return _DisplayOnWeb
        End Get
        Set(ByVal Value As Boolean)
            _DisplayOnWeb = Value
        End Set
    End Property

    Public Property SortPriority() As Integer
        Get
            Return _SortPriority
        End Get
        Set(ByVal Value As Integer)
            _SortPriority = Value
        End Set
    End Property

    Public Property insurance_proof() As Boolean
        Get
            Return _insurance_proof
        End Get
        Set(ByVal Value As Boolean)
            _insurance_proof = Value
        End Set
    End Property

    Public Property insurance_titleorcarrier() As String
        Get
            Return _insurance_titleorcarrier
        End Get
        Set(ByVal Value As String)
            _insurance_titleorcarrier = Value
        End Set
    End Property

    Public Property insurance_startdate() As Date?
        Get
            Return _insurance_startdate
        End Get
        Set(ByVal Value As Date?)
            _insurance_startdate = Value
        End Set
    End Property

    Public Property insurance_expdate() As Date?
        Get
            Return _insurance_expdate
        End Get
        Set(ByVal Value As Date?)
            _insurance_expdate = Value
        End Set
    End Property

    Public Property insurance_genliability() As String
        Get
            Return _insurance_genliability
        End Get
        Set(ByVal Value As String)
            _insurance_genliability = Value
        End Set
    End Property

    Public Property insurance_genaggregate() As String
        Get
            Return _insurance_genaggregate
        End Get
        Set(ByVal Value As String)
            _insurance_genaggregate = Value
        End Set
    End Property

    Public Property insurance_prodcomp() As String
        Get
            Return _insurance_prodcomp
        End Get
        Set(ByVal Value As String)
            _insurance_prodcomp = Value
        End Set
    End Property

    Public Property insurance_personalinjury() As String
        Get
            Return _insurance_personalinjury
        End Get
        Set(ByVal Value As String)
            _insurance_personalinjury = Value
        End Set
    End Property

    Public Property insurance_eachoccur() As String
        Get
            Return _insurance_eachoccur
        End Get
        Set(ByVal Value As String)
            _insurance_eachoccur = Value
        End Set
    End Property

    Public Property insurance_fire() As String
        Get
            Return _insurance_fire
        End Get
        Set(ByVal Value As String)
            _insurance_fire = Value
        End Set
    End Property

    Public Property insurance_medical() As String
        Get
            Return _insurance_medical
        End Get
        Set(ByVal Value As String)
            _insurance_medical = Value
        End Set
    End Property

    Public Property insurance_proffliability() As String
        Get
            Return _insurance_proffliability
        End Get
        Set(ByVal Value As String)
            _insurance_proffliability = Value
        End Set
    End Property

    Public Property insurance_onfile() As Boolean
        Get
            Return _insurance_onfile
        End Get
        Set(ByVal Value As Boolean)
            _insurance_onfile = Value
        End Set
    End Property

    Public Property IsStaff() As Boolean
        Get
            Return _IsStaff
        End Get
        Set(ByVal Value As Boolean)
            _IsStaff = Value
        End Set
    End Property

    Public Property insurance_additioninfo() As String
        Get
            Return _insurance_additioninfo
        End Get
        Set(ByVal Value As String)
            _insurance_additioninfo = Value
        End Set
    End Property

#End Region
End Class

#Region " MembersInfo "
#Region " MembersInfoController Methods "
''' <summary>
''' Each method wraps DataContext.Instance in its own Using block, so the context is disposed when
''' the method returns and no transaction spans two calls. A read followed by a write, as in
''' DeleteMembersInfo by ID, runs in two separate contexts.
''' </summary>
Public Class MembersInfoController
    ''' <summary>
    ''' Returns every row of CYTEREL_Members, with no portal, company or activity filter.
    ''' </summary>
    Public Function GetMembersInfos() As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.GetRepository(Of MembersInfo)().Get()
        End Using
    End Function

    ''' <summary>
    ''' Looks up one member by its primary key with a text query instead of the repository lookup,
    ''' so this path reads the table directly rather than through the repository.
    ''' </summary>
    Public Function GetMembersInfo(_memberId As Integer) As MembersInfo
        Dim mem As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance

            ' A text command that starts with WHERE gets the SELECT for the mapped CYTEREL_Members
            ' table put in front of it by the DAL2 query layer. @0 takes the first argument
            ' after the SQL. FirstOrDefault below gives Nothing when no row has this ID.
            mem = ctx.ExecuteQuery(Of MembersInfo)(System.Data.CommandType.Text, "WHERE memberId = @0", _memberId)
        End Using
        Return mem.FirstOrDefault
    End Function

    ''' <summary>
    ''' Stored-procedure calls pass parameters as named SqlParameter objects, so each name must
    ''' match the procedure's parameter exactly. The row filter itself is in the procedure, not in
    ''' this code.
    ''' </summary>
    Public Function GetMembersInfosByPortalId(_portalId As Integer) As IEnumerable(Of MembersInfo)
        ' Dim args(0) declares an upper bound of 0, so the array holds exactly one element.
        ' Likewise args(1) holds two, args(2) three and args(4) five, each matching the
        ' SqlParameters assigned below it.
        Dim args(0) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@PortalId", _portalId)
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.StoredProcedure, "_CYTEREL_members_GetByPortalID", args)
        End Using
    End Function
    ''' <summary>
    ''' Uses the same WHERE-only text form as GetMembersInfo but returns every matching row instead
    ''' of the first. An unknown UserID yields an empty sequence rather than Nothing.
    ''' </summary>
    Public Function GetMembersInfosByUserId(_userId As Integer) As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.Text, "WHERE UserID = @0", _userId)
        End Using
    End Function
    Public Function GetMembersInfosGetOwner(_companyId As Integer) As IEnumerable(Of MembersInfo)
        Dim args(0) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@PortalId", _companyId)
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.StoredProcedure, "_CYTEREL_members_GetOwner", args)
        End Using
    End Function
    Public Function GetMembersInfosByIsCYTERELIsActive(_isCYTEREL As Boolean, _isActive As Boolean) As IEnumerable(Of MembersInfo)
        Dim args(1) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@IsCYTEREL", _isCYTEREL)
            args(1) = New SqlParameter("@IsActive", _isActive)
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.StoredProcedure, "_CYTEREL_members_GetByIsCYTERELIsActive", args)
        End Using
    End Function
    ''' <summary>
    ''' With False this lists non-admin members, because the query compares for equality and does
    ''' not treat False as "any".
    ''' </summary>
    Public Function GetMembersInfosByIsAdmin(_isAdmin As Boolean) As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.Text, "WHERE IsAdmin = @0", _isAdmin)
        End Using
    End Function
    ''' <summary>
    ''' Matches CompanyId with no IsActive or DisplayOnWeb filter, so inactive and non-displayed
    ''' members are included. Use the three-argument variant below for the narrower match.
    ''' </summary>
    Public Function GetMembersInfosByCompanyId(_companyId As Integer) As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.Text, "WHERE CompanyId = @0", _companyId)

        End Using
    End Function
    Public Function GetMembersInfosByCompanyIdDisplayOnWebIsActive(_companyId As Integer, _displayOnWeb As Boolean, _isActive As Boolean) As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            ' @0, @1 and @2 bind positionally to the three trailing arguments in the order
            ' written, so reordering the arguments silently changes which column each value is
            ' compared to. Example: (5, True, True) returns only rows with CompanyId 5,
            ' DisplayOnWeb set and IsActive set.
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.Text, "WHERE CompanyId = @0 AND DisplayOnWeb = @1 AND IsActive = @2", _companyId, _displayOnWeb, _isActive)

        End Using
    End Function
    Public Function GetMembersInfosByWebImageApproved(_webImageApproved As Boolean) As IEnumerable(Of MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            ' In SQL Server, LEN ignores trailing spaces and returns NULL for NULL. So a webImage
            ' that is NULL, empty or only spaces fails Len(webImage) > 0 and is excluded whatever
            ' the flag says. Example: False lists rows that have an image but webImageApproved
            ' False, and True lists rows with an image and the flag set.
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.Text, "WHERE Len(webImage) > 0 And webImageApproved = @0", _webImageApproved)

        End Using
    End Function
    ''' <summary>
    ''' Returns FindModule rows rather than members, looked up by module title within one portal.
    ''' The result is a sequence, so callers must handle zero or several matches.
    ''' </summary>
    Public Function GetModuleByName(_moduleName As String, _portalId As Integer) As IEnumerable(Of FindModule)
        Dim args(1) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@ModuleTitle", _moduleName)
            args(1) = New SqlParameter("@PortalID", _portalId)
            Return ctx.ExecuteQuery(Of FindModule)(CommandType.StoredProcedure, "_CYTEREL_members_GetModuleByName", args)
        End Using
    End Function
    ''' <summary>
    ''' City, county and state go to the procedure exactly as given, with no trimming or null checks
    ''' here. The rows come back shaped as FindClose, not MembersInfo.
    ''' </summary>
    Public Function GetMembersInfosByCityCountyStateUSA(_searchCity As String, _searchCounty As String, _searchState As String) As IEnumerable(Of FindClose)
        Dim args(2) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@City", _searchCity)
            args(1) = New SqlParameter("@County", _searchCounty)
            args(2) = New SqlParameter("@State", _searchState)
            Return ctx.ExecuteQuery(Of FindClose)(CommandType.StoredProcedure, "_CYTEREL_members_FindByCityCountyStateUSA", args)
        End Using
    End Function
    ''' <summary>
    ''' Takes the same arguments and returns the same result shape as the USA search, and only the
    ''' procedure name differs. Any change to one signature should be made to both.
    ''' </summary>
    Public Function GetMembersInfosByCityCountyStateCanada(_searchCity As String, _searchCounty As String, _searchState As String) As IEnumerable(Of FindClose)
        Dim args(2) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@City", _searchCity)
            args(1) = New SqlParameter("@County", _searchCounty)
            args(2) = New SqlParameter("@State", _searchState)
            Return ctx.ExecuteQuery(Of FindClose)(CommandType.StoredProcedure, "_CYTEREL_members_FindByCityCountyStateCanada", args)
        End Using
    End Function
    Public Function FindCloseUSA(_searchZip As String, _searchMiles As Integer) As IEnumerable(Of FindClose)
        Dim args(1) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@Zip", _searchZip)
            args(1) = New SqlParameter("@Miles", _searchMiles)
            Return ctx.ExecuteQuery(Of FindClose)(CommandType.StoredProcedure, "_CYTEREL_members_FindCloseUSA", args)
        End Using
    End Function
    Public Function FindCloseCanada(_searchZip As String, _searchMiles As Integer) As IEnumerable(Of FindClose)
        Dim args(1) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@Zip", _searchZip)
            args(1) = New SqlParameter("@Miles", _searchMiles)
            Return ctx.ExecuteQuery(Of FindClose)(CommandType.StoredProcedure, "_CYTEREL_members_FindCloseCanada", args)
        End Using
    End Function
    Public Function FindFranchisee(_isActive As String, _firstName As String, _lastName As String, _email As String, _state As String) As MembersInfo
        Dim args(4) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@IsActive", _isActive)
            args(1) = New SqlParameter("@Firstname", _firstName)
            args(2) = New SqlParameter("@Lastname", _lastName)
            args(3) = New SqlParameter("@Email", _email)
            args(4) = New SqlParameter("@State", _state)
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.StoredProcedure, "_CYTEREL_members_FindFranchisee", args).FirstOrDefault()
        End Using
    End Function
    ''' <summary>
    ''' The date comes from the caller rather than the clock, so the same call can be made for any
    ''' day. Pass Date.Today for the current state.
    ''' </summary>
    Public Function GetExpiredInsurance(_date As Date) As IEnumerable(Of MembersInfo)
        Dim args(0) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@CurrentDate", _date)
            Return ctx.ExecuteQuery(Of MembersInfo)(CommandType.StoredProcedure, "_CYTEREL_members_GetExpiredInsurance", args)
        End Using
    End Function
    ''' <summary>
    ''' Returns Users rows, not members, for the given username. No match gives an empty sequence,
    ''' so callers should test for rows rather than for Nothing.
    ''' </summary>
    Public Function CheckUserName(_memberUserName As String) As IEnumerable(Of Users)
        Dim args(0) As Object
        Using ctx As IDataContext = DataContext.Instance
            args(0) = New SqlParameter("@Username", _memberUserName)
            Return ctx.ExecuteQuery(Of Users)(CommandType.StoredProcedure, "_CYTEREL_members_CheckUserName", args)
        End Using
    End Function

    ''' <summary>
    ''' Inserts one row, leaving memberID for the database identity to assign. The object is written
    ''' as it stands, so any property not set goes in as Nothing, False or 0.
    ''' </summary>
    Public Sub CreateMembersInfo(ByVal t As MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersInfo)()
            rep.Insert(t)
        End Using
    End Sub

    ''' <summary>
    ''' The repository picks the row by the primary key in t.memberID. The other property values on
    ''' t play no part in choosing which row is deleted.
    ''' </summary>
    Public Sub DeleteMembersInfo(ByVal t As MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersInfo)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Loads the member and then deletes it, which takes two round trips in two separate contexts.
    ''' Nothing holds the row between the read and the delete.
    ''' </summary>
    Public Sub DeleteMembersInfo(ByVal _memberId As Integer)
        Dim mem = GetMembersInfo(_memberId)
        DeleteMembersInfo(mem)
    End Sub

    ''' <summary>
    ''' Writes every mapped column from t to the row with t.memberID, so a partly filled object
    ''' overwrites the columns it leaves unset. Load the row with GetMembersInfo, change the
    ''' properties you need on that object, then pass the same object here.
    ''' </summary>
    Public Sub UpdateMembersInfo(ByVal t As MembersInfo)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersInfo)()
            rep.Update(t)
        End Using
    End Sub

    Public Sub UpdateMembersInfo(ByVal _memberID As Integer)

        Dim _context As IDataContext = DataContext.Instance()

        Try
            Dim _rep As IRepository(Of MembersInfo) = _context.GetRepository(Of MembersInfo)()

            Dim _member As MembersInfo = _rep.Get(_memberID).FirstOrDefault()

            _rep.Delete(_member)

        Finally
            If _context IsNot Nothing Then
                _context.Dispose()
            End If
        End Try

    End Sub
End Class
#End Region

#End Region

#Region " MembersNotes "
#Region " MembersNotes Class "
''' <summary>
''' Notes map to CYTEREL_members_notes with noteID as identity. They use a 20-minute cache under the
''' CYTEREL_members_notes key, scoped by memberID.
''' </summary>
<TableName("CYTEREL_members_notes"), PrimaryKey("noteID", AutoIncrement:=True), Cacheable("CYTEREL_members_notes", CacheItemPriority.Normal, 20), Scope("memberID")>
Public Class MembersNotes
#Region " Private Members "

    Private _noteID As Integer
    Private _memberID As Integer
    Private _CompanyID As Integer
    Private _note As String
    Private _IsNews As Boolean
    Private _IsAlert As Boolean
    ''' <summary>
    ''' Not nullable, unlike the member dates, so an unset value is DateTime.MinValue rather than
    ''' Nothing. Assign it before calling CreateMembersNotes.
    ''' </summary>
    Private _addedDate As DateTime
    Private _addedBy As Integer

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Zero on a new note until the database identity assigns it. DeleteMembersNotes and
    ''' UpdateMembersNotes both locate the row by this value.
    ''' </summary>
    Public Property noteID() As Integer
        Get
            Return _noteID
        End Get
        Set(ByVal Value As Integer)
            _noteID = Value
        End Set
    End Property

    Public Property memberID() As Integer
        Get
            Return _memberID
        End Get
        Set(ByVal Value As Integer)
            _memberID = Value
        End Set
    End Property

    ''' <summary>
    ''' Both company queries in MembersNotesController filter on this column. That controller has no
    ''' lookup by memberID.
    ''' </summary>
    Public Property CompanyID() As Integer
        Get
            Return _CompanyID
        End Get
        Set(ByVal Value As Integer)
            _CompanyID = Value
        End Set
    End Property

    Public Property note() As String
        Get
            Return _note
        End Get
        Set(ByVal Value As String)
            _note = Value
        End Set
    End Property

    Public Property IsNews() As Boolean
        Get
            Return _IsNews
        End Get
        Set(ByVal Value As Boolean)
            _IsNews = Value
        End Set
    End Property

    Public Property IsAlert() As Boolean
        Get
            Return _IsAlert
        End Get
        Set(ByVal Value As Boolean)
            _IsAlert = Value
        End Set
    End Property

    Public Property addedDate() As DateTime
        Get
            Return _addedDate
        End Get
        Set(ByVal Value As DateTime)
            _addedDate = Value
        End Set
    End Property

    Public Property addedBy() As Integer
        Get
            Return _addedBy
        End Get
        Set(ByVal Value As Integer)
            _addedBy = Value
        End Set
    End Property

#End Region
End Class
#End Region

#Region " MembersNotesController Methods "
''' <summary>
''' Follows the same per-call context pattern as MembersInfoController. Each method opens and
''' disposes its own DataContext, so no state carries between calls.
''' </summary>
Public Class MembersNotesController
    Public Sub CreateMembersNotes(ByVal t As MembersNotes)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersNotes)()
            rep.Insert(t)
        End Using
    End Sub

    ''' <summary>
    ''' Uses the repository's primary-key lookup on noteID, unlike GetMembersInfo, which builds a
    ''' text query for the same kind of lookup.
    ''' </summary>
    Public Function GetMembersNotesByNoteID(_noteId As Integer) As MembersNotes
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersNotes)()
            Return rep.GetById(_noteId)
        End Using
    End Function

    Public Function GetMembersNotesByCompanyId(_companyId As Integer) As IEnumerable(Of MembersNotes)
        Using ctx As IDataContext = DataContext.Instance
            ' The WHERE-only text has no ORDER BY, so notes come back in whatever order the
            ' database returns them. Sort on addedDate in the caller if order matters.
            Return ctx.ExecuteQuery(Of MembersNotes)(CommandType.Text, "WHERE CompanyID = @0", _companyId)

        End Using
    End Function
    Public Function GetMembersNotesByCompanyIdIsAlert(_companyId As Integer, _isAlert As Boolean) As IEnumerable(Of MembersNotes)
        Using ctx As IDataContext = DataContext.Instance
            ' Filters on CompanyID and IsAlert only. With _isAlert False it returns the company's
            ' non-alert notes, and those may still have IsNews set because IsNews is not checked.
            Return ctx.ExecuteQuery(Of MembersNotes)(CommandType.Text, "WHERE CompanyID = @0 AND IsAlert = @1", _companyId, _isAlert)

        End Using
    End Function

    ''' <summary>
    ''' Reads and then deletes, like DeleteMembersInfo by ID, using two separate contexts.
    ''' </summary>
    Public Sub DeleteMembersNotes(ByVal _noteId As Integer)
        Dim mem = GetMembersNotesByNoteID(_noteId)
        DeleteMembersNotes(mem)
    End Sub

    Public Sub DeleteMembersNotes(ByVal t As MembersNotes)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersNotes)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Like UpdateMembersInfo, writes every mapped column for the row with t.noteID. Change a
    ''' loaded note rather than a new object, so that addedDate and addedBy are kept.
    ''' </summary>
    Public Sub UpdateMembersNotes(ByVal t As MembersNotes)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersNotes)()
            rep.Update(t)
        End Using
    End Sub

End Class
#End Region
#End Region

#Region " Faqs "
#Region " Faqs Class "
''' <summary>
''' FAQs map to CYTEREL_Faqs with faqID as identity. They use a 20-minute cache under the CYTEREL_Faqs
''' key, scoped by PortalID.
''' </summary>
<TableName("CYTEREL_Faqs"), PrimaryKey("faqID", AutoIncrement:=True), Cacheable("CYTEREL_Faqs", CacheItemPriority.Normal, 20), Scope("PortalID")>
Public Class Faqs
#Region " Private Members "

    Private _faqID As Integer
    Private _moduleID As Integer
    Private _PortalID As Integer
    ''' <summary>
    ''' Stored as its own column. Nothing in this class links it to the question or answer text.
    ''' </summary>
    Private _isApproved As Boolean
    Private _Question As String
    Private _Answer As String
    ''' <summary>
    ''' newQuestion and newAnswer are columns separate from Question and Answer. Nothing in this
    ''' class copies one pair into the other, so any move between them happens in code that sets
    ''' both.
    ''' </summary>
    Private _newQuestion As String
    Private _newAnswer As String
    ''' <summary>
    ''' lastUpdatedBy, lastApprovedBy and sentBy are plain Integers, so an unset value is 0 rather
    ''' than Nothing.
    ''' </summary>
    Private _lastUpdatedBy As Integer
    ''' <summary>
    ''' lastUpdatedDate and lastApprovedDate are non-nullable DateTime, so a row built in code
    ''' without them holds DateTime.MinValue.
    ''' </summary>
    Private _lastUpdatedDate As DateTime
    Private _lastApprovedBy As Integer
    Private _lastApprovedDate As DateTime
    Private _sentBy As Integer

#End Region

#Region " Public Properties "

    Public Property faqID() As Integer
        Get
            Return _faqID
        End Get
        Set(ByVal Value As Integer)
            _faqID = Value
        End Set
    End Property

    ''' <summary>
    ''' DAL2 maps columns by the property name, not the field name, so renaming this property
    ''' changes the column it binds to while renaming _moduleID does not.
    ''' </summary>
    Public Property ModuleID() As Integer
        Get
            Return _moduleID
        End Get
        Set(ByVal Value As Integer)
            _moduleID = Value
        End Set
    End Property

    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    Public Property isApproved() As Boolean
        Get
            Return _isApproved
        End Get
        Set(ByVal Value As Boolean)
            _isApproved = Value
        End Set
    End Property

    Public Property Question() As String
        Get
            Return _Question
        End Get
        Set(ByVal Value As String)
            _Question = Value
        End Set
    End Property

    Public Property Answer() As String
        Get
            Return _Answer
        End Get
        Set(ByVal Value As String)
            _Answer = Value
        End Set
    End Property

    Public Property newQuestion() As String
        Get
            Return _newQuestion
        End Get
        Set(ByVal Value As String)
            _newQuestion = Value
        End Set
    End Property

    Public Property newAnswer() As String
        Get
            Return _newAnswer
        End Get
        Set(ByVal Value As String)
            _newAnswer = Value
        End Set
    End Property

    Public Property lastUpdatedBy() As Integer
        Get
            Return _lastUpdatedBy
        End Get
        Set(ByVal Value As Integer)
            _lastUpdatedBy = Value
        End Set
    End Property

    Public Property lastUpdatedDate() As DateTime
        Get
            Return _lastUpdatedDate
        End Get
        Set(ByVal Value As DateTime)
            _lastUpdatedDate = Value
        End Set
    End Property

    Public Property lastApprovedBy() As Integer
        Get
            Return _lastApprovedBy
        End Get
        Set(ByVal Value As Integer)
            _lastApprovedBy = Value
        End Set
    End Property

    Public Property lastApprovedDate() As DateTime
        Get
            Return _lastApprovedDate
        End Get
        Set(ByVal Value As DateTime)
            _lastApprovedDate = Value
        End Set
    End Property

    Public Property sentBy() As Integer
        Get
            Return _sentBy
        End Get
        Set(ByVal Value As Integer)
            _sentBy = Value
        End Set
    End Property

#End Region
End Class
#End Region

#End Region
