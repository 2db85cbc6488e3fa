' Reads and writes MarketingType rows through the DNN data layer, opening and disposing a data
' context in each method. The lookup by TypeID uses the class's scope filter, and the by-ID delete
' does its lookup and delete on one repository within one context.
#Region " Imports "

Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Data
Imports System.Collections.Generic
Imports DotNetNuke.Services.Localization
Imports System.Web.HttpContext
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common

#End Region

Public Class MarketingTypeController
    Public Function GetMarketingTypeAll() As IEnumerable(Of MarketingType)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of MarketingType)().Get()
        End Using
    End Function

    Public Function GetMarketingTypeByTypeID(ByVal _TypeId As Integer) As MarketingType
        Using db As IDataContext = DataContext.Instance()
            ' TypeID is both scope and key, so the scoped Get returns zero or one row.
            ' FirstOrDefault turns that into the type or Nothing.
            Return db.GetRepository(Of MarketingType)().Get(Of Integer)(_TypeId).FirstOrDefault()
        End Using
    End Function

    Public Function GetMarketingTypeByActive(ByVal _Active As Boolean) As MarketingType
        Using db As IDataContext = DataContext.Instance()
            ' Only the first row with the given Active value comes back. With three active types,
            ' two are left out, and no ORDER BY fixes which one is returned.
            Return db.ExecuteQuery(Of MarketingType)(CommandType.Text, "WHERE Active =  @0 ", _Active).FirstOrDefault()
        End Using
    End Function

    Public Sub CreateMarketingType(ByVal t As MarketingType)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of MarketingType)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteMarketingType(ByVal t As MarketingType)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of MarketingType)().Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup and the delete share one context and one repository. An unknown ID deletes
    ''' nothing.
    ''' </summary>
    Public Sub DeleteMarketingTypeByMarketingTypeID(ByVal _MarketingTypeID As Integer)
        Using db As IDataContext = DataContext.Instance()
            Dim myMarketingTypeRepo As IRepository(Of MarketingType) = db.GetRepository(Of MarketingType)
            Dim t As MarketingType = myMarketingTypeRepo.Get(Of Integer)(_MarketingTypeID).FirstOrDefault()
            If t IsNot Nothing Then myMarketingTypeRepo.Delete(t)
        End Using
    End Sub

    Public Sub UpdateMarketingType(ByVal t As MarketingType)
        Using db As IDataContext = DataContext.Instance()
            ' Update matches the row to change by the TypeID that t carries.
            db.GetRepository(Of MarketingType)().Update(t)
        End Using
    End Sub

End Class
