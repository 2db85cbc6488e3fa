' Stands in for DotNetNuke: the mapping attributes that the component's entity classes carry.
Imports System.Web.Caching

Namespace DotNetNuke.ComponentModel.DataAnnotations

    <AttributeUsage(AttributeTargets.Class)>
    Public Class TableNameAttribute
        Inherits Attribute
        Public Sub New(tableName As String)
            Me.TableName = tableName
        End Sub
        Public Property TableName As String
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class PrimaryKeyAttribute
        Inherits Attribute
        Public Sub New(columnName As String)
            Me.ColumnName = columnName
        End Sub
        Public Property ColumnName As String
        ''' <summary>
        ''' AutoIncrement stays False unless it is set in this stub, unlike DotNetNuke, where the
        ''' constructor defaults it to True.
        ''' </summary>
        Public Property AutoIncrement As Boolean
    End Class

    ''' <summary>Accepted and not acted on: the stand-in reads from the database every time.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class CacheableAttribute
        Inherits Attribute
        Public Sub New(cacheKey As String, priority As CacheItemPriority, timeOut As Integer)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class ScopeAttribute
        Inherits Attribute
        Public Sub New(scope As String)
            Me.Scope = scope
        End Sub
        Public Property Scope As String
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public Class IgnoreColumnAttribute
        Inherits Attribute
    End Class

End Namespace
