' Stand-in for SQL Server Compact (System.Data.SqlServerCe), a Windows-only engine that can't be had
' here. The program's .sdf file is an SQLite database, reached through Microsoft.Data.Sqlite; only
' the constructors that ADOBase.vb and fmBase.vb call are given.
Imports System.Data
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Inherits SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' |DataDirectory| becomes the AppDomain's "DataDirectory" data, else the program's folder;
        ''' the data source's backslashes become slashes.
        ''' </summary>
        Public Overrides Property ConnectionString As String
            Get
                Return MyBase.ConnectionString
            End Get
            Set(value As String)
                Dim builder As New SqliteConnectionStringBuilder(value)
                Dim dataDirectory As String = TryCast(AppDomain.CurrentDomain.GetData("DataDirectory"), String)
                If String.IsNullOrEmpty(dataDirectory) Then dataDirectory = AppDomain.CurrentDomain.BaseDirectory
                builder.DataSource = Regex.Replace(builder.DataSource, "\|DataDirectory\|", dataDirectory.Replace("$", "$$"), RegexOptions.IgnoreCase).Replace("\", "/")
                MyBase.ConnectionString = builder.ToString()
            End Set
        End Property
    End Class

    Public Class SqlCeCommand
        Inherits SqliteCommand

        ''' <summary>
        ''' SQL CE's "SELECT top(n) ..." reaches SQLite as "SELECT ... LIMIT n", and its
        ''' "SELECT @@IDENTITY" as SQLite's last_insert_rowid().
        ''' </summary>
        Public Overrides Property CommandText As String
            Get
                Return MyBase.CommandText
            End Get
            Set(value As String)
                If value IsNot Nothing Then
                    Dim m As Match = Regex.Match(value, "^\s*SELECT\s+top\s*\(\s*(\d+)\s*\)(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                    If m.Success Then value = String.Format("SELECT{0} LIMIT {1}", m.Groups(2).Value, m.Groups(1).Value)
                    If Regex.IsMatch(value, "^\s*SELECT\s+@@IDENTITY\s*$", RegexOptions.IgnoreCase) Then value = "SELECT last_insert_rowid()"
                End If
                MyBase.CommandText = value
            End Set
        End Property
    End Class

    Public Class SqlCeParameter
        Inherits SqliteParameter

        Public Sub New(name As String, type As SqlDbType)
            MyBase.New(name, ToSqliteType(type))
        End Sub

        Public Sub New(name As String, type As SqlDbType, size As Integer)
            MyBase.New(name, ToSqliteType(type), size)
        End Sub

        Private Shared Function ToSqliteType(type As SqlDbType) As SqliteType
            Select Case type
                Case SqlDbType.Int, SqlDbType.BigInt, SqlDbType.SmallInt, SqlDbType.TinyInt, SqlDbType.Bit
                    Return SqliteType.Integer
                Case Else
                    Return SqliteType.Text
            End Select
        End Function
    End Class

End Namespace
