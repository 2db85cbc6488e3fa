' Stands in for DotNetNuke: its data layer (DataContext, IDataContext, IRepository), over MariaDB
' through MySqlConnector, on the connection string SiteSqlServer of the host program's config file.
Imports System.Collections.Generic
Imports System.Configuration
Imports System.Data
Imports System.Linq
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports MySqlConnector

Namespace DotNetNuke.Data

    Public Interface IDataContext
        Inherits IDisposable
        Function ExecuteQuery(Of T)(type As CommandType, sql As String, ParamArray args() As Object) As IEnumerable(Of T)
        Function GetRepository(Of T As Class)() As IRepository(Of T)
    End Interface

    Public Interface IRepository(Of T As Class)
        Function [Get]() As IEnumerable(Of T)
        Function [Get](Of TScope)(scopeValue As TScope) As IEnumerable(Of T)
        Function GetById(Of TProperty)(id As TProperty) As T
        Function GetById(Of TProperty, TScope)(id As TProperty, scopeValue As TScope) As T
        Sub Insert(item As T)
        Sub Update(item As T)
        Sub Delete(item As T)
    End Interface

    Public Class DataContext
        Implements IDataContext

        Private ReadOnly _connection As MySqlConnection

        Private Sub New()
            _connection = New MySqlConnection(ConfigurationManager.ConnectionStrings("SiteSqlServer").ConnectionString)
            _connection.Open()
        End Sub

        Public Shared Function Instance() As IDataContext
            Return New DataContext()
        End Function

        Public Function ExecuteQuery(Of T)(type As CommandType, sql As String, ParamArray args() As Object) As IEnumerable(Of T) Implements IDataContext.ExecuteQuery
            If type = CommandType.StoredProcedure Then
                sql = "CALL " & sql & "(" & String.Join(", ", args.Select(Function(a, i) "@" & i)) & ")"
            ElseIf sql.TrimStart().StartsWith("WHERE", StringComparison.OrdinalIgnoreCase) Then
                sql = "SELECT * FROM " & TableOf(GetType(T)) & " " & sql
            End If
            Return Query(Of T)(sql, args)
        End Function

        Public Function GetRepository(Of T As Class)() As IRepository(Of T) Implements IDataContext.GetRepository
            Return New Repository(Of T)(Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _connection.Dispose()
        End Sub

        Friend Shared Function TableOf(type As Type) As String
            Dim a = type.GetCustomAttribute(Of TableNameAttribute)()
            Return If(a Is Nothing, type.Name, a.TableName)
        End Function

        Friend Function Command(sql As String, args() As Object) As MySqlCommand
            ' "@0", "@1", ... are bound to the arguments in order.
            Dim cmd As New MySqlCommand(Regex.Replace(sql, "@(\d+)\b", "@p$1"), _connection)
            For i = 0 To args.Length - 1
                Dim value = args(i)
                If TypeOf value Is IDataParameter Then value = DirectCast(value, IDataParameter).Value
                cmd.Parameters.AddWithValue("@p" & i, If(value, DBNull.Value))
            Next
            Return cmd
        End Function

        Friend Function Query(Of T)(sql As String, args() As Object) As List(Of T)
            Dim rows As New List(Of T)
            Dim props = GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(Function(p) p.CanWrite).ToList()
            Using reader = Command(sql, args).ExecuteReader()
                While reader.Read()
                    Dim item = Activator.CreateInstance(Of T)()
                    For c = 0 To reader.FieldCount - 1
                        Dim name = reader.GetName(c)
                        Dim prop = props.FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
                        If prop Is Nothing OrElse reader.IsDBNull(c) Then Continue For
                        Dim target = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                        prop.SetValue(item, Convert.ChangeType(reader.GetValue(c), target))
                    Next
                    rows.Add(item)
                End While
            End Using
            Return rows
        End Function

    End Class

    Friend Class Repository(Of T As Class)
        Implements IRepository(Of T)

        Private ReadOnly _context As DataContext
        Private ReadOnly _table As String
        Private ReadOnly _key As PrimaryKeyAttribute
        Private ReadOnly _scope As ScopeAttribute

        Public Sub New(context As DataContext)
            _context = context
            _table = DataContext.TableOf(GetType(T))
            _key = GetType(T).GetCustomAttribute(Of PrimaryKeyAttribute)()
            _scope = GetType(T).GetCustomAttribute(Of ScopeAttribute)()
        End Sub

        Public Function [Get]() As IEnumerable(Of T) Implements IRepository(Of T).Get
            Return _context.Query(Of T)("SELECT * FROM " & _table, {})
        End Function

        Public Function [Get](Of TScope)(scopeValue As TScope) As IEnumerable(Of T) Implements IRepository(Of T).Get
            Return _context.Query(Of T)("SELECT * FROM " & _table & " WHERE " & _scope.Scope & " = @0", {scopeValue})
        End Function

        Public Function GetById(Of TProperty)(id As TProperty) As T Implements IRepository(Of T).GetById
            Return _context.Query(Of T)("SELECT * FROM " & _table & " WHERE " & _key.ColumnName & " = @0", {id}).FirstOrDefault()
        End Function

        Public Function GetById(Of TProperty, TScope)(id As TProperty, scopeValue As TScope) As T Implements IRepository(Of T).GetById
            Return _context.Query(Of T)("SELECT * FROM " & _table & " WHERE " & _key.ColumnName & " = @0 AND " & _scope.Scope & " = @1", {id, scopeValue}).FirstOrDefault()
        End Function

        Public Sub Insert(item As T) Implements IRepository(Of T).Insert
            Dim cols = Columns().Where(Function(p) Not (_key.AutoIncrement AndAlso IsKey(p))).ToList()
            Dim cmd = _context.Command("INSERT INTO " & _table & " (" & String.Join(", ", cols.Select(Function(p) p.Name)) & ") VALUES (" &
                                       String.Join(", ", cols.Select(Function(p, i) "@" & i)) & ")", cols.Select(Function(p) p.GetValue(item)).ToArray())
            cmd.ExecuteNonQuery()
            If _key.AutoIncrement Then
                Dim keyProp = Columns().First(AddressOf IsKey)
                keyProp.SetValue(item, Convert.ChangeType(cmd.LastInsertedId, keyProp.PropertyType))
            End If
        End Sub

        Public Sub Update(item As T) Implements IRepository(Of T).Update
            Dim cols = Columns().Where(Function(p) Not IsKey(p)).ToList()
            Dim args = cols.Select(Function(p) p.GetValue(item)).Concat({KeyValue(item)}).ToArray()
            Dim matched = _context.Command("UPDATE " & _table & " SET " & String.Join(", ", cols.Select(Function(p, i) p.Name & " = @" & i)) &
                                       " WHERE " & _key.ColumnName & " = @" & cols.Count, args).ExecuteNonQuery()
            ' A key that matches no row throws here in this stub, unlike DotNetNuke, whose
            ' repository Update runs the UPDATE without checking how many rows it changed.
            If matched = 0 Then
                Throw New InvalidOperationException("No row of " & _table & " has the key " & KeyValue(item).ToString())
            End If
        End Sub

        Public Sub Delete(item As T) Implements IRepository(Of T).Delete
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            _context.Command("DELETE FROM " & _table & " WHERE " & _key.ColumnName & " = @0", {KeyValue(item)}).ExecuteNonQuery()
        End Sub

        Private Function Columns() As IEnumerable(Of PropertyInfo)
            Return GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance).
                Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0 AndAlso p.GetCustomAttribute(Of IgnoreColumnAttribute)() Is Nothing)
        End Function

        Private Function IsKey(p As PropertyInfo) As Boolean
            Return String.Equals(p.Name, _key.ColumnName, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function KeyValue(item As T) As Object
            Return Columns().First(AddressOf IsKey).GetValue(item)
        End Function

    End Class

End Namespace
