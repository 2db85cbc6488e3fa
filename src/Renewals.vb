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
    ''' Every property has only a getter, so callers cannot change a loaded renewal through this
    ''' class.
    ''' </summary>
    Public ReadOnly Property memberID() As Integer
        Get
            Return _memberID
        End Get
    End Property
    Public ReadOnly Property firstname() As String
        Get
            Return _firstname
        End Get
    End Property
    Public ReadOnly Property lastname() As String
        Get
            Return _lastname
        End Get
    End Property

    Public ReadOnly Property contractdate() As Date
        Get
            Return _contractDate
        End Get
    End Property
    Public ReadOnly Property renewal() As Date
        Get
            Return _renewal
        End Get
    End Property
    Public ReadOnly Property term() As Integer
        Get
            Return _term
        End Get
    End Property
    Public ReadOnly Property isActive() As Boolean
        Get
            Return _IsActive
        End Get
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
