' Runs a stored procedure that lists a portal's modules and maps each result row onto
' GetModulesByPortal by column name. PortalID is typed as text here, while the controller passes
' the portal number as an Integer parameter.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data

<TableName("ModulesByPortal")> _
<PrimaryKey("ModuleID", AutoIncrement:=True)> _
<Cacheable("ModulesByPortal", CacheItemPriority.Normal, 20)> _
<Scope("ModuleID")> _
Public Class GetModulesByPortal
    Private _ModuleDefID As Integer
    Private _ModuleTitle As Object 'leave as an object cause it can be null

    Public Property ModuleID As Integer
    Public Property ModuleDefID As Integer
        Get
            Return _ModuleDefID
        End Get
        Set(value As Integer)
            _ModuleDefID = value
        End Set
    End Property
    Public Property ModuleTitle As String
        Get
            ' CStr of a field that holds Nothing returns Nothing, so an unset title reads back as
            ' Nothing.
            Return CStr(_ModuleTitle)
        End Get
        Set(value As String)
            _ModuleTitle = value
        End Set
    End Property
    Public Property PortalID As String

End Class

Public Class GetModulesByPortalController
    Public Function GetModulesByPortal(_portalID As Integer) As IEnumerable(Of GetModulesByPortal)
        Using dc As IDataContext = DataContext.Instance
            ' The Return value is taken first, and the Using block then disposes the data context
            ' as the function exits.
            Return dc.ExecuteQuery(Of GetModulesByPortal)(CommandType.StoredProcedure, "_CYTEREL_content_GetModulesByPortal", New SqlClient.SqlParameter("@PortalID", _portalID))
        End Using
    End Function
End Class
