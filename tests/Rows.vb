''' <summary>IDs no other test uses, so each test asserts only on its own rows.</summary>
Friend Module Rows
    Private _last As Integer = CInt(Date.Now.Ticks Mod 100000000) * 10

    Friend Function NewId() As Integer
        _last += 1
        Return _last
    End Function

    Friend Function NewCompany(portal As Integer, Optional isCYTEREL As Boolean = True) As CompanyInfo
        Dim company As New CompanyInfo With {.PortalID = portal, .IsCYTEREL = isCYTEREL, .IsActive = True, .corp_name = "Corp " & portal}
        Call New CompanyInfoController().CreateCompanyInfo(company)
        Return company
    End Function

    Friend Function NewMember(company As CompanyInfo, Optional configure As Action(Of MembersInfo) = Nothing) As MembersInfo
        Dim member As New MembersInfo With {.CompanyID = company.CompanyID, .UserID = NewId(), .IsActive = True, .firstname = "Ann", .lastname = "Lee" & NewId(), .email = "ann@localhost", .state = "CO"}
        If configure IsNot Nothing Then configure(member)
        Call New MembersInfoController().CreateMembersInfo(member)
        Return member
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
