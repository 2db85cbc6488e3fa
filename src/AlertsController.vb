' Reads and writes Alerts rows through DAL2. Every method opens its own data context in a Using
' block and disposes it before returning, so no state is shared between calls. Lookups pass a
' WHERE clause that DAL2 completes with a SELECT for the mapped table, call a stored procedure, or
' go through the repository. Writes always go through the repository.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports DotNetNuke
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data

Public Class AlertsController
    ''' <summary>
    ''' Filters through the stored procedure _CYTEREL_alerts_GetAlerts. The three parameter names
    ''' must match it exactly, and indexes 0 to 2 fill the array declared with upper bound 2.
    ''' </summary>
    Public Function GetAlerts(ByVal sentTo As Integer, ByVal sentFrom As Integer, ByVal type As String) As IEnumerable(Of Alerts)
        Using ctx As IDataContext = DataContext.Instance()
            Dim params(2) As Object
            params(0) = New SqlClient.SqlParameter("@SentTo", sentTo)
            params(1) = New SqlClient.SqlParameter("@SentFrom", sentFrom)
            params(2) = New SqlClient.SqlParameter("@Type", type)
            ' Returning inside Using still disposes the context on the way out.
            Return ctx.ExecuteQuery(Of Alerts)(CommandType.StoredProcedure, "_CYTEREL_alerts_GetAlerts", params)
        End Using
    End Function
    Public Function GetAlertsAll() As IEnumerable(Of Alerts)
        ' Passes DNN's null markers for all three filters, so which rows come back depends on how
        ' the stored procedure treats them.
        Return GetAlerts(Null.NullInteger, Null.NullInteger, Null.NullString)
    End Function
    Public Function GetAlertsByAlertID(ByVal _alertId As Integer) As Alerts
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Alerts) = ctx.GetRepository(Of Alerts)
            Return rep.GetById(Of Integer)(_alertId)
        End Using
    End Function
    Public Function GetAlertsByPortal(ByVal _portalId As Integer) As IEnumerable(Of Alerts)
        Using ctx As IDataContext = DataContext.Instance
            ' The portal ID is bound as parameter @0 rather than spliced into the SQL text.
            Return ctx.ExecuteQuery(Of Alerts)(CommandType.Text, "WHERE PortalID = @0", _portalId)
        End Using
    End Function
    Public Function GetAlertsBySentBy(ByVal sentBy As Integer) As IEnumerable(Of Alerts)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.ExecuteQuery(Of Alerts)(CommandType.Text, "WHERE sentBy = @0", sentBy)
        End Using
    End Function

    Public Sub CreateAlerts(ByVal t As Alerts)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Alerts) = ctx.GetRepository(Of Alerts)
            ' Insert fills alertID from the identity column, so the caller's object carries the
            ' new key afterwards.
            rep.Insert(t)
        End Using
    End Sub
    Public Sub UpdateAlerts(ByVal t As Alerts)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Alerts) = ctx.GetRepository(Of Alerts)
            rep.Update(t)
        End Using
    End Sub
    Public Sub DeleteAlerts(ByVal t As Alerts)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Alerts) = ctx.GetRepository(Of Alerts)
            rep.Delete(t)
        End Using
    End Sub

    Public Sub DeleteAlertsByAlertID(ByVal _alertID As Integer)
        Dim alerts As Alerts
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Alerts) = ctx.GetRepository(Of Alerts)
            ' Delete takes an entity, so the row is first loaded by key inside the same context.
            alerts = rep.GetById(Of Integer)(_alertID)
            rep.Delete(alerts)
        End Using
    End Sub

End Class
