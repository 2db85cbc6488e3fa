' Gives create, read, update and delete access to FranchiseeChanges rows through the DNN data
' layer, and each method opens and disposes its own data context. The by-ID delete looks the row
' up first and deletes only what it found, so it can be called for IDs that may already be gone.
#Region " Imports "

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports DotNetNuke.Data
Imports System.Collections.Generic

#End Region

Public Class FranchiseeChangesController
    ''' <summary>
    ''' GetById looks the change up by its changedID key, and returns Nothing when there is none.
    ''' </summary>
    Public Function GetFranchiseeChangesByChangedID(ByVal _changedID As Integer) As FranchiseeChanges
        Using db As IDataContext = DataContext.Instance()
            Return db.GetRepository(Of FranchiseeChanges)().GetById(Of Integer)(_changedID)
        End Using
    End Function

    Public Sub CreateFranchiseeChanges(ByVal t As FranchiseeChanges)
        Using db As IDataContext = DataContext.Instance()
            ' Insert writes t as a new row through the FranchiseeChanges repository.
            db.GetRepository(Of FranchiseeChanges)().Insert(t)
        End Using
    End Sub

    Public Function GetFranchiseeChangesAll() As IEnumerable(Of FranchiseeChanges)
        Using db As IDataContext = DataContext.Instance()
            ' Get with no arguments returns every FranchiseeChanges row, unfiltered.
            Return db.GetRepository(Of FranchiseeChanges)().Get()
        End Using
    End Function

    Public Sub DeleteFranchiseeChanges(ByVal t As FranchiseeChanges)
        Using db As IDataContext = DataContext.Instance()
            db.GetRepository(Of FranchiseeChanges)().Delete(t)
        End Using
    End Sub

    ''' <summary>
    ''' The row found by GetFranchiseeChangesByChangedID goes to Delete; when no row matches,
    ''' nothing is deleted.
    ''' </summary>
    Public Sub DeleteFranchiseeChangesBychangedID(ByVal _FranchiseechangedID As Integer)
        Dim t As FranchiseeChanges = GetFranchiseeChangesByChangedID(_FranchiseechangedID)
        If t IsNot Nothing Then DeleteFranchiseeChanges(t)
    End Sub
    Public Sub UpdateFranchiseeChanges(ByVal t As FranchiseeChanges)
        Using db As IDataContext = DataContext.Instance()
            ' Update matches the row to change by the key value that t carries.
            db.GetRepository(Of FranchiseeChanges)().Update(t)
        End Using
    End Sub

End Class
