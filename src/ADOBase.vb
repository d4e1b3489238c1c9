' A data-access layer over SQL Server Compact: NewsEditDB points ADOBase at a local database file,
' and ADOBase runs each SQL string on one shared connection and command, opening the connection
' first and closing it in a Finally block. Query results come back as ADOTable, a DataTable whose
' rows are built as ADORow and which adds a forward cursor over those rows. Parameters added with
' SetParam stay on the shared command, so they apply to every later call on the same object.
Imports System.Data
Imports System.Data.Common

Public Class NewsEditDB
    Inherits ADOBase
    Public Sub New()
        ' ADO.NET replaces |DataDirectory| with the application's data directory when it resolves
        ' the path.
        MyBase.New("Data Source=|DataDirectory|\NewsEdit.sdf")
    End Sub


End Class
Public Class ADOBase
    Private Conn As DbConnection
    Private Comm As DbCommand
    Private Rs_EOF As Boolean = False
    Private db_type As String = ""
    ''' <summary>
    ''' Conn and Comm stay Nothing with this constructor, so the query methods need the other one.
    ''' </summary>
    Sub New()
    End Sub
    Sub New(ByVal ConnectionString As String)
        Conn = New Data.SqlServerCe.SqlCeConnection
        Comm = New Data.SqlServerCe.SqlCeCommand
        Conn.ConnectionString = ConnectionString
    End Sub
    Public Function GetTable(ByVal SQL As String) As ADOTable
        Dim t As New ADOTable
        Conn.Open()
        Try
            Comm.Connection = Conn
            Comm.CommandText = SQL
            t.Load(Comm.ExecuteReader())
        Finally
            Conn.Close()
        End Try

        Return t
    End Function
    Public Function GetScalar(ByVal SQL As String) As String
        Dim rtn As String
        Conn.Open()
        Try
            Comm.Connection = Conn
            Comm.CommandText = SQL
            rtn = Comm.ExecuteScalar()
        Finally
            Conn.Close()
        End Try
        Return rtn
    End Function
    Public Function GetRow(ByVal SQL As String) As ADORow
        Dim t As New ADOTable
        Conn.Open()
        Try
            Comm.Connection = Conn
            Comm.CommandText = SQL
            t.Load(Comm.ExecuteReader())
        Finally
            Conn.Close()
        End Try
        ' Only the first row is returned, and Nothing comes back when the query yields no rows.
        If t.FindData Then
            Return t.Rows(0)
        Else
            Return Nothing
        End If
    End Function
    Public Function GetRun(ByVal SQL As String) As Boolean
        Dim it As Int32 = -1
        Conn.Open()
        Try
            Comm.Connection = Conn
            Comm.CommandText = SQL
            it = Comm.ExecuteNonQuery()
        Finally
            Conn.Close()
        End Try

        ' True needs at least one affected row; an UPDATE that matches nothing returns 0 and so
        ' gives False.
        If it > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function GetLastID(ByVal SQL As String) As Integer
        Dim lastid As Integer = 0
        Dim Value As Integer
        Conn.Open()
        Try
            Comm.Connection = Conn
            Comm.CommandText = SQL
            ' lastid holds the affected-row count, not an id, and the identity is read only when
            ' that count is positive, so a failed insert returns 0.
            lastid = Comm.ExecuteNonQuery()
            Value = 0
            If lastid > 0 Then
                ' SQL Server Compact gives the new identity through @@IDENTITY.
                If db_type = "DBF" Then Comm.CommandText = "GETAUTOINCVALUE(0)" Else Comm.CommandText = "SELECT @@IDENTITY"
                ' This runs before the Finally closes the connection, because @@IDENTITY belongs
                ' to the connection session that did the insert.
                Value = Comm.ExecuteScalar()
            End If
        Finally
            Conn.Close()
        End Try

        Return Value
    End Function
    Public Function Param(ByVal n As String) As DbParameter
        ' Looks up a parameter already added by SetParam, by name, so the caller can set its value
        ' before running SQL.
        Return Comm.Parameters(n)
    End Function
    Public Sub SetParam(ByVal n As String, ByVal t As SqlDbType)
        Comm.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter(n, t))
    End Sub
    Public Sub SetParam(ByVal n As String, ByVal t As SqlDbType, ByVal len As Integer)
        Comm.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter(n, t, len))
    End Sub
    Public Sub Close()
        If Conn.State = ConnectionState.Open Then
            Conn.Close()
        End If
    End Sub
    Public Sub Dispose()
        Comm.Dispose()
        Conn.Dispose()
    End Sub
End Class
Public Class ADOTable
    Inherits DataTable
    Private first_load As Boolean = False
    ''' <summary>
    ''' Cursor position used by MoveNext, GetStr and GetInt; it starts at the first row.
    ''' </summary>
    Private Index As Integer = 0
    Private Rs_EOF As Boolean = False
    ''' <summary>
    ''' Every row the table creates, including rows filled by Load, is an ADORow, which lets GetRow
    ''' return Rows(0) as ADORow.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return New ADORow(builder)
    End Function
    Public ReadOnly Property FindData() As Boolean
        Get
            If Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            ' A table with no rows is at its end from the start.
            Return Rs_EOF OrElse Not FindData
        End Get
    End Property
    Public Sub MoveNext()
        index += 1
        ' With 3 rows, two calls leave Index at 2 and EOF False; the third makes it 3 and sets
        ' EOF.
        If index >= Rows.Count Then Rs_EOF = True
    End Sub
    Public Function GetStr(ByVal name As String) As String
        ' A database NULL gives an empty string here, and GetInt gives 0 for the same case.
        If Not Convert.DBNull.Equals(Rows(Index).Item(name)) Then
            Return Rows(index)(name)
        Else
            Return ""
        End If
    End Function
    Public Function GetInt(ByVal name As String) As Integer
        If Not Convert.DBNull.Equals(Rows(index).Item(name)) Then
            Return CInt(Rows(index).Item(name))
        Else
            Return 0
        End If
    End Function
 End Class
Public Class ADORow
    Inherits DataRow
    Friend Sub New(ByVal rb As DataRowBuilder)
        MyBase.New(rb)
    End Sub
End Class
