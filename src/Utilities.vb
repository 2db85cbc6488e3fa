' Turns in-memory lists into DataTables. ArrayListToDataTable makes one Object column and one row
' per element. The four typed converters repeat a single reflection pattern: they read a type's
' public instance properties once, make a column for each property name, then add a row per item
' whose cells are filled from that same property array. Because columns and values come from one
' array, each value lands under its own property's column whatever order reflection returns. An
' empty list gives a table with columns but no rows.
Imports System.Reflection
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke.Data

Public Class Utilities

    Public Function ArrayListToDataTable(ByVal _arrayList As ArrayList) As DataTable
        Dim dt As New DataTable()
        ' Typed as Object, so elements of mixed types are stored as given, one per row, in list
        ' order.
        dt.Columns.Add("NAME", GetType(Object))

        For Each str As Object In _arrayList
            Dim dr As DataRow = dt.NewRow()
            dr(0) = str
            dt.Rows.Add(dr)
        Next

        Return dt
    End Function

    Public Function FaqsToDataTable(ByVal items As List(Of Faqs)) As DataTable
        Dim dtReturn As DataTable = New DataTable(GetType(Faqs).Name)
        ' column names 
        Dim oProps As PropertyInfo() = GetType(Faqs).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each pi As PropertyInfo In oProps
            ' Add with only a name creates a String column, so every column is String-typed
            ' whatever the property's own type.
            dtReturn.Columns.Add(pi.Name)
        Next
        For Each item As Faqs In items
            ' Sized to the property count, with oProps.Length - 1 as the upper bound; for the four
            ' properties of Faqs1 that gives indexes 0 to 3.
            Dim ar As Object() = New Object(oProps.Length - 1) {}
            For i As Integer = 0 To oProps.Length - 1
                ar(i) = oProps(i).GetValue(item, Nothing)
            Next
            dtReturn.Rows.Add(ar)
        Next
        Return dtReturn
    End Function

    Public Function Faqs1ToDataTable(ByVal items As List(Of Faqs1)) As DataTable
        Dim dtReturn As DataTable = New DataTable(GetType(Faqs1).Name)
        ' column names 
        Dim oProps As PropertyInfo() = GetType(Faqs1).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each pi As PropertyInfo In oProps
            dtReturn.Columns.Add(pi.Name)
        Next
        For Each item As Faqs1 In items
            Dim ar As Object() = New Object(oProps.Length - 1) {}
            For i As Integer = 0 To oProps.Length - 1
                ar(i) = oProps(i).GetValue(item, Nothing)
            Next
            dtReturn.Rows.Add(ar)
        Next
        Return dtReturn
    End Function

    ''' <summary>
    ''' Same reflection pattern as FaqsToDataTable, applied to Content.
    ''' </summary>
    Public Function ContentToDataTable(ByVal items As List(Of Content)) As DataTable
        Dim dtReturn As DataTable = New DataTable(GetType(Content).Name)
        ' column names 
        Dim oProps As PropertyInfo() = GetType(Content).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each pi As PropertyInfo In oProps
            dtReturn.Columns.Add(pi.Name)
        Next
        For Each item As Content In items
            Dim ar As Object() = New Object(oProps.Length - 1) {}
            For i As Integer = 0 To oProps.Length - 1
                ar(i) = oProps(i).GetValue(item, Nothing)
            Next
            dtReturn.Rows.Add(ar)
        Next
        Return dtReturn
    End Function
    Public Function MembersInfoToDataTable(ByVal items As List(Of MembersInfo)) As DataTable
        Dim dtReturn As DataTable = New DataTable(GetType(MembersInfo).Name)
        ' column names 
        Dim oProps As PropertyInfo() = GetType(MembersInfo).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each pi As PropertyInfo In oProps
            dtReturn.Columns.Add(pi.Name)
        Next
        For Each item As MembersInfo In items
            Dim ar As Object() = New Object(oProps.Length - 1) {}
            For i As Integer = 0 To oProps.Length - 1
                ar(i) = oProps(i).GetValue(item, Nothing)
            Next
            dtReturn.Rows.Add(ar)
        Next
        Return dtReturn
    End Function

End Class
