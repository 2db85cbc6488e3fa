' Reads and writes Content records through DAL2 and runs three stored procedures that copy content
' between portals, apply a state setting and delete a portal's content. Each method opens its own
' data context and disposes it on return. DeleteContent by id therefore does its lookup and its
' delete in two separate contexts. Text queries supply only a WHERE clause, with @0 bound to the
' first argument after the SQL. Stored procedures get named SqlParameter objects, and whatever
' rows they return are discarded.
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


Public Class ContentController

    Public Function GetContent(_contentId As Integer) As Content
        Dim result As Content

        Using ctx As IDataContext = DataContext.Instance()
            ' GetById looks the row up by Content's primary key.
            result = ctx.GetRepository(Of Content)().GetById(_contentId)
        End Using

        Return result
    End Function

    Public Function GetContents() As IEnumerable(Of Content)
        Dim result As IEnumerable(Of Content)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.GetRepository(Of Content)().Get()
        End Using

        Return result
    End Function

    Public Function GetContentsByPortalId(_portalId As Integer) As IEnumerable(Of Content)
        Dim result As IEnumerable(Of Content)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Content)(CommandType.Text, "WHERE portalId = @0", _portalId)
        End Using

        Return result
    End Function

    Public Function GetContentsByModuleId(_moduleId As Integer) As IEnumerable(Of Content)
        Dim result As IEnumerable(Of Content)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Content)(CommandType.Text, "WHERE moduleId = @0", _moduleId)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Runs the same query as GetContentsByModuleId but keeps only the first row. There is no ORDER
    ''' BY, so if two rows share a module, the one returned is whichever the database yields first.
    ''' </summary>
    Public Function GetContentByModuleId(_moduleId As Integer) As Content
        Dim result As IEnumerable(Of Content)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Content)(CommandType.Text, "WHERE moduleId = @0", _moduleId)
        End Using

        Return result.FirstOrDefault()
    End Function

    Public Function GetContentsByNeedsApproval(_needsApproval As Boolean) As IEnumerable(Of Content)
        Dim result As IEnumerable(Of Content)

        Using ctx As IDataContext = DataContext.Instance()
            result = ctx.ExecuteQuery(Of Content)(CommandType.Text, "WHERE needsApproval = @0", _needsApproval)
        End Using

        Return result
    End Function

    Public Sub CopyContent(_sourcePortalID As Integer, _destinationPortalId As Integer)
        Using ctx As IDataContext = DataContext.Instance()

            ' Dim args(1) sets the upper bound to 1, which gives two slots. Passing the array to
            ' the ParamArray argument hands it over as the parameter list itself, so each element
            ' becomes one named parameter.
            Dim args(1) As Object
            args(0) = New SqlParameter("@SourcePortalID", _sourcePortalID)
            args(1) = New SqlParameter("@DestinationPortalID", _destinationPortalId)
            ' ExecuteQuery serves here only to run the procedure; its returned Content list is
            ' ignored. The parameter names must match those the procedure declares.
            ctx.ExecuteQuery(Of Content)(CommandType.StoredProcedure, "_CYTEREL_content_CopyContent", args)
        End Using
    End Sub

    Public Sub SetStateSettings(_portalId As Integer, _State As String)
        Using ctx As IDataContext = DataContext.Instance()

            Dim args(1) As Object
            args(0) = New SqlParameter("@PortalID", _portalId)
            args(1) = New SqlParameter("@State", _State)
            ctx.ExecuteQuery(Of Content)(CommandType.StoredProcedure, "_CYTEREL_content_SetStateSettings", args)
        End Using
    End Sub

#Region "CRUDS"

    Public Sub CreateContent(t As Content)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of Content)()
            rep.Insert(t)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup and the delete run in separate contexts with no transaction around them.
    ''' </summary>
    Public Sub DeleteContent(_contentId As Integer)
        Dim t As Content = GetContent(_contentId)

        DeleteContent(t)
    End Sub

    Public Sub DeleteContent(t As Content)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of Content)()
            rep.Delete(t)
        End Using
    End Sub

    Public Sub DeleteAllContent(_portalId As Integer)
        Using ctx As IDataContext = DataContext.Instance()
            ' Dim args(0) gives one slot, for the single @PortalID parameter.
            Dim args(0) As Object
            args(0) = New SqlParameter("@PortalID", _portalId)
            ctx.ExecuteQuery(Of Content)(CommandType.StoredProcedure, "_CYTEREL_content_DeleteAllContent", args)
        End Using
    End Sub

    ''' <summary>
    ''' Update finds the row by the primary key and writes every mapped column, so the object should
    ''' be a fully loaded record.
    ''' </summary>
    Public Sub UpdateContent(t As Content)
        Using ctx As IDataContext = DataContext.Instance
            Dim rep = ctx.GetRepository(Of Content)()

            rep.Update(t)
        End Using
    End Sub

#End Region

End Class
