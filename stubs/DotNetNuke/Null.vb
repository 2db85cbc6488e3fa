' Stands in for DotNetNuke: the "no value" markers that callers pass for an open filter.
Namespace DotNetNuke.Common.Utilities

    Public Class Null
        Public Shared ReadOnly Property NullInteger As Integer
            Get
                Return -1
            End Get
        End Property
        Public Shared ReadOnly Property NullString As String
            Get
                Return ""
            End Get
        End Property
    End Class

End Namespace
