' Maps the Users table for the DotNetNuke data layer, keyed on UserID, which is marked as assigned
' by the database on insert. Reads are cached for 20 minutes under "Users" and scoped by UserID.
' AffiliateID exposes an Integer field as text.
Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations
<TableName("Users")>
<PrimaryKey("UserID", AutoIncrement:=True)>
<Cacheable("Users", CacheItemPriority.Normal, 20)>
<Scope("UserID")>
Public Class Users
    Private _affiliateID As Integer
    Private _loweredEmail As String

    Public Property UserID As Integer
    Public Property Username As String
    Public Property Firstname As String
    Public Property Lastname As String
    Public Property IsSuperUser As Boolean
    Public Property AffiliateID As String
        Get
            Return CStr(_affiliateID)
        End Get
        Set(value As String)
            ' CInt rounds fractional text half to even, so "2.5" stores 2 and "3.5" stores 4, and
            ' text that is not a number throws InvalidCastException.
            _affiliateID = CInt(value)
        End Set
    End Property
    Public Property Email As String
    Public Property DisplayName As String
    Public Property UpdatePassword As Boolean
    Public Property LastIPAddress As String
    Public Property IsDeleted As Boolean
    Public Property CreatedByUserID As Integer
    Public Property CreatedOnDate As DateTime
    Public Property LastModifiedByUserID As Integer
    Public Property LastModifiedOnDate As Date
    Public Property PasswordResetToken As Guid
    Public Property PasswordResetExpiration As Date
    Public ReadOnly Property LoweredEmail() As String
        Get
            ' ToLower uses the current culture, and it throws NullReferenceException while Email
            ' is Nothing.
            Return Email.ToLower()
        End Get
    End Property
End Class
