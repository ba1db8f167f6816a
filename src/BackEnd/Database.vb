Imports System.Configuration
Imports System.IO
Imports System.Web
Imports Mono.Data.Sqlite

Namespace Passwordstate

    ''' <summary>
    ''' The site's SQLite database, named by web.config's connection string "Database". It is created on
    ''' first use from App_Data/schema.sql. Each ? in a statement takes the next value.
    ''' </summary>
    Friend Module Database

        ''' <summary>
        ''' SchemaLock lets only one connection at a time run the schema check, so two first
        ''' requests can't both find an empty database and both run schema.sql. SchemaChecked then
        ''' skips the check for as long as the module's state lives.
        ''' </summary>
        Private ReadOnly SchemaLock As New Object
        Private SchemaChecked As Boolean

        Private Function Connect() As SqliteConnection
            Dim connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("Database").ConnectionString)
            connection.Open()
            SyncLock SchemaLock
                If Not SchemaChecked Then
                    Using command As New SqliteCommand("SELECT COUNT(*) FROM sqlite_master", connection)
                        ' An empty sqlite_master means the file has no tables, views or indexes
                        ' yet. A database with any object in it is taken as set up, and schema.sql
                        ' is not run.
                        If CLng(command.ExecuteScalar()) = 0 Then
                            command.CommandText = File.ReadAllText(HttpRuntime.AppDomainAppPath & "App_Data/schema.sql")
                            command.ExecuteNonQuery()
                        End If
                    End Using
                    SchemaChecked = True
                End If
            End SyncLock
            Return connection
        End Function

        Private Function CreateCommand(connection As SqliteConnection, sql As String, values As Object()) As SqliteCommand
            Dim command As New SqliteCommand(sql, connection)
            For Each value As Object In values
                ' Parameters get no names, so they bind by position: the first ? takes values(0),
                ' the second values(1), and so on. Callers must pass their values in the order of
                ' the ? marks.
                command.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return command
        End Function

        Public Function Query(sql As String, ParamArray values As Object()) As DataTable
            Dim table As New DataTable
            ' Each call opens and disposes its own connection. The adapter fills the DataTable,
            ' which can still be read after the connection closes.
            Using connection As SqliteConnection = Connect(), command As SqliteCommand = CreateCommand(connection, sql, values), adapter As New SqliteDataAdapter(command)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        Public Sub Execute(sql As String, ParamArray values As Object())
            Using connection As SqliteConnection = Connect(), command As SqliteCommand = CreateCommand(connection, sql, values)
                command.ExecuteNonQuery()
            End Using
        End Sub

    End Module

End Namespace
