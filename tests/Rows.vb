''' <summary>IDs no other test uses, so each test asserts only on its own rows.</summary>
Friend Module Rows
    Private _last As Integer = CInt(Date.Now.Ticks Mod 100000000) * 10

    Friend Function NewId() As Integer
        _last += 1
        Return _last
    End Function
End Module
