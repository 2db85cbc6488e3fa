' Reads and writes Newsletter rows through DAL2, opening and disposing a separate data context in
' each method. Lookups run through the repository, a stored procedure, or a WHERE clause that DAL2
' completes with a SELECT for CYTEREL_Newsletter. The two delete-by-ID methods first load the row
' and delete only when it exists, so an unknown ID is a silent no-op.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports DotNetNuke
Imports DotNetNuke.Data

Public Class NewsLetterController
    Public Function GetNewsLetterAll() As IEnumerable(Of Newsletter)
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Newsletter) = ctx.GetRepository(Of Newsletter)()
            ' Returns every row, and no portal filter is applied here.
            Return rep.Get()
        End Using
    End Function

    Public Function GetNewsLetterByNewsLetterID(ByVal _newsletterID As Integer) As Newsletter
        Using ctx As IDataContext = DataContext.Instance()
            Dim rep As IRepository(Of Newsletter) = ctx.GetRepository(Of Newsletter)()
            Return rep.GetById(Of Integer)(_newsletterID)
        End Using
    End Function
    ''' <summary>
    ''' Gets a newsletter entry by a date
    ''' </summary>
    ''' <param name="_newsletterDate">Newsletter Date</param>
    ''' <param name="_isCYTEREL">1 = CYTEREL, 0 = GPI</param>
    Public Function GetNewsLetterByNewsLetterDate(ByVal _newsletterDate As DateTime, ByVal _isCYTEREL As String) As IEnumerable(Of Newsletter)
        Using ctx As IDataContext = DataContext.Instance()
            ' Two parameters, at indexes 0 and 1, whose names must match those of
            ' _CYTEREL_newsLetter_GetByDate. _isCYTEREL goes as a string and is documented as 1 or 0,
            ' while Newsletter.isCYTEREL holds True as -1 in memory.
            Dim params(1) As Object
            params(0) = New SqlClient.SqlParameter("@NewsletterDate", _newsletterDate)
            params(1) = New SqlClient.SqlParameter("@IsCYTEREL", _isCYTEREL)
            Return ctx.ExecuteQuery(Of Newsletter)(CommandType.StoredProcedure, "_CYTEREL_newsLetter_GetByDate", params)
        End Using
    End Function

    ''' <summary>
    ''' Binds the Boolean as a parameter against the IsCYTEREL column. DAL2 builds the SELECT for
    ''' CYTEREL_Newsletter.
    ''' </summary>
    Public Function GetNewsLetterByIsCYTEREL(ByVal _isCYTEREL As Boolean) As IEnumerable(Of Newsletter)
        Using ctx As IDataContext = DataContext.Instance()
            Return ctx.ExecuteQuery(Of Newsletter)(CommandType.Text, "WHERE IsCYTEREL = @0", _isCYTEREL)
        End Using
    End Function

    ''' <summary>
    ''' Matches on both key and portal, so an ID from another portal yields Nothing from
    ''' FirstOrDefault. For example, ID 12 stored in portal 0 but asked for with portal 1 returns
    ''' Nothing.
    ''' </summary>
    Public Function GetNewsLetter(ByVal _newsletterID As Integer, ByVal _portalId As Integer) As Newsletter
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.ExecuteQuery(Of Newsletter)(CommandType.Text, "WHERE NewsLetterID = @0 AND PortalID = @1", _newsletterID, _portalId).FirstOrDefault()
        End Using
    End Function

    Public Function GetNewsLetterByPortalId(ByVal _portalId As Integer) As IEnumerable(Of Newsletter)
        Using ctx As IDataContext = DataContext.Instance
            Return ctx.ExecuteQuery(Of Newsletter)(CommandType.Text, "WHERE PortalID = @0", _portalId)
        End Using
    End Function
    Public Sub CreateNewsLetter(ByVal t As Newsletter)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Newsletter) = ctx.GetRepository(Of Newsletter)
            ' Insert fills newsLetterID from the identity column.
            rep.Insert(t)
        End Using
    End Sub
    Public Sub DeleteNewsLetter(ByVal t As Newsletter)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Newsletter) = ctx.GetRepository(Of Newsletter)
            rep.Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' Looks the row up through GetNewsLetter, so the delete only happens when the row belongs to
    ''' portalId. It then hands the entity to the other overload.
    ''' </summary>
    Public Sub DeleteNewsLetter(ByVal _newsletterID As Integer, portalId As Integer)
        Dim newsletter As Newsletter = Me.GetNewsLetter(_newsletterID, portalId)
        If newsletter IsNot Nothing Then Me.DeleteNewsLetter(newsletter)
    End Sub
    Public Sub DeleteNewsLetterByNewsLetterID(ByVal _newsletterId As Integer)
        Dim newsLetter As Newsletter

        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Newsletter) = ctx.GetRepository(Of Newsletter)
            ' GetById yields Nothing for an unknown key, and the next line checks for that before
            ' deleting. No portal check is made here.
            newsLetter = rep.GetById(Of Integer)(_newsletterId)
            If newsLetter IsNot Nothing Then rep.Delete(newsLetter)
        End Using
    End Sub
    Public Sub UpdateNewsLetter(ByVal t As Newsletter)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep As IRepository(Of Newsletter) = ctx.GetRepository(Of Newsletter)
            ' Update writes the object's mapped columns by key, so fields left unset on the object
            ' are written as their defaults. Load the row before changing it.
            rep.Update(t)
        End Using
    End Sub

End Class
