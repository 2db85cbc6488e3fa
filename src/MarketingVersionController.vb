' Reads and writes MarketingVersion rows through the DNN data layer, opening and disposing a data
' context in every method. Versions are found by key, by Active alone, or by type, Active and
' IsCYTEREL together. One query goes through a stored procedure whose rows map onto
' MarketingVersion1. The by-ID delete looks up and deletes on one repository in one context.
#Region " Imports "

Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Data
Imports System.Collections.Generic
Imports DotNetNuke.Services.Localization
Imports System.Web.HttpContext
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports System.Data.SqlClient

#End Region

Public Class MarketingVersionController
    Public Function GetMarketingVersionAll() As IEnumerable(Of MarketingVersion)
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of MarketingVersion)().Get()
        End Using
    End Function

    Public Function GetMarketingVersionByVersionID(ByVal _VersionId As Integer) As MarketingVersion
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of MarketingVersion)().GetById(Of Integer)(_VersionId)
        End Using
    End Function

    Public Function GetMarketingVersionByActive(ByVal _Active As Boolean) As MarketingVersion
        Using db As IDataContext = DataContext.Instance()
            ' Returns only the first version whose Active equals the argument, or Nothing. No
            ' ordering is given, so the database decides which of several matches comes back.
            Return db.ExecuteQuery(Of MarketingVersion)(CommandType.Text, "WHERE Active =  @0 ", _Active).FirstOrDefault()
        End Using
    End Function

    Public Function GetMarketingVersionByTypeIDActiveIsCYTEREL(ByVal _typeID As Integer, _isActive As Boolean, _isCYTEREL As Boolean) As IEnumerable(Of MarketingVersion)
        Using db As IDataContext = DataContext.Instance()
            ' All three filters must match; for example, type 4, active and not CYTEREL returns
            ' only those versions. The result is a sequence and may be empty.
            Return db.ExecuteQuery(Of MarketingVersion)(CommandType.Text, "WHERE TypeID =  @0 AND Active = @1 AND IsCYTEREL = @2 ", _typeID, _isActive, _isCYTEREL)
        End Using
    End Function


    Public Function GetAllByTypeName(ByVal _typeID As Integer) As IEnumerable(Of MarketingVersion1)

        Using db As IDataContext = DataContext.Instance()
            ' The stored procedure receives _typeID as @TypeID, and its columns are mapped by name
            ' onto MarketingVersion1 rather than MarketingVersion.
            Return db.ExecuteQuery(Of MarketingVersion1)(CommandType.StoredProcedure, "_CYTEREL_marketing_version_GetAllWithTypeName", New SqlParameter("@TypeID", _typeID))
        End Using
    End Function

    Public Sub CreateMarketingVersion(ByVal t As MarketingVersion)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of MarketingVersion)().Insert(t)
        End Using
    End Sub

    Public Sub DeleteMarketingVersion(ByVal t As MarketingVersion)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of MarketingVersion)().Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup uses GetById on the key, and the result is deleted in the same context. An
    ''' unknown ID deletes nothing.
    ''' </summary>
    Public Sub DeleteMarketingVersionByMarketingVersionID(ByVal _MarketingVersionID As Integer)
        Using db As IDataContext = DataContext.Instance()
            Dim myMarketingVersionRepo As IRepository(Of MarketingVersion) = db.GetRepository(Of MarketingVersion)
            Dim t As MarketingVersion = myMarketingVersionRepo.GetById(Of Integer)(_MarketingVersionID)
            If t IsNot Nothing Then myMarketingVersionRepo.Delete(t)
        End Using
    End Sub

    Public Sub UpdateMarketingVersion(ByVal t As MarketingVersion)
        Using db As IDataContext = DataContext.Instance()
            ' Update matches the row to change by the VersionID that t carries.
            db.GetRepository(Of MarketingVersion)().Update(t)
        End Using
    End Sub

End Class
