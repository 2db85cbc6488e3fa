' Defines a company record for a portal and a controller that reads and writes it through the DNN
' DAL2 data context. Each controller method opens its own context from DataContext.Instance, makes
' one repository call or runs one query, and disposes the context when the Using block ends, so
' calls share no connection or transaction. The read queries pass only a WHERE clause, and its @0
' and @1 markers bind in order to the arguments after the SQL text. Writes hand the whole object
' to the repository, which finds the row by CompanyID.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Imports DotNetnuke.Common
Imports DotNetnuke.Common.Utilities
Imports DotNetnuke.Services.Exceptions

Imports DotNetNuke.Entities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Search

Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data
Imports System.Linq


''' <summary>
''' Maps to table CYTEREL_CompanyInfo. CompanyID is an identity key, so Insert fills it in on the
''' passed object. Repository reads are cached for 20 minutes, and Scope("PortalID") splits that
''' cache per portal.
''' </summary>
<TableName("CYTEREL_CompanyInfo"), PrimaryKey("CompanyID", AutoIncrement:=True), Cacheable("CYTEREL_CompanyInfo", System.Web.Caching.CacheItemPriority.Normal, 20), Scope("PortalID")> _
Public Class CompanyInfo
    Public Property CompanyID As Integer
    ''' <summary>
    ''' PortalID is the column that the two portal-filtered queries in the controller match on.
    ''' </summary>
    Public Property PortalID As Integer
    Public Property IsCYTEREL As Boolean
    Public Property IsActive As Boolean
    Public Property hasWebsite As Boolean
    Public Property web_address As String
    Public Property corp_name As String
    Public Property showcorp_name As Boolean
    Public Property guarnty_received As Boolean
    Public Property address As String
    Public Property city As String
    Public Property state As String
    Public Property zip As String
    ' shipping addresses
    Public Property ups_address As String
    Public Property ups_city As String
    Public Property ups_state As String
    Public Property ups_zip As String
    Public Property shipping_same As Boolean
    '-----------
    Public Property performance_rating As String
    Public Property franchisee_number As String
    Public Property years_annual_meeting As String
    Public Property awards As String
    Public Property slogan As String
    Public Property companyemail As String
    Public Property officephone As String
    Public Property updated_by As Integer
    ''' <summary>
    ''' Nothing in this controller sets updated_by or updated_date, so whatever the caller puts on
    ''' the object is what gets written.
    ''' </summary>
    Public Property updated_date As Nullable(Of Date)


    ''' <summary>
    ''' The dates are Nullable(Of Date), so a record can carry a flag with no date. Nothing is
    ''' stored as a database NULL.
    ''' </summary>
    Public Property NonRenew As Boolean
    Public Property NonRenewDate As Nullable(Of Date)
    Public Property Termination As Boolean
    Public Property TerminationDate As Nullable(Of Date)
    Public Property LeftSystem As Boolean
    Public Property LeftSystemDate As Nullable(Of Date)

    Public Property SoldFranchise As Boolean
    Public Property SoldFranchiseDate As Nullable(Of Date)
    Public Property SoldFranchiseTo As String
    
End Class

Public Class CompanyInfoController

   

    ''' <summary>
    ''' Get() returns every row of the table, from all portals.
    ''' </summary>
    Public Function GetCompanyInfo() As IEnumerable(Of CompanyInfo)
        Dim result As IEnumerable(Of CompanyInfo)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.GetRepository(Of CompanyInfo)().Get()
        End Using

        Return result
    End Function

    ''' <summary>
    ''' CompanyID is the primary key, so at most one row can match. For example, company 7 stored
    ''' under portal 2 but asked for with portal 3 gives an empty sequence, not an error.
    ''' </summary>
    Public Function GetCompanyInfo(_companyid As Integer, _portalId As Integer) As IEnumerable(Of CompanyInfo)
        Dim result As IEnumerable(Of CompanyInfo)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of CompanyInfo)(CommandType.Text, "WHERE companyId = @0 AND portalId = @1", _companyid, _portalId)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' FirstOrDefault returns Nothing when no row matches. The portal is not checked here, so a
    ''' company from any portal is returned.
    ''' </summary>
    Public Function GetCompanyInfoByCompanyId(_companyId As Integer) As CompanyInfo
        Dim result As IEnumerable(Of CompanyInfo)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of CompanyInfo)(CommandType.Text, "WHERE companyId = @0", _companyId)
        End Using

        Return result.FirstOrDefault()
    End Function

    ''' <summary>
    ''' The same as GetCompanyInfosByPortal: the companies of that portal.
    ''' </summary>
    Public Function GetCompanyInfos(_portalId As Integer) As IEnumerable(Of CompanyInfo)
        Return GetCompanyInfosByPortal(_portalId)
    End Function

    Public Function GetCompanyInfosByPortal(_portalId As Integer) As IEnumerable(Of CompanyInfo)

        Dim result As IEnumerable(Of CompanyInfo)
        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of CompanyInfo)(CommandType.Text, "WHERE portalId = @0", _portalId)
        End Using
        Return result
    End Function


    ''' <summary>
    ''' Insert sends every mapped property, so strings the caller never set go as Nothing and unset
    ''' Booleans go as False.
    ''' </summary>
    Public Sub CreateCompanyInfo(t As CompanyInfo)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of CompanyInfo)()
            rep.Insert(t)
        End Using
    End Sub

    ''' <summary>
    ''' Delete finds the row by CompanyID, so the object only needs that key set.
    ''' </summary>
    Public Sub DeleteCompanyInfo(t As CompanyInfo)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of CompanyInfo)()
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Update finds the row by CompanyID and writes every mapped column. A partly filled object
    ''' therefore overwrites stored values with defaults. Load the record with
    ''' GetCompanyInfoByCompanyId, change it, then pass it here.
    ''' </summary>
    Public Sub UpdateCompanyInfo(t As CompanyInfo)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of CompanyInfo)()
            rep.Update(t)
        End Using
    End Sub

End Class
