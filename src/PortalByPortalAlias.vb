' Maps rows of the vw_Portals view for the DotNetNuke data layer and fills them from a stored
' procedure that takes a portal ID. Most columns are auto-implemented properties. PortalName,
' HomeDirectory and CultureCode wrap private fields, and HostFee keeps a Decimal behind a String
' property. Repository reads are cached for 20 minutes under "PortalByPortalAlias" and scoped by
' PortalID.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data
Imports DotNetNuke.Data.PetaPoco

<TableName("vw_Portals")>
<PrimaryKey("PortalID", AutoIncrement:=True)>
<Cacheable("PortalByPortalAlias", CacheItemPriority.Normal, 20)>
<Scope("PortalID")>
Public Class PortalByPortalAlias
    ''' <summary>
    ''' Only these four properties have explicit backing fields; the auto-implemented ones get and
    ''' set in the same plain way.
    ''' </summary>
    Private _PortalName As String
    Private _HostFee As Decimal
    Private _HomeDirectory As String
    Private _CultureCode As String

    Public Property PortalID As Integer
    Public Property PortalGroupID As Integer
    Public Property PortalName As String
        Get
            Return _PortalName
        End Get
        Set(value As String)
            _PortalName = value
        End Set
    End Property
    Public Property LogoFile As String
    Public Property FooterText As String
    ''' <summary>
    ''' ExpiryDate, CreatedOnDate and LastModifiedOnDate are nullable, so an unset date stays
    ''' Nothing instead of DateTime.MinValue.
    ''' </summary>
    Public Property ExpiryDate As Nullable(Of DateTime)
    Public Property UserRegistration As Integer
    Public Property BannerAdvertising As Integer
    Public Property AdministratorID As Integer
    Public Property Currency As String
    ''' <summary>
    ''' The setter converts with CDec, which keeps a fee's fraction. Non-numeric text throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property HostFee As String
        Get
            ' CStr formats the stored Decimal with the current culture, so the text read back may
            ' not match the text that was set, and an unset fee reads as "0".
            Return CStr(_HostFee)
        End Get
        Set(value As String)
            _HostFee = CDec(value)
        End Set
    End Property
    Public Property HostSpace As Integer
    Public Property PageQuota As Integer
    Public Property UserQuota As Integer
    Public Property AdministratorRoleId As Integer
    Public Property RegisteredRoleId As Integer
    Public Property Description As String
    Public Property KeyWords As String
    Public Property BackgroundFile As String
    Public Property Guid As System.Guid
    Public Property PaymentProcessor As String
    Public Property ProcessorUserId As String
    Public Property ProcessorPassword As String
    Public Property SiteLogHistory As Integer
    Public Property Email As String
    Public Property DefaultLanguage As String
    Public Property TimezoneOffset As Integer
    Public Property AdminTabId As Integer
    Public Property HomeDirectory As String
        Get
            Return _HomeDirectory
        End Get
        Set(value As String)
            _HomeDirectory = value
        End Set
    End Property
    Public Property SplashTabId As Integer
    Public Property HomeTabId As Integer
    Public Property LoginTabId As Integer
    Public Property RegisterTabId As Integer
    Public Property UserTabId As Integer
    Public Property SearchTabId As Integer
    Public Property Custom404TabId As Integer
    Public Property Custom500TabId As Integer
    Public Property SuperTabId As Integer
    Public Property CreatedByUserId As Integer
    Public Property CreatedOnDate As Nullable(Of DateTime)
    Public Property LastModifiedByUserID As Integer
    Public Property LastModifiedOnDate As Nullable(Of DateTime)
    Public Property CultureCode As String
        Get
            Return _CultureCode
        End Get
        Set(value As String)
            _CultureCode = value
        End Set
    End Property
End Class

Public Class GetPortalAliasArrayByPortalIDController
    ''' <summary>
    ''' The Object argument is handed unchanged to SqlParameter, which infers the SQL type from the
    ''' value's runtime type, so an Integer and a string holding the same number can bind
    ''' differently.
    ''' </summary>
    Public Function GetPortalAliasArrayByPortalID(_portalid As Object) As IEnumerable(Of PortalByPortalAlias)
        Dim result As IEnumerable(Of PortalByPortalAlias)
        Using dc As DotNetNuke.Data.IDataContext = DotNetNuke.Data.DataContext.Instance
            result = dc.ExecuteQuery(Of PortalByPortalAlias)(System.Data.CommandType.StoredProcedure, "GetPortalByPortalAliasID", New SqlClient.SqlParameter("@PortalId", _portalid))
        End Using
        ' The result is assigned inside the Using block and returned after it. The data context is
        ' therefore already disposed when the caller enumerates it.
        Return result
    End Function

End Class
