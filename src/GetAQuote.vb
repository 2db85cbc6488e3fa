' Defines the GetAQuote entity for quote requests and a controller that reads, creates, updates
' and deletes them through the DotNetNuke repository and query API. Reads come in three forms:
' unscoped by quoteID, scoped by quoteID and portal together, and a list per portal. The two
' delete-by-ID methods differ. One looks up by quoteID alone and deletes whatever it gets back.
' The other looks up within a portal and deletes only when a row was found.
Imports System
Imports System.Data
Imports System.Web.Caching
Imports System.Collections.Generic
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Data access for CYTEREL_GetAQuote. Every call opens and disposes its own context, so a two-step
''' delete runs its lookup and its delete with no transaction between them.
''' </summary>
Public Class GetAQuoteController

    ''' <summary>
    ''' Returns every quote in every portal.
    ''' </summary>
    Public Function GetGetAQuoteAll() As IEnumerable(Of GetAQuote)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.GetRepository(Of GetAQuote)().Get()
        End Using
    End Function

    Public Function GetGetAQuoteByQuoteID(ByVal _quoteID As Integer) As GetAQuote
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of GetAQuote)()
            Return rep.GetById(_quoteID)
        End Using
    End Function

    ''' <summary>
    ''' A scoped lookup: the row must match both this quoteID and this PortalID. For example, asking
    ''' for quote 7 under portal 0 returns Nothing when quote 7 belongs to portal 1.
    ''' </summary>
    Public Function GetGetAQuote(ByVal _quoteId As Integer, ByVal portalId As Integer) As GetAQuote
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of GetAQuote)()
            Return rep.GetById(_quoteId, portalId)
        End Using
    End Function

    Public Function GetGetAQuoteByPortalId(ByVal _portalId As Integer) As IEnumerable(Of GetAQuote)
        Using ctx As IDataContext = DataContext.Instance()
            ' The text begins at WHERE, so the data layer adds the select over CYTEREL_GetAQuote.
            ' The result is every quote in that portal.
            Return ctx.ExecuteQuery(Of GetAQuote)(CommandType.Text, "WHERE PortalID = @0 ", _portalId)
        End Using
    End Function

    Public Sub CreateGetAQuote(ByVal t As GetAQuote)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of GetAQuote)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteGetAQuote(t As GetAQuote)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of GetAQuote)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Looks the quote up by quoteID in any portal and hands the result straight to
    ''' DeleteGetAQuote(t). Each step runs in its own context.
    ''' </summary>
    Public Sub DeleteGetAQuoteByGetAQuoteID(ByVal _quoteId As Integer)
        Dim GetAQuoteItem = GetGetAQuoteByQuoteID(_quoteId)
        DeleteGetAQuote(GetAQuoteItem)
    End Sub

    Public Sub DeleteGetAQuote(ByVal _quoteId As Integer, _portalId As Integer)
        Dim GetAQuoteItem = GetGetAQuote(_quoteId, _portalId)
        ' The Nothing check leaves alone any quote not found in this portal, including one that
        ' exists only in another portal, and then no delete runs.
        If GetAQuoteItem IsNot Nothing Then DeleteGetAQuote(GetAQuoteItem)
    End Sub

    ''' <summary>
    ''' Finds the row to change by t.quoteID.
    ''' </summary>
    Public Sub UpdateGetAQuote(ByVal t As GetAQuote)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of GetAQuote)()
            rep.Update(t)
        End Using
    End Sub
End Class

''' <summary>
''' Holds one quote request with the requester's contact details. Property names map to columns,
''' and the database assigns quoteID on insert. Because the entity is scoped by PortalID, scoped
''' reads and the list cached under "CYTERELGetAQuote" for 20 minutes are per portal.
''' </summary>
<TableName("CYTEREL_GetAQuote")>
<PrimaryKey("quoteID", AutoIncrement:=True)>
<Cacheable("CYTERELGetAQuote", CacheItemPriority.Normal, 20)>
<Scope("PortalID")>
Public Class GetAQuote
    Private _quoteID As Integer
    Public Property quoteID() As Integer
        Get
            Return _quoteID
        End Get
        Set(ByVal Value As Integer)
            _quoteID = Value
        End Set
    End Property

    ''' <summary>
    ''' The scope column, which GetGetAQuote and GetGetAQuoteByPortalId select on.
    ''' </summary>
    Private _PortalID As Integer
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    Private _ModuleID As Integer
    Public Property ModuleID() As Integer
        Get
            Return _ModuleID
        End Get
        Set(ByVal Value As Integer)
            _ModuleID = Value
        End Set
    End Property

    Private _IsCYTEREL As Integer

    Private _name As String
    Public Property name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Private _address As String
    Public Property address() As String
        Get
            Return _address
        End Get
        Set(ByVal Value As String)
            _address = Value
        End Set
    End Property

    Private _city As String
    Public Property city() As String
        Get
            Return _city
        End Get
        Set(ByVal Value As String)
            _city = Value
        End Set
    End Property

    Private _state As String
    Public Property state() As String
        Get
            Return _state
        End Get
        Set(ByVal Value As String)
            _state = Value
        End Set
    End Property

    Private _zip As String
    Public Property zip() As String
        Get
            Return _zip
        End Get
        Set(ByVal Value As String)
            _zip = Value
        End Set
    End Property

    Private _email As String
    Public Property email() As String
        Get
            Return _email
        End Get
        Set(ByVal Value As String)
            _email = Value
        End Set
    End Property

    Private _workphone As String
    Public Property workphone() As String
        Get
            Return _workphone
        End Get
        Set(ByVal Value As String)
            _workphone = Value
        End Set
    End Property

    Private _homephone As String
    Public Property homephone() As String
        Get
            Return _homephone
        End Get
        Set(ByVal Value As String)
            _homephone = Value
        End Set
    End Property

    Private _homestate As String
    Public Property homestate() As String
        Get
            Return _homestate
        End Get
        Set(ByVal Value As String)
            _homestate = Value
        End Set
    End Property

    Private _comments As String
    Public Property comments() As String
        Get
            Return _comments
        End Get
        Set(ByVal Value As String)
            _comments = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for ddate. The mapper goes by the property name ddate, not by this field's
    ''' name.
    ''' </summary>
    Private _date As DateTime
    Public Property ddate() As DateTime
        Get
            Return _date
        End Get
        Set(ByVal Value As DateTime)
            _date = Value
        End Set
    End Property
End Class
