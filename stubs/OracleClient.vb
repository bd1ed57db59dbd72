' Stand-in for System.Data.OracleClient (the Oracle client library and the Oracle server behind it).
' No Oracle can be had here, so these types keep the names and the members the suite calls and hand
' the work on to PostgreSQL through Npgsql 5.0.7:
' - "Data Source=host:port/database;User Id=..;Password=.." becomes Npgsql's Host/Port/Database/Username/Password;
' - ":name" placeholders are passed on as Npgsql parameters; String values go untyped so that
'   PostgreSQL converts them the way Oracle does implicitly;
' - "ALTER INDEX x REBUILD" becomes "REINDEX INDEX x";
' - a reader holds its whole result (Oracle allows several open readers on one connection, Npgsql
'   does not), and unquoted column names come back upper-case as Oracle gives them.
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace System.Data.OracleClient

    ''' <summary>
    ''' Each Oracle-named type wraps its Npgsql counterpart: Open builds a fresh Npgsql connection
    ''' from the translated setting string, each execution of a command builds a new NpgsqlCommand
    ''' on that connection and its transaction, and readers and adapters copy the Npgsql result rows
    ''' into a DataTable before the Npgsql reader is closed.
    ''' </summary>
    Public Class OracleConnection
        Implements IDisposable

        Private mstrConn As String = ""
        Friend mNpg As NpgsqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            mstrConn = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return mstrConn
            End Get
            Set(value As String)
                mstrConn = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                If mNpg Is Nothing Then Return ConnectionState.Closed
                Return mNpg.State
            End Get
        End Property

        ''' <summary>Oracle-style setting → Npgsql setting.</summary>
        Friend Shared Function ToNpgsql(ByVal oraConn As String) As String
            Dim b As New NpgsqlConnectionStringBuilder()
            For Each part As String In (If(oraConn, "")).Split(";"c)
                Dim i As Integer = part.IndexOf("="c)
                If i < 0 Then Continue For
                Dim key As String = part.Substring(0, i).Trim.ToLowerInvariant.Replace(" ", "")
                Dim val As String = part.Substring(i + 1).Trim
                Select Case key
                    Case "datasource", "server", "host"
                        Dim db As String = ""
                        Dim p As Integer = val.IndexOf("/"c)
                        If p >= 0 Then db = val.Substring(p + 1) : val = val.Substring(0, p)
                        p = val.IndexOf(":"c)
                        If p >= 0 Then b.Port = CInt(val.Substring(p + 1)) : val = val.Substring(0, p)
                        b.Host = val
                        If db <> "" Then b.Database = db
                    Case "userid", "uid", "user"
                        b.Username = val
                    Case "password", "pwd"
                        b.Password = val
                End Select
            Next
            Return b.ConnectionString
        End Function

        Public Sub Open()
            ' Opening an already open connection here disposes the old Npgsql connection and opens
            ' a new one, whereas System.Data.OracleClient throws InvalidOperationException.
            If mNpg IsNot Nothing Then mNpg.Dispose()
            mNpg = New NpgsqlConnection(ToNpgsql(mstrConn))
            mNpg.Open()
        End Sub

        Public Sub Close()
            If mNpg IsNot Nothing Then mNpg.Close()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            ' On a connection that was never opened this stub fails with NullReferenceException,
            ' where System.Data.OracleClient throws InvalidOperationException.
            Return New OracleTransaction(Me, mNpg.BeginTransaction())
        End Function

        Public Function CreateCommand() As OracleCommand
            Return New OracleCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If mNpg IsNot Nothing Then mNpg.Dispose() : mNpg = Nothing
        End Sub
    End Class

    Public Class OracleTransaction
        Implements IDisposable

        Private mConn As OracleConnection
        Friend mNpg As NpgsqlTransaction

        Friend Sub New(ByVal conn As OracleConnection, ByVal trn As NpgsqlTransaction)
            mConn = conn
            mNpg = trn
        End Sub

        Public ReadOnly Property Connection As OracleConnection
            Get
                Return mConn
            End Get
        End Property

        Public Sub Commit()
            mNpg.Commit()
        End Sub

        Public Sub Rollback()
            mNpg.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mNpg.Dispose()
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OracleParameterCollection
        Private mList As New List(Of OracleParameter)

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OracleParameter
            Return Add(New OracleParameter(name, value))
        End Function

        Public Function Add(ByVal name As String, ByVal value As Object) As OracleParameter
            Return Add(New OracleParameter(name, value))
        End Function

        Public Function Add(ByVal param As OracleParameter) As OracleParameter
            mList.Add(param)
            Return param
        End Function

        Public Sub Clear()
            mList.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OracleParameter
            Get
                Return mList(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As OracleParameter
            Get
                Dim n As String = name.TrimStart(":"c, "@"c)
                Return mList.Find(Function(p) String.Equals(p.ParameterName.TrimStart(":"c, "@"c), n, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Friend ReadOnly Property List As List(Of OracleParameter)
            Get
                Return mList
            End Get
        End Property
    End Class

    Public Class OracleCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        ''' <summary>
        ''' CommandType is stored but never read in this stub, so StoredProcedure is sent as plain
        ''' SQL text, unlike System.Data.OracleClient, which calls the named procedure.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OracleConnection
        Public Property Transaction As OracleTransaction
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Private Shared ReadOnly mrgxRebuild As New Regex("^\s*ALTER\s+INDEX\s+(\S+)\s+REBUILD\s*$", RegexOptions.IgnoreCase)

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OracleConnection)
            CommandText = sql
            Connection = conn
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OracleConnection, ByVal trn As OracleTransaction)
            Me.New(sql, conn)
            Transaction = trn
        End Sub

        ''' <summary>The Npgsql command for one execution.</summary>
        Friend Function MakeCommand() As NpgsqlCommand
            If Connection Is Nothing OrElse Connection.mNpg Is Nothing Then
                Throw New InvalidOperationException("Connection is not open.")
            End If
            Dim sql As String = mrgxRebuild.Replace(CommandText, "REINDEX INDEX $1")
            Dim cmd As New NpgsqlCommand(sql, Connection.mNpg)
            If Transaction IsNot Nothing Then cmd.Transaction = Transaction.mNpg
            For Each p As OracleParameter In Parameters.List
                Dim np As New NpgsqlParameter()
                np.ParameterName = p.ParameterName.TrimStart(":"c, "@"c)
                If p.Value Is Nothing OrElse p.Value Is DBNull.Value Then
                    np.Value = DBNull.Value
                ElseIf TypeOf p.Value Is String OrElse TypeOf p.Value Is Char Then
                    np.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown
                    np.Value = p.Value.ToString
                Else
                    np.Value = p.Value
                End If
                cmd.Parameters.Add(np)
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As NpgsqlCommand = MakeCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As NpgsqlCommand = MakeCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Using cmd As NpgsqlCommand = MakeCommand()
                Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                    Return New OracleDataReader(OracleDataReader.Load(rdr, Nothing))
                End Using
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Forward-only reader over a result that was read in full.</summary>
    Public Class OracleDataReader
        Implements IDisposable

        Private mTable As DataTable
        Private mPos As Integer = -1

        Friend Sub New(ByVal table As DataTable)
            mTable = table
        End Sub

        ''' <summary>Oracle gives unquoted names upper-case; PostgreSQL lower-case.</summary>
        Friend Shared Function OraName(ByVal name As String) As String
            If name = name.ToLowerInvariant Then Return name.ToUpperInvariant
            Return name
        End Function

        ''' <summary>Appends the rows of rdr to table (a new one when Nothing), adding missing columns.</summary>
        Friend Shared Function Load(ByVal rdr As NpgsqlDataReader, ByVal table As DataTable) As DataTable
            If table Is Nothing Then table = New DataTable
            Dim idx(rdr.FieldCount - 1) As Integer
            For i As Integer = 0 To rdr.FieldCount - 1
                Dim nm As String = OraName(rdr.GetName(i))
                Dim c As DataColumn = If(table.Columns.Contains(nm), table.Columns(nm), Nothing)
                If c Is Nothing Then c = table.Columns.Add(nm, rdr.GetFieldType(i))
                idx(i) = c.Ordinal
            Next
            Dim vals(rdr.FieldCount - 1) As Object
            table.BeginLoadData()
            Do While rdr.Read()
                rdr.GetValues(vals)
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To vals.Length - 1
                    row(idx(i)) = vals(i)
                Next
                table.Rows.Add(row)
            Loop
            table.EndLoadData()
            Return table
        End Function

        Public Function Read() As Boolean
            If mPos < mTable.Rows.Count Then mPos += 1
            Return mPos < mTable.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mTable.Rows(mPos)(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return mTable.Rows(mPos)(i)
            End Get
        End Property

        Public Function GetValue(ByVal i As Integer) As Object
            Return mTable.Rows(mPos)(i)
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return mTable.Rows(mPos).IsNull(i)
        End Function

        Public Function GetName(ByVal i As Integer) As String
            Return mTable.Columns(i).ColumnName
        End Function

        Public ReadOnly Property FieldCount As Integer
            Get
                Return mTable.Columns.Count
            End Get
        End Property

        Public ReadOnly Property HasRows As Boolean
            Get
                Return mTable.Rows.Count > 0
            End Get
        End Property

        Public Sub Close()
            mPos = mTable.Rows.Count
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Public Property SelectCommand As OracleCommand

        Public Sub New(ByVal cmd As OracleCommand)
            SelectCommand = cmd
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OracleConnection)
            SelectCommand = New OracleCommand(sql, conn)
        End Sub

        ''' <summary>Appends the result to dt; returns the number of rows added.</summary>
        Public Function Fill(ByVal dt As DataTable) As Integer
            Dim n As Integer = dt.Rows.Count
            ' Fill here needs the connection already open and throws otherwise, unlike the
            ' library's data adapter Fill, which opens a closed connection itself and closes it
            ' again afterwards.
            Using cmd As NpgsqlCommand = SelectCommand.MakeCommand()
                Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                    OracleDataReader.Load(rdr, dt)
                End Using
            End Using
            Return dt.Rows.Count - n
        End Function
    End Class

End Namespace
