' Stand-in for SQL Server's System.Data.SqlClient (SqlConnection, SqlCommand, SqlDataReader): hands
' the code's T-SQL on to PostgreSQL through Npgsql, translating only the forms the code uses.

Namespace System.Data.SqlClient

    Public Class SqlConnection
        ' The code's own connection strings stay as they are and are not used to connect.
        Public Const SettingKey As String = "SqlServerStandIn"
        Public Const DefaultTarget As String = "Host=localhost;Port=5432;Database=opdb;Username=opdb;Password=opdb"
        Private _open As Boolean

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String

        Friend ReadOnly Property IsOpen As Boolean
            Get
                Return _open
            End Get
        End Property

        Public Sub Open()
            If _open Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            ' SqlClient's Open keeps the connection it opens until Close, and it throws when
            ' ConnectionString was never set; this stub ignores ConnectionString, opens a
            ' PostgreSQL connection only to check that the server answers, disposes it at once,
            ' and lets each command open its own.
            Connect().Dispose() ' as SQL Server's Open: fails when the server cannot be reached
            _open = True
        End Sub

        Public Sub Close()
            _open = False
        End Sub

        ' A pooled PostgreSQL connection, opened; each Execute* takes one and gives it back.
        Friend Shared Function Connect() As NpgsqlConnection
            Dim target As String = ConfigurationManager.AppSettings(SettingKey)
            If String.IsNullOrEmpty(target) Then target = DefaultTarget
            Dim c As New NpgsqlConnection(target)
            c.Open()
            Return c
        End Function
    End Class

    Public Class SqlCommand
        Public Property Connection As SqlConnection
        Public Property CommandText As String = ""
        Public Property CommandType As Global.System.Data.CommandType = Global.System.Data.CommandType.Text
        Public Property CommandTimeout As Integer = 30

        Public Function ExecuteNonQuery() As Integer
            Using c = Start("ExecuteNonQuery"), cmd = Prepare(c)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As SqlDataReader
            ' Unlike SqlClient, whose reader streams rows and keeps its connection busy until it
            ' is closed, this stub has the rows copied out before the Using block disposes the
            ' PostgreSQL reader and connection.
            Using c = Start("ExecuteReader"), cmd = Prepare(c), r = cmd.ExecuteReader()
                Return New SqlDataReader(r)
            End Using
        End Function

        Private Function Start(what As String) As NpgsqlConnection
            If Connection Is Nothing Then Throw New InvalidOperationException(what & ": Connection property has not been initialized.")
            If Not Connection.IsOpen Then Throw New InvalidOperationException(what & " requires an open and available Connection. The connection's current state is closed.")
            Return SqlConnection.Connect()
        End Function

        Private Function Prepare(c As NpgsqlConnection) As NpgsqlCommand
            Dim sql As String = ToPostgres(CommandText)
            ' A stored procedure is always called with an empty argument list, because this stub
            ' has no Parameters collection, unlike SqlCommand, which sends its parameters to the
            ' procedure.
            If CommandType = Global.System.Data.CommandType.StoredProcedure Then sql = "CALL " & sql.Trim() & "()"
            Return New NpgsqlCommand(sql, c) With {.CommandTimeout = CommandTimeout}
        End Function

        ' [Name] -> "name" (T-SQL names are case-insensitive); CREATE NONCLUSTERED INDEX ... WITH (...)
        ' -> CREATE INDEX ...; DROP INDEX i ON s.t -> DROP INDEX s.i. String literals are left alone.
        Friend Shared Function ToPostgres(tsql As String) As String
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < tsql.Length
                Dim ch As Char = tsql(i)
                If ch = "'"c Then
                    Dim j As Integer = tsql.IndexOf("'"c, i + 1)
                    If j < 0 Then j = tsql.Length - 1
                    sb.Append(tsql, i, j - i + 1)
                    i = j + 1
                ElseIf ch = "["c Then
                    Dim name As New StringBuilder()
                    i += 1
                    While i < tsql.Length AndAlso Not (tsql(i) = "]"c AndAlso Not (i + 1 < tsql.Length AndAlso tsql(i + 1) = "]"c))
                        If tsql(i) = "]"c Then i += 1 ' ]] stands for ]
                        name.Append(tsql(i))
                        i += 1
                    End While
                    i += 1
                    sb.Append(""""c).Append(name.ToString().ToLowerInvariant().Replace("""", """""")).Append(""""c)
                Else
                    sb.Append(ch)
                    i += 1
                End If
            End While
            Dim sql As String = sb.ToString()
            Const Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
            Const Ident As String = "(""(?:[^""]|"""")+""|\w+)"
            If Regex.IsMatch(sql, "^\s*CREATE\s+(UNIQUE\s+)?(NONCLUSTERED\s+)?INDEX\b", Opts) Then
                sql = Regex.Replace(sql, "^(\s*CREATE\s+(?:UNIQUE\s+)?)NONCLUSTERED\s+", "$1", Opts)
                sql = Regex.Replace(sql, "\)\s*WITH\s*\([^()]*\)", ")", Opts)
            End If
            sql = Regex.Replace(sql, "^\s*DROP\s+INDEX\s+" & Ident & "\s+ON\s+(?:" & Ident & "\.)?" & Ident,
                                Function(m) "DROP INDEX " & If(m.Groups(2).Success, m.Groups(2).Value & ".", "") & m.Groups(1).Value, Opts)
            Return sql
        End Function
    End Class

    Public Class SqlDataReader
        ' The rows are read at once and the PostgreSQL connection given back.
        Private ReadOnly _names As New List(Of String)
        Private ReadOnly _rows As New List(Of Object())
        Private _at As Integer = -1

        Friend Sub New(r As NpgsqlDataReader)
            For k As Integer = 0 To r.FieldCount - 1
                _names.Add(r.GetName(k))
            Next
            While r.Read()
                Dim row(r.FieldCount - 1) As Object
                r.GetValues(row)
                _rows.Add(row)
            End While
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return _rows.Count > 0
            End Get
        End Property

        ' The rows were read at once and the PostgreSQL connection is already given back.
        Public Sub Close()
        End Sub

        Public Function Read() As Boolean
            If _at < _rows.Count Then _at += 1
            Return _at < _rows.Count
        End Function

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                If _at < 0 OrElse _at >= _rows.Count Then Throw New InvalidOperationException("Invalid attempt to read when no data is present.")
                Dim k As Integer = _names.IndexOf(name)
                If k < 0 Then k = _names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If k < 0 Then Throw New IndexOutOfRangeException(name)
                Return _rows(_at)(k)
            End Get
        End Property
    End Class

End Namespace
