' Defines the FHP entity over CYTEREL_FHP and a controller that reads, inserts, updates and
' deletes its rows through the DotNetNuke data layer. Each controller method gets a data context
' from DataContext.Instance, works through a repository or a query, and disposes the context
' before it returns, so no two calls share a connection or a transaction. The delete-by-ID methods
' look the row up first and then delete the object that lookup returned.
Imports System
Imports System.Data
Imports System.Web.Caching
Imports System.Collections.Generic
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.ComponentModel.DataAnnotations

''' <summary>
''' Maps CYTEREL_FHP rows keyed by fhpID, which the database assigns on insert. The scope column is
''' the key itself, so a scoped read matches at most one row.
''' </summary>
<TableName("CYTEREL_FHP")>
<PrimaryKey("fhpID", AutoIncrement:=True)>
<Cacheable("FHP", CacheItemPriority.Normal, 20)>
<Scope("fhpID")>
Public Class FHP
    ''' <summary>
    ''' Key column, which the database fills on insert.
    ''' </summary>
    Private _fhpID As Integer
    Public Property fhpID() As Integer
        Get
            Return _fhpID
        End Get
        Set(ByVal Value As Integer)
            _fhpID = Value
        End Set
    End Property

    Private _hpTitle As String
    Public Property hpTitle() As String
        Get
            Return _hpTitle
        End Get
        Set(ByVal Value As String)
            _hpTitle = Value
        End Set
    End Property

    Private _hpText As String
    Public Property hpText() As String
        Get
            Return _hpText
        End Get
        Set(ByVal Value As String)
            _hpText = Value
        End Set
    End Property

    Private _PortalID As Integer
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property
End Class

Public Class FHPController

    ''' <summary>
    ''' Finds one row by its key. The result is Nothing when no row has that fhpID.
    ''' </summary>
    Public Function GetFHPByFHPID(ByVal _fhpId As Integer) As FHP
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of FHP)()
            Return rep.GetById(_fhpId)
        End Using
    End Function

    Public Function GetFHPAll() As IEnumerable(Of FHP)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of FHP)()
            Return rep.Get()
        End Using
    End Function

    ''' <summary>
    ''' Filters on a portalId column. The text starts at WHERE, so the data layer supplies the
    ''' select over CYTEREL_FHP.
    ''' </summary>
    Public Function GetFHPByPortalID(ByVal _portalID As Integer) As IEnumerable(Of FHP)
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of FHP)(CommandType.Text,
                                      "WHERE portalId = @0", _portalID)
        End Using
    End Function

    Public Sub CreateFHP(ByVal t As FHP)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of FHP)()
            rep.Insert(t)
        End Using
    End Sub

    Public Sub DeleteFHP(t As FHP)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of FHP)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup and the delete each open their own context.
    ''' </summary>
    Public Sub DeleteFHP(ByVal _fhpId As Integer)
        Dim FHP = GetFHPByFHPID(_fhpId)
        DeleteFHP(FHP)
    End Sub

    ''' <summary>
    ''' Does the same lookup and delete as DeleteFHP(Integer), but both steps share one context. The
    ''' Finally block disposes that context even when either step throws.
    ''' </summary>
    Public Sub DeleteFHPByFHPID(ByVal _fhpId As Integer)
        Dim ctx As IDataContext = DataContext.Instance()
        Try
            Dim rep = ctx.GetRepository(Of FHP)
            Dim FHP = rep.GetById(_fhpId)
            rep.Delete(FHP)
        Finally
            If ctx IsNot Nothing Then
                ctx.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row to change by t.fhpID, so t must carry the key of an existing row.
    ''' </summary>
    Public Sub UpdateFHP(ByVal t As FHP)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep = ctx.GetRepository(Of FHP)()
            rep.Update(t)
        End Using
    End Sub
End Class
