' Defines the MarketingHeader entity over CYTEREL_Marketing_Header and a controller over it.
' Headers belong to a member through MemberID. GetMarketingHeaderByGlobalAndMemberID treats
' MemberID 0 as the global set and merges it with one member's own headers. The IsActive and
' IsCYTEREL flags narrow the reads. The text queries start at WHERE and leave the select to the
' data layer. The listing with member names comes from a stored procedure whose rows are mapped
' onto MarketingHeader1.
Imports System
Imports System.Data
Imports System.Web.Caching

Imports System.Collections.Generic
Imports System.Linq

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Data access for CYTEREL_Marketing_Header rows. Each method opens its own data context and
''' disposes it when the Using block ends, so no two calls share a connection or a transaction.
''' </summary>
Public Class MarketingHeaderController
    ''' <summary>
    ''' Returns every header, whatever its member, flags or active state.
    ''' </summary>
    Public Function GetMarketingHeaderAll() As IEnumerable(Of MarketingHeader)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of MarketingHeader)()
            Return rep.Get()
        End Using
    End Function


    Public Function GetMarketingHeaderByHeaderID(_HeaderId As Integer) As MarketingHeader
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of MarketingHeader)()
            Return rep.GetById(_HeaderId)
        End Using
    End Function

    ''' <summary>
    ''' Returns only the first matching row. With no ORDER BY, the database decides which header
    ''' that is. Passing False returns an inactive header, and Nothing comes back when no row
    ''' matches.
    ''' </summary>
    Public Function GetMarketingHeaderByActive(_Active As Boolean) As MarketingHeader
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of MarketingHeader)(CommandType.Text, "WHERE IsActive = @0", _Active).FirstOrDefault()
        End Using
    End Function

    ''' <summary>
    ''' Returns the active global headers (MemberID 0) whose IsCYTEREL equals _isCYTEREL, plus every
    ''' active header of the given member whatever its IsCYTEREL. For example, member 42 with _isCYTEREL
    ''' True gets the active rows with MemberID 0 and IsCYTEREL 1, and the active rows with MemberID
    ''' 42.
    ''' </summary>
    Public Function GetMarketingHeaderByGlobalAndMemberID(_memberID As Integer, _isCYTEREL As Boolean) As IEnumerable(Of MarketingHeader)
        Using ctx As IDataContext = DataContext.Instance()
            ' @0 and @1 bind by position to the arguments that follow. Swapping _memberID and
            ' _isCYTEREL would change the filter.
            Return ctx.ExecuteQuery(Of MarketingHeader)(CommandType.Text, "WHERE (MemberID = 0 AND IsCYTEREL = @1  AND IsActive = 1) OR (MemberID = @0 AND IsActive=1)", _memberID, _isCYTEREL)
        End Using
    End Function

    Public Function GetMarketingHeaderWithMemberName() As IEnumerable(Of MarketingHeader1)
        Using ctx As IDataContext = DataContext.Instance()
            ' The procedure takes no parameters. Its result columns are mapped onto
            ' MarketingHeader1 by name, not onto MarketingHeader.
            Return ctx.ExecuteQuery(Of MarketingHeader1)(CommandType.StoredProcedure, "_CYTEREL_marketing_header_GetHeadersWithMemberName")
        End Using
    End Function

    Public Sub CreateMarketingHeader(ByVal t As MarketingHeader)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of MarketingHeader)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteMarketingHeader(ByVal t As MarketingHeader)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of MarketingHeader)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Skips the delete when no header has that ID. The lookup and the delete each open their own
    ''' context.
    ''' </summary>
    Public Sub DeleteMarketingHeaderByMarketingHeaderID(_MarketingHeaderID As Integer)
        Dim MarketingHeader = GetMarketingHeaderByHeaderID(_MarketingHeaderID)
        If MarketingHeader IsNot Nothing Then DeleteMarketingHeader(MarketingHeader)
    End Sub

    ''' <summary>
    ''' Finds the row to change by t.HeaderID.
    ''' </summary>
    Public Sub UpdateMarketingHeader(t As MarketingHeader)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of MarketingHeader)()
            rep.Update(t)
        End Using
    End Sub
End Class

''' <summary>
''' Scoped by MemberID, so scoped repository reads return one member's headers. The database assigns
''' HeaderID on insert, and the list is cached under "MarketingHeader" for 20 minutes.
''' </summary>
<TableName("CYTEREL_Marketing_Header")> _
 <PrimaryKey("HeaderID", AutoIncrement:=True)> _
 <Cacheable("MarketingHeader", CacheItemPriority.Normal, 20)> _
 <Scope("MemberID")>
Public Class MarketingHeader
    Private _HeaderID As Integer
    Public Property HeaderID() As Integer
        Get
            Return _HeaderID
        End Get
        Set(ByVal Value As Integer)
            _HeaderID = Value
        End Set
    End Property

    Private _HeaderName As String
    Public Property HeaderName() As String
        Get
            Return _HeaderName
        End Get
        Set(ByVal Value As String)
            _HeaderName = Value
        End Set
    End Property

    Private _HTMLContent As String
    Public Property HTMLContent() As String
        Get
            Return _HTMLContent
        End Get
        Set(ByVal Value As String)
            _HTMLContent = Value
        End Set
    End Property

    ''' <summary>
    ''' GetMarketingHeaderByGlobalAndMemberID treats 0 here as a global header rather than a
    ''' member's own.
    ''' </summary>
    Private _MemberID As Integer
    Public Property MemberID() As Integer
        Get
            Return _MemberID
        End Get
        Set(ByVal Value As Integer)
            _MemberID = Value
        End Set
    End Property

    ''' <summary>
    ''' The field name is different, but the column is IsActive, because mapping follows the
    ''' property name. That is the name every active filter in the controller uses.
    ''' </summary>
    Private _Active As Boolean
    Public Property IsActive() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
        End Set
    End Property

    ''' <summary>
    ''' Checked only for global headers. A member's own headers are returned whatever this value is.
    ''' </summary>
    Private _IsCYTEREL As Boolean
    Public Property IsCYTEREL() As Boolean
        Get
            Return _IsCYTEREL
        End Get
        Set(ByVal Value As Boolean)
            _IsCYTEREL = Value
        End Set
    End Property

    Private _CreatedDate As Date
    Public Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            _CreatedDate = Value
        End Set
    End Property

    Private _CreatedByUser As Integer
    Public Property CreatedByUser() As Integer
        Get
            Return _CreatedByUser
        End Get
        Set(ByVal Value As Integer)
            _CreatedByUser = Value
        End Set
    End Property

    Private _LastUpdatedDate As Date
    Public Property LastUpdatedDate() As Date
        Get
            Return _LastUpdatedDate
        End Get
        Set(ByVal Value As Date)
            _LastUpdatedDate = Value
        End Set
    End Property

    Private _LastUpdatedByUser As Integer
    Public Property LastUpdatedByUser() As Integer
        Get
            Return _LastUpdatedByUser
        End Get
        Set(ByVal Value As Integer)
            _LastUpdatedByUser = Value
        End Set
    End Property


End Class
