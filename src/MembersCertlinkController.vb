' Maps a certificate link that ties a member and a company to a certID. The controller queries
' these records by company, display flag and approval flag, and also creates, updates and deletes
' them. Three properties use explicit backing fields and the rest are auto-properties; the getters
' and setters pass values through unchanged, so both kinds behave alike. Each controller method
' opens and disposes its own DataContext, and the text queries are bare WHERE clauses with
' positional @n markers. Unlike the other controllers, delete-by-id here does its lookup and its
' delete in one context.
Imports System.Data
Imports System.Data.SqlClient
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data


''' <summary>
''' Maps to CYTEREL_Members_Certlink, with certlinkID as the identity key. Repository reads are
''' cached for 20 minutes, and Scope("CompanyID") splits that cache per company.
''' </summary>
<TableName("CYTEREL_Members_Certlink")> _
<PrimaryKey("certlinkID", AutoIncrement:=True)> _
<Cacheable("MembersCertlink", System.Web.Caching.CacheItemPriority.Normal, 20)> _
<Scope("CompanyID")> _
Public Class MembersCertlink

    ''' <summary>
    ''' _effectiveDate and _title back EffectiveDate and Title, and the accessors store and return
    ''' values without any change.
    ''' </summary>
    Private _effectiveDate As DateTime
    Private _title As String
    ''' <summary>
    ''' Holds the Boolean behind the display property.
    ''' </summary>
    Private _display As Boolean

    Public Property certlinkID As Integer
    Public Property memberID As Integer
    ''' <summary>
    ''' CompanyID is the column that every company query in the controller filters on.
    ''' </summary>
    Public Property CompanyID As Integer
    Public Property certID As Integer

    Public Property EffectiveDate As DateTime
        Get
            Return _effectiveDate
        End Get
        Set(value As DateTime)
            _effectiveDate = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            _title = value
        End Set
    End Property

    ''' <summary>
    ''' verificationURL is stored exactly as given; no check is made on its form.
    ''' </summary>
    Public Property verificationURL As String

    Public Property display As Boolean
        Get
            Return _display
        End Get
        Set(value As Boolean)
            _display = value
        End Set
    End Property

    Public Property isApproved As Boolean

End Class



Public Class MembersCertlinkController

    ''' <summary>
    ''' Returns every certificate link, across all companies.
    ''' </summary>
    Public Function GetMembersCertlinks() As IEnumerable(Of MembersCertlink)
        Dim _membersCertlink As IEnumerable(Of MembersCertlink)

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.GetRepository(Of MembersCertlink)().Get()

        End Using

        Return _membersCertlink

    End Function
    Public Function GetMembersCertlink(_certlinkId As Integer) As MembersCertlink
        Dim _membersCertlink As MembersCertlink

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.GetRepository(Of MembersCertlink)().GetById(_certlinkId)

        End Using

        Return _membersCertlink

    End Function

    ''' <summary>
    ''' Returns all of a company's certificate links, whatever their display or approval state.
    ''' </summary>
    Public Function GetMembersCertlinksByCompanyId(_companyId As Integer) As IEnumerable(Of MembersCertlink)

        Dim _membersCertlink As IEnumerable(Of MembersCertlink)

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.ExecuteQuery(Of MembersCertlink)(CommandType.Text, "WHERE CompanyID =  @0", _companyId)

        End Using

        Return _membersCertlink
    End Function

    Public Function GetMembersCertlinksByIsApproved(_isApproved As Integer) As IEnumerable(Of MembersCertlink)

        Dim _membersCertlink As IEnumerable(Of MembersCertlink)

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.ExecuteQuery(Of MembersCertlink)(CommandType.Text, "WHERE IsApproved =  @0", _isApproved)

        End Using

        Return _membersCertlink
    End Function

    ''' <summary>
    ''' All three conditions must match.
    ''' </summary>
    Public Function GetMembersCertlinksByCompanyIDDisplayIsApproved(_companyId As Integer, _display As Boolean, _isApproved As Boolean) As IEnumerable(Of MembersCertlink)

        Dim _membersCertlink As IEnumerable(Of MembersCertlink)

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.ExecuteQuery(Of MembersCertlink)(CommandType.Text, "WHERE CompanyID = @0 AND Display = @1 AND IsApproved =  @2", _companyId, _display, _isApproved)

        End Using

        Return _membersCertlink

    End Function

    ''' <summary>
    ''' Matches on company and Display only, so both approved and unapproved rows come back.
    ''' </summary>
    Public Function GetByCompanyIDDisplay(_companyId As Integer, _display As Boolean) As IEnumerable(Of MembersCertlink)
        Dim _membersCertlink As IEnumerable(Of MembersCertlink)

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.ExecuteQuery(Of MembersCertlink)(CommandType.Text, "WHERE CompanyID = @0 AND Display = @1 ", _companyId, _display)

        End Using

        Return _membersCertlink

    End Function

    ''' <summary>
    ''' Matches on company and approval only, so both displayed and hidden rows come back.
    ''' </summary>
    Public Function GetMembersCertlinksByCompanyIDIsApproved(_companyId As Integer, _isApproved As Boolean) As IEnumerable(Of MembersCertlink)
        Dim _membersCertlink As IEnumerable(Of MembersCertlink)

        Using ctx As IDataContext = DataContext.Instance()

            _membersCertlink = ctx.ExecuteQuery(Of MembersCertlink)(CommandType.Text, "WHERE CompanyID = @0 AND  IsApproved =  @1", _companyId, _isApproved)

        End Using

        Return _membersCertlink

    End Function

#Region "Crud"

    ''' <summary>
    ''' Insert writes display and isApproved as the caller set them. certlinkID is assigned by the
    ''' database because it is an identity key.
    ''' </summary>
    Public Sub CreateMembersCertlink(t As MembersCertlink)
        Using ctx As IDataContext = DataContext.Instance

            Dim repMembersCertlink = ctx.GetRepository(Of MembersCertlink)()
            repMembersCertlink.Insert(t)

        End Using

    End Sub

    Public Sub DeleteMembersCertlink(t As MembersCertlink)
        Using ctx As IDataContext = DataContext.Instance

            Dim rep = ctx.GetRepository(Of MembersCertlink)()
            rep.Delete(t)

        End Using
    End Sub

    ''' <summary>
    ''' GetById(Of Integer) states the key type explicitly. The lookup and the delete share one
    ''' context and repository, whereas DeleteContent and DeleteLinksByLinksID each use two.
    ''' </summary>
    Public Sub DeleteMembersCertlink(_certLinkId As Integer)

        Using ctx As IDataContext = DataContext.Instance

            Dim rep = ctx.GetRepository(Of MembersCertlink)()
            Dim _certlink = rep.GetById(Of Integer)(_certLinkId)
            rep.Delete(_certlink)


        End Using
    End Sub

    ''' <summary>
    ''' Update finds the row by certlinkID and writes every mapped column. To change only display,
    ''' load the record first, set the flag, then pass it here.
    ''' </summary>
    Public Sub UpdateMembersCertlink(t As MembersCertlink)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of MembersCertlink)()

            rep.Update(t)
        End Using
    End Sub

#End Region

End Class
