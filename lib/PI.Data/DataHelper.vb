Imports System.Configuration
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace PI.Data
    ''' Runs parameterised SQL (values bind to ? in order) and maps rows to objects by column name = property name.
    Public Class DataHelper
        Private Shared ReadOnly SchemaLock As New Object()

        Private Shared Function Open() As SqliteConnection
            Dim connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("PI").ConnectionString)
            connection.Open()
            SyncLock SchemaLock
                Using check = Run(connection, "SELECT count(*) FROM sqlite_master", {})
                    If Convert.ToInt64(check.ExecuteScalar()) = 0 Then
                        Using reader As New StreamReader(GetType(DataHelper).Assembly.GetManifestResourceStream("Schema.sql"))
                            Run(connection, reader.ReadToEnd(), {}).ExecuteNonQuery()
                        End Using
                    End If
                End Using
            End SyncLock
            Return connection
        End Function

        Private Shared Function Run(connection As SqliteConnection, sql As String, values As Object()) As SqliteCommand
            Dim command As New SqliteCommand(sql, connection)
            For Each value In values
                command.Parameters.Add(New SqliteParameter With {.Value = If(value, DBNull.Value)})
            Next
            Return command
        End Function

        Public Shared Function Execute(sql As String, ParamArray values As Object()) As Integer
            Using connection = Open(), command = Run(connection, sql, values)
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ''' The first column of the first row; an INSERT followed by "SELECT last_insert_rowid()" gives the new id.
        Public Shared Function Scalar(sql As String, ParamArray values As Object()) As Object
            Using connection = Open(), command = Run(connection, sql, values)
                Dim result = command.ExecuteScalar()
                Return If(result Is DBNull.Value, Nothing, result)
            End Using
        End Function

        Public Shared Function Query(Of T As New)(sql As String, ParamArray values As Object()) As List(Of T)
            Dim rows As New List(Of T)
            Using connection = Open(), command = Run(connection, sql, values), reader = command.ExecuteReader()
                While reader.Read()
                    Dim row As New T()
                    For columnIndex = 0 To reader.FieldCount - 1
                        Dim member = GetType(T).GetProperty(reader.GetName(columnIndex), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                        If member IsNot Nothing AndAlso Not reader.IsDBNull(columnIndex) Then
                            Dim target = If(Nullable.GetUnderlyingType(member.PropertyType), member.PropertyType)
                            member.SetValue(row, If(target.IsEnum, [Enum].ToObject(target, reader.GetValue(columnIndex)), Convert.ChangeType(reader.GetValue(columnIndex), target)))
                        End If
                    Next
                    rows.Add(row)
                End While
            End Using
            Return rows
        End Function

        Public Shared Function Table(sql As String, ParamArray values As Object()) As DataTable
            Dim result As New DataTable("Table")
            Using connection = Open(), command = Run(connection, sql, values), adapter As New SqliteDataAdapter(command)
                adapter.Fill(result)
            End Using
            Return result
        End Function

        Public Shared Function QueryFirst(Of T As New)(sql As String, ParamArray values As Object()) As T
            Return Query(Of T)(sql, values).FirstOrDefault()
        End Function

        ''' Page pageIndex (from 1) of pageSize rows of the query, in the order sorting names ("Column" or "Column DESC")
        ''' or else the query's own; recordCount gets the number of all its rows.
        Public Shared Function Page(Of T As New)(sql As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, sorting As String, ParamArray values As Object()) As List(Of T)
            Return PageFrom(Of T)(sql, (Math.Max(pageIndex, 1) - 1) * pageSize, pageSize, recordCount, sorting, values)
        End Function

        ''' As Page, the rows from the zero-based startIndex on.
        Public Shared Function PageFrom(Of T As New)(sql As String, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, sorting As String, ParamArray values As Object()) As List(Of T)
            recordCount = Convert.ToInt32(Scalar("SELECT count(*) FROM (" & sql & ")", values))
            If sorting IsNot Nothing AndAlso Regex.IsMatch(sorting, "^\w+( (?i:asc|desc))?$") Then sql = "SELECT * FROM (" & sql & ") ORDER BY " & sorting
            Return Query(Of T)(sql & " LIMIT ? OFFSET ?", values.Concat({pageSize, startIndex}).ToArray())
        End Function

        ''' The LIKE pattern of the texts that contain the filter (every text where the filter is empty).
        Public Shared Function Contains(filter As String) As String
            Return "%" & filter & "%"
        End Function

        ''' Inserts the item: each property that names a column of the table, the key left to SQLite while it is 0; returns the key.
        Public Shared Function Insert(table As String, item As Object) As Long
            Dim key = KeyColumn(table)
            Dim names = Columns(table, item).Where(Function(c) c <> key OrElse Convert.ToInt64(PropertyValue(item, c)) <> 0).ToList()
            Return Convert.ToInt64(Scalar("INSERT INTO " & table & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", names.Select(Function(c) "?")) & "); SELECT last_insert_rowid()",
                                          names.Select(Function(c) PropertyValue(item, c)).ToArray()))
        End Function

        ''' Updates the row with the item's key: each property that names a column of the table; returns the rows changed.
        Public Shared Function Update(table As String, item As Object) As Integer
            Dim key = KeyColumn(table)
            Dim names = Columns(table, item).Where(Function(c) c <> key).ToList()
            Return Execute("UPDATE " & table & " SET " & String.Join(", ", names.Select(Function(c) c & " = ?")) & " WHERE " & key & " = ?",
                           names.Select(Function(c) PropertyValue(item, c)).Concat({PropertyValue(item, key)}).ToArray())
        End Function

        ''' Inserts the item while its key is 0, else updates its row; returns the key, or 0 where no row has it.
        Public Shared Function Save(table As String, item As Object) As Long
            Dim id = Convert.ToInt64(PropertyValue(item, KeyColumn(table)))
            If id = 0 Then Return Insert(table, item)
            Return If(Update(table, item) = 0, 0, id)
        End Function

        Private Shared Function PropertyValue(item As Object, name As String) As Object
            Return item.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase).GetValue(item)
        End Function

        Private Shared Function Columns(table As String, item As Object) As IEnumerable(Of String)
            Return Query(Of TableColumn)("SELECT name FROM pragma_table_info(?)", table).Select(Function(c) c.name).
                Where(Function(c) item.GetType().GetProperty(c, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase) IsNot Nothing)
        End Function

        Private Shared Function KeyColumn(table As String) As String
            Return Convert.ToString(Scalar("SELECT name FROM pragma_table_info(?) WHERE pk = 1", table))
        End Function

        Private Class TableColumn
            Public Property name As String
        End Class
    End Class
End Namespace
