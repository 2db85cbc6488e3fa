''' <summary>IDs no other test uses, so each test asserts only on its own rows.</summary>
Friend Module Rows
    Private _last As Integer = CInt(Date.Now.Ticks Mod 100000000) * 10

    Friend Function NewId() As Integer
        _last += 1
        Return _last
    End Function
End Module

''' <summary>Writes rows of the host's own tables, which the component reads but never writes.</summary>
Friend Module Host
    Friend Sub Sql(text As String, ParamArray args() As Object)
        Using ctx As IDataContext = DataContext.Instance()
            ctx.ExecuteQuery(Of Object)(CommandType.Text, text, args)
        End Using
    End Sub
End Module
