' Stand-in for the OLE DB provider and the Jet engine, which run on Windows only.
' A database here is a SQLite file, opened through Mono.Data.Sqlite. Provider, the workgroup
' file, User ID and Password are accepted and not checked: the workgroup sign-in is not rebuilt.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection

        Public Property ConnectionString As String

        Friend Database As SqliteConnection

        Public Sub Open()

            Dim Fields As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim Path As String = CStr(If(Fields.ContainsKey("Data Source"), Fields("Data Source"), ""))

            ' As with Jet, a missing file is an error and is not created.
            Database = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = Path.Replace("\", "/"), .FailIfMissing = True}.ConnectionString)
            Database.Open()

        End Sub

        Public Sub Close()

            Database.Close()

        End Sub

    End Class

    Public Class OleDbCommand

        Private ReadOnly Text As String

        Private ReadOnly Connection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(sql As String, conn As OleDbConnection)

            Text = sql
            Connection = conn

        End Sub

        Public Function ExecuteNonQuery() As Integer

            ' Jet lets an UPDATE name its columns with its table; SQLite wants them bare.
            Dim Table As String = Regex.Match(Text, "^\s*UPDATE\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            Dim Sql As String = If(Table = "", Text, Regex.Replace(Text, "\b" & Table & "\.", ""))

            Using Command As New SqliteCommand(Sql, Connection.Database)
                Return Command.ExecuteNonQuery()
            End Using

        End Function

    End Class

End Namespace
