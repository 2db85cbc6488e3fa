' Reads and writes FAQ data through the DotNetNuke data layer: Faqs1 maps module rows of the
' CYTEREL_Faqs1 table, and FaqsController works on the Faqs type and on two stored procedures.
' Every controller method opens its own data context in a Using block and disposes it before
' returning, so no connection or repository is shared between calls. Key lookups, inserts, updates
' and deletes go through a repository, while filtered reads pass only a WHERE clause with
' positional placeholders. DeleteFaqsByFaqsID chains two other methods, fetching a row before
' deleting it.
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data

Imports System.Data.SqlClient
Imports DotNetNuke

''' <summary>
''' Maps a site's module rows from CYTEREL_Faqs1. moduleID is the key, and the database
''' generates it on insert.
''' </summary>
<TableName("CYTEREL_Faqs1")>
<PrimaryKey("moduleID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_Faqs1", System.Web.Caching.CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class Faqs1


#Region "Private"
    ''' <summary>
    ''' Plain backing fields; each property below gets and sets one of them with no checks or
    ''' conversion.
    ''' </summary>
    Private _moduleID As Integer
    Private _moduleDefID As Integer
    Private _moduleTitle As String
    Private _PortalID As Integer

#End Region

#Region "Public"
    ''' <summary>
    ''' Maps to the moduleID key named in the class attributes; since that key is auto-increment,
    ''' the database picks the value when a row is inserted.
    ''' </summary>
    Public Property ModuleID() As Integer
        Get
            Return _moduleID
        End Get
        Set(ByVal Value As Integer)
            _moduleID = Value
        End Set
    End Property

    Public Property ModuleDefID() As Integer
        Get
            Return _moduleDefID
        End Get
        Set(ByVal Value As Integer)
            _moduleDefID = Value
        End Set
    End Property
    Public Property ModuleTitle() As String
        Get
            Return _moduleTitle
        End Get
        Set(ByVal Value As String)
            _moduleTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' The Scope attribute names this property, so scoped repository reads and cached lists of
    ''' Faqs1 are kept apart by portal id.
    ''' </summary>
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

#End Region


End Class

Public Class FaqsController

    Public Function GetFaqsAll() As IEnumerable(Of Faqs)
        Dim result As IEnumerable(Of Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Faqs) = ctx.GetRepository(Of Faqs)()
            result = rep.Get()
        End Using
        Return result
    End Function

    Public Function GetFaqsByFaqsID(ByVal _faqId As Integer) As Faqs

        Dim _Faqs As Faqs
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Faqs) = ctx.GetRepository(Of Faqs)()
            _Faqs = rep.GetById(Of Integer)(_faqId)
        End Using
        Return _Faqs
    End Function


    ''' <summary>
    ''' Both FaqId and PortalID must match, so an id that belongs to another portal gives Nothing
    ''' from FirstOrDefault instead of a row.
    ''' </summary>
    Public Function GetFaqs(ByVal _faqId As Integer, _portalId As Integer) As Faqs
        Dim _Faqs As Faqs
        Using ctx As IDataContext = DataContext.Instance()
            ' Only the filter is written here and the data context supplies the rest of the SELECT
            ' from the Faqs mapping; @0 and @1 bind to the arguments in order, so GetFaqs(7, 0)
            ' binds 7 to @0 and 0 to @1.
            _Faqs = ctx.ExecuteQuery(Of Faqs)(System.Data.CommandType.Text, "WHERE FaqId = @0 AND PortalID = @1", _faqId, _portalId).FirstOrDefault()
        End Using

        Return _Faqs
    End Function


    Public Function GetFaqsByPortal(ByVal _portalId As Integer) As IEnumerable(Of Faqs)
        Dim result As IEnumerable(Of Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Faqs)(System.Data.CommandType.Text, "WHERE PortalID = @0", _portalId)
        End Using
        Return result
    End Function

    Public Function GetFaqsByIsApproved(ByVal _isApproved As Boolean) As IEnumerable(Of Faqs)
        Dim result As IEnumerable(Of Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Faqs)(System.Data.CommandType.Text, "WHERE isApproved = @0", _isApproved)
        End Using
        Return result
    End Function
    Public Function GetFaqsByModuleIDAndIsApproved(ByVal _moduleId As Integer, ByVal _isApproved As Boolean) As IEnumerable(Of Faqs)
        Dim result As IEnumerable(Of Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Faqs)(System.Data.CommandType.Text, "WHERE moduleId = @0 AND isApproved = @1", _moduleId, _isApproved)
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Returns at most one row: if the sender has several, FirstOrDefault keeps whichever the
    ''' database returns first, because the query sets no order.
    ''' </summary>
    Public Function GetFaqsBySentBy(ByVal _sentBy As Integer) As Faqs
        Dim _Faqs As Faqs
        Using ctx As IDataContext = DataContext.Instance()
            _Faqs = ctx.ExecuteQuery(Of Faqs)(System.Data.CommandType.Text, "WHERE sentBy = @0", _sentBy).FirstOrDefault()
        End Using
        Return _Faqs
    End Function

    ''' <summary>
    ''' Runs the _CYTEREL_faqs_CopyFaqs stored procedure, with the source and destination portal ids
    ''' passed as named SqlParameters.
    ''' </summary>
    Public Sub CopyFaqs(ByVal _sourcePortal As Integer, ByVal _destinationPortalId As Integer)
        Using ctx As IDataContext = DataContext.Instance()
            ' Params(1) gives two slots, 0 and 1, because a VB array declaration states the upper
            ' index, not the length.
            Dim Params(1) As Object
            Params(0) = New SqlParameter("@SourcePortalID", _sourcePortal)
            Params(1) = New SqlParameter("@DestinationPortalID", _destinationPortalId)
            ctx.ExecuteQuery(Of Faqs)(System.Data.CommandType.StoredProcedure, "_CYTEREL_faqs_CopyFaqs", Params)
        End Using

    End Sub

    ''' <summary>
    ''' Rows returned by the stored procedure are mapped onto Faqs1 by column name, so matching
    ''' columns fill the matching properties.
    ''' </summary>
    Public Function GetModulesByPortalID(ByVal _PortalID As Integer) As IEnumerable(Of Faqs1)
        Dim result As IEnumerable(Of Faqs1)
        Using ctx As IDataContext = DataContext.Instance()
            Dim Params(0) As Object
            Params(0) = New SqlParameter("@PortalID", _PortalID)
            result = ctx.ExecuteQuery(Of Faqs1)(System.Data.CommandType.StoredProcedure, "_CYTEREL_faqs_GetModulesByPortalID", Params)
        End Using
        Return result
    End Function

    Public Sub CreateFaqs(ByVal t As Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Faqs) = ctx.GetRepository(Of Faqs)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteFaqs(ByVal t As Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Faqs) = ctx.GetRepository(Of Faqs)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Uses two data contexts in turn, one to fetch the row by key and a second to delete that
    ''' fetched object.
    ''' </summary>
    Public Sub DeleteFaqsByFaqsID(ByVal _FaqsID As Integer)
        Dim t As Faqs
        t = GetFaqsByFaqsID(_FaqsID)
        DeleteFaqs(t)
    End Sub

    Public Sub UpdateFaqs(ByVal t As Faqs)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Faqs) = ctx.GetRepository(Of Faqs)()
            rep.Update(t)
        End Using
    End Sub


End Class
