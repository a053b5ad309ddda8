' Stand-in for Oracle's client library and server (System.Data.OracleClient): the client classes
' that the program calls, with only the members it calls. Each connection is a session of the
' stand-in server (Server.vb), which runs the SQL on SQLite.
Namespace System.Data.OracleClient

    Public Enum OracleType
        VarChar
        [Char]
        NVarChar
        NChar
        RowId
        Number
        DateTime
        Timestamp
        Int32
        Clob
    End Enum

    Public NotInheritable Class OracleException
        Inherits Exception
        Friend Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Structure OracleDateTime
        Private ReadOnly dtValue As DateTime
        Public Sub New(ByVal dt As DateTime)
            dtValue = dt
        End Sub
        Public ReadOnly Property Value() As DateTime
            Get
                Return dtValue
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return dtValue.ToString("yyyy-MM-dd HH:mm:ss")
        End Function
    End Structure

    Public Structure OracleNumber
        Private ReadOnly numValue As Decimal
        Public Sub New(ByVal d As Decimal)
            numValue = d
        End Sub
        Public ReadOnly Property Value() As Decimal
            Get
                Return numValue
            End Get
        End Property
    End Structure

    Public Structure OracleString
        Private ReadOnly strValue As String
        Public Sub New(ByVal s As String)
            strValue = s
        End Sub
        Public Overrides Function ToString() As String
            Return strValue
        End Function
    End Structure

    Public NotInheritable Class OracleLob
        Private ReadOnly lobValue As String
        Friend Sub New(ByVal text As String)
            lobValue = text
        End Sub
        Public ReadOnly Property Value() As Object
            Get
                Return lobValue
            End Get
        End Property
    End Class

    Public NotInheritable Class OracleParameter
        Public ParameterName As String
        Public OracleType As OracleType
        Public Value As Object
        ''' <summary>
        ''' Direction and Size are never read here: every parameter is bound as an input only, so an
        ''' output parameter gets no value back after a call, unlike the real client.
        ''' </summary>
        Public Direction As ParameterDirection = ParameterDirection.Input
        Public Size As Integer
    End Class

    Public NotInheritable Class OracleParameterCollection
        Friend ReadOnly Items As New List(Of OracleParameter)

        Public Function Add(ByVal name As String, ByVal type As OracleType) As OracleParameter
            Dim p As New OracleParameter With {.ParameterName = name, .OracleType = type}
            Items.Add(p)
            Return p
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub

        ''' <summary>
        ''' Binds are named with or without the leading colon; both find the same parameter.
        ''' </summary>
        Friend Function Find(ByVal name As String) As OracleParameter
            Return Items.Find(Function(p) String.Equals(p.ParameterName.TrimStart(":"c), name.TrimStart(":"c), StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public NotInheritable Class OracleConnection
        Implements IDisposable

        Public ConnectionString As String
        Friend Session As OracleSession

        Public Sub Open()
            Session = OracleServer.Connect(ConnectionString)
        End Sub

        Public Sub Close()
            If Session IsNot Nothing Then Session.Close()
            Session = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OracleCommand
            Return New OracleCommand(Me)
        End Function

        Public Function BeginTransaction() As OracleTransaction
            OpenSession.BeginTransaction()
            Return New OracleTransaction(Session)
        End Function

        Friend Function OpenSession() As OracleSession
            If Session Is Nothing Then Throw New OracleException("ORA-03114: not connected to ORACLE")
            Return Session
        End Function
    End Class

    Public NotInheritable Class OracleTransaction
        Private ReadOnly session As OracleSession
        Friend Sub New(ByVal s As OracleSession)
            session = s
        End Sub
        Public Sub Rollback()
            session.Rollback()
        End Sub
    End Class

    Public NotInheritable Class OracleCommand
        Implements IDisposable

        Private ReadOnly connection As OracleConnection
        Public CommandText As String
        Public ReadOnly Parameters As New OracleParameterCollection
        Public Transaction As OracleTransaction

        Friend Sub New(ByVal conn As OracleConnection)
            connection = conn
        End Sub

        ''' <summary>
        ''' The behavior argument is ignored, so flags such as CommandBehavior.CloseConnection
        ''' change nothing here, unlike the real OracleCommand.
        ''' </summary>
        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OracleDataReader
            Dim s As OracleSession = connection.OpenSession
            Return New OracleDataReader(s, s.Execute(CommandText, Parameters))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim r As OracleDataReader = ExecuteReader(CommandBehavior.Default)
            r.Close()
            Return r.RecordsAffected
        End Function

        ''' <summary>
        ''' The first value of the first row: an OracleDateTime for SYSDATE, otherwise an
        ''' OracleString; Nothing when there is no row or the value is NULL.
        ''' </summary>
        Public Function ExecuteOracleScalar() As Object
            Dim r As OracleDataReader = ExecuteReader(CommandBehavior.Default)
            Try
                If Not r.Read() OrElse r.IsDBNull(0) Then Return Nothing
                ' The type comes from the statement text, not from the column. Only this exact
                ' query yields an OracleDateTime, and any other value, a number included, comes
                ' back as an OracleString. The real client returns the Oracle type of the column,
                ' such as an OracleNumber.
                If Regex.IsMatch(CommandText, "^\s*SELECT\s+SYSDATE\s+FROM\s+DUAL\s*$", RegexOptions.IgnoreCase) Then
                    Return New OracleDateTime(OracleSession.FromJulian(Convert.ToDouble(r.GetValue(0))))
                End If
                Return New OracleString(r.GetString(0))
            Finally
                r.Close()
            End Try
        End Function

        ''' <summary>
        ''' Compiles the statement without running it; it becomes a cursor of V$SQL.
        ''' </summary>
        Public Sub Prepare()
            connection.OpenSession.Prepare(CommandText)
        End Sub

        Public Sub Cancel()
            If connection.Session IsNot Nothing Then connection.Session.Interrupt()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Reads the rows of a statement; each fetch counts in the session's statistics. A statement
    ''' that returns no rows (ALTER SESSION, EXPLAIN PLAN, a PL/SQL block) has no reader behind it.
    ''' </summary>
    Public NotInheritable Class OracleDataReader
        Implements IDisposable

        Private ReadOnly session As OracleSession
        Private ReadOnly reader As SqliteDataReader
        Private rows As Long = 0

        Friend Sub New(ByVal s As OracleSession, ByVal r As SqliteDataReader)
            session = s
            reader = r
        End Sub

        Public Function Read() As Boolean
            If reader Is Nothing Then Return False
            Dim bytes As Long = 0
            Dim ok As Boolean
            ' Counts a roundtrip on the 1st, 11st and 21st Read and so on, as if rows arrived ten
            ' per fetch. Oracle's count depends on how many rows each fetch brings.
            Dim cpu As Long = session.BeginCall(0, rows Mod 10 = 0)
            Try
                ok = reader.Read()
                If ok Then
                    rows += 1
                    For i As Integer = 0 To reader.FieldCount - 1
                        bytes += Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture).Length
                    Next
                End If
            Catch ex As Exception
                Throw OracleServer.ToOracle(ex)
            Finally
                session.EndCall(cpu, bytes)
            End Try
            Return ok
        End Function

        Friend ReadOnly Property RecordsAffected() As Integer
            Get
                If reader Is Nothing Then Return 0
                Return reader.RecordsAffected
            End Get
        End Property

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return reader.IsDBNull(i)
        End Function

        Friend Function GetValue(ByVal i As Integer) As Object
            Return reader.GetValue(i)
        End Function

        Public Function GetInt32(ByVal i As Integer) As Integer
            Return Convert.ToInt32(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Function GetInt64(ByVal i As Integer) As Long
            Return Convert.ToInt64(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Sub Close()
            If reader IsNot Nothing Then reader.Dispose()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class
End Namespace
