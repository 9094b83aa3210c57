Imports System.Configuration
Imports System.Reflection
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
                    For i = 0 To reader.FieldCount - 1
                        Dim member = GetType(T).GetProperty(reader.GetName(i), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                        If member IsNot Nothing AndAlso Not reader.IsDBNull(i) Then
                            Dim target = If(Nullable.GetUnderlyingType(member.PropertyType), member.PropertyType)
                            member.SetValue(row, If(target.IsEnum, [Enum].ToObject(target, reader.GetValue(i)), Convert.ChangeType(reader.GetValue(i), target)))
                        End If
                    Next
                    rows.Add(row)
                End While
            End Using
            Return rows
        End Function

        Public Shared Function QueryFirst(Of T As New)(sql As String, ParamArray values As Object()) As T
            Return Query(Of T)(sql, values).FirstOrDefault()
        End Function
    End Class
End Namespace
