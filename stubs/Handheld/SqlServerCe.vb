' Stand-in for SQL Server Compact (System.Data.SqlServerCe), the handheld's local database, which runs
' only on Windows CE. It holds just the members that ccmartRF calls and hands the work to SQLite through
' Mono.Data.Sqlite, so the local database is a SQLite file. Translate maps what SQL Server Compact
' accepts and SQLite does not, in the statements that ccmartRF sends.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Connection = New SqliteConnection(connectionString)
        End Sub
        Public Sub Open()
            Connection.Open()
        End Sub
        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class SqlCeParameter
        Friend ReadOnly Name As String
        Public Property Value As Object

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits Collections.Generic.List(Of SqlCeParameter)

        ''' <summary>
        ''' The type argument is ignored in this stub, unlike SQL Server Compact, which keeps it as
        ''' the parameter's SqlDbType. Values reach SQLite untyped.
        ''' </summary>
        Public Overloads Function Add(ByVal name As String, ByVal type As SqlDbType) As SqlCeParameter
            Dim parameter As New SqlCeParameter(name)
            Add(parameter)
            Return parameter
        End Function
    End Class

    Public Class SqlCeCommand
        Private ReadOnly Connection As SqlCeConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        Public Sub New(ByVal sql As String, ByVal connection As SqlCeConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Friend Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(Translate(CommandText), Connection.Connection)
            For Each parameter As SqlCeParameter In Parameters
                cmd.Parameters.AddWithValue(parameter.Name, parameter.Value)
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' This stub rewrites every statement before running it, which SQL Server Compact never
        ''' does.
        ''' </summary>
        Private Shared Function Translate(ByVal sql As String) As String
            sql = Regex.Replace(sql, "\bWITH\s*\(\s*NOLOCK\s*\)", "", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "^\s*insert\s+(?!into\b)", "insert into ", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "^\s*delete\s+(?!from\b)", "delete from ", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "\bgetdate\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "\bINFORMATION_SCHEMA\.TABLES\b", "(SELECT name AS TABLE_NAME FROM sqlite_master WHERE type='table')", RegexOptions.IgnoreCase)
        End Function
    End Class

    Public Class SqlCeDataAdapter
        Public ReadOnly Property SelectCommand As SqlCeCommand

        Public Sub New(ByVal sql As String, ByVal connection As SqlCeConnection)
            SelectCommand = New SqlCeCommand(sql, connection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using cmd As SqliteCommand = SelectCommand.ToSqlite()
                Return New SqliteDataAdapter(cmd).Fill(dataSet, srcTable)
            End Using
        End Function
    End Class

End Namespace
