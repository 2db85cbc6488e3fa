Imports System
Imports System.Collections.Generic
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations
''' <summary>
''' Maps the vw_CYTERELRenewalList view, keyed by memberID with no database-assigned key. Reads are
''' cached for 20 minutes under "CYTERELRequestPacket" and scoped by memberID.
''' </summary>
<TableName("vw_CYTERELRenewalList")>
<PrimaryKey("memberID")>
<Cacheable("CYTERELRequestPacket", CacheItemPriority.Normal, 20)>
<Scope("memberID")>
Public Class Renewals
    Private _memberID As Integer
    Private _firstname As String
    Private _lastname As String
    Private _contractDate As DateTime
    Private _renewal As DateTime
    Private _term As Integer
    Private _IsActive As Boolean
    ''' <summary>
    ''' The setters are there for the data layer, which fills a renewal from the view.
    ''' </summary>
    Public Property memberID() As Integer
        Get
            Return _memberID
        End Get
        Set(value As Integer)
            _memberID = value
        End Set
    End Property
    Public Property firstname() As String
        Get
            Return _firstname
        End Get
        Set(value As String)
            _firstname = value
        End Set
    End Property
    Public Property lastname() As String
        Get
            Return _lastname
        End Get
        Set(value As String)
            _lastname = value
        End Set
    End Property

    Public Property contractdate() As Date
        Get
            Return _contractDate
        End Get
        Set(value As Date)
            _contractDate = value
        End Set
    End Property
    Public Property renewal() As Date
        Get
            Return _renewal
        End Get
        Set(value As Date)
            _renewal = value
        End Set
    End Property
    Public Property term() As Integer
        Get
            Return _term
        End Get
        Set(value As Integer)
            _term = value
        End Set
    End Property
    Public Property isActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            _IsActive = value
        End Set
    End Property
End Class

Public Class RenewalsController

    ''' <summary>
    ''' Get all renewals.
    ''' </summary>
    ''' <returns>A Collection of Renewals</returns>
    Public Function GetRenewals() As IEnumerable(Of Renewals)
        Using ctx As DotNetNuke.Data.IDataContext = DotNetNuke.Data.DataContext.Instance
            Dim rep = ctx.GetRepository(Of Renewals)()
            ' Returns every row of the view. Because the class is cacheable, the same list can be
            ' served for up to 20 minutes, so recent renewal changes may not appear yet.
            Return rep.Get()
        End Using
    End Function

End Class
