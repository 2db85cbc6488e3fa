' Reads and writes Marketing rows through the DNN data layer, opening and disposing a data context
' in each call. GetMarketingAll is a second name for GetMarketing, and the by-ID delete is built
' on the by-ID lookup.
#Region " Imports "

Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Collections.Generic
Imports DotNetNuke.Services.Localization
Imports System.Web.HttpContext
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports System.Data.SqlClient

#End Region

Public Class MarketingController
    Public Function GetMarketing() As IEnumerable(Of Marketing)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of Marketing)().Get()
        End Using
    End Function

    Public Function GetMarketingAll() As IEnumerable(Of Marketing)
        ' Delegates to GetMarketing, so both methods return the same unfiltered set of rows.
        Return GetMarketing()
    End Function

    Public Function GetMarketingByMarketingID(ByVal _marketingId As Integer) As Marketing
        Using db As IDataContext = DataContext.Instance()
            ' Get(Of Integer) filters on the class's scope column rather than calling GetById.
            ' FirstOrDefault then keeps only the first matching row, or gives Nothing when no row
            ' matches.
            Return db.GetRepository(Of Marketing)().Get(Of Integer)(_marketingId).FirstOrDefault()
        End Using
    End Function

    Public Sub CreateMarketing(ByVal t As Marketing)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of Marketing)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteMarketing(ByVal t As Marketing)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of Marketing)().Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The row the lookup returns goes to Delete; when no row has that ID, nothing is deleted.
    ''' </summary>
    Public Sub DeleteMarketingByMarketingID(ByVal _MarketingID As Integer)
        Dim t As Marketing = GetMarketingByMarketingID(_MarketingID)
        If t IsNot Nothing Then DeleteMarketing(t)
    End Sub

    Public Sub UpdateMarketing(ByVal t As Marketing)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of Marketing)().Update(t)
        End Using
    End Sub


End Class
