Imports System.Data.OracleClient
Imports System.Windows.Forms

''' <summary>
''' A stand-in database made afresh from the shipped ORCL seed in a folder of its own, with
''' PLAN_TABLE already there (creating it asks the user), and an activity log to read.
''' </summary>
Public Class OrclFixture
    Public ReadOnly Log As New TextBox
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sfa-tests-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "databases", "ORCL.sql"), Path.Combine(Folder, "ORCL.sql"))
        Environment.SetEnvironmentVariable("SELECTFAST_DATA", Folder)
        GlobItems.SetLogControl(Log)
        Using conn As New OracleConnection With {.ConnectionString = "Server=ORCL;User ID=SCOTT;PWD=TIGER"}
            conn.Open()
            Dim cmd As OracleCommand = conn.CreateCommand()
            cmd.CommandText = "create table PLAN_TABLE (statement_id varchar2(30), timestamp date, operation varchar2(30), options varchar2(255), " & _
                "object_owner varchar2(30), object_name varchar2(30), object_type varchar2(30), optimizer varchar2(255), search_columns number, " & _
                "id numeric, parent_id numeric, depth numeric, position numeric, cost numeric, cardinality numeric, bytes numeric, " & _
                "cpu_cost numeric, io_cost numeric, temp_space numeric, access_predicates varchar2(4000), filter_predicates varchar2(4000))"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Account(ByVal user As String, ByVal database As String) As ConnInfo
        Dim ci As New ConnInfo With {.ciUsername = user, .ciPassword = "TIGER", .ciDatabase = database}
        ConnInfo.ListOfConnInfo(ci.ToString) = ci
        Return ci
    End Function
End Class

Public Class ConnectionTests
    Implements IClassFixture(Of OrclFixture)

    Private ReadOnly db As OrclFixture

    Public Sub New(ByVal fixture As OrclFixture)
        db = fixture
        ConnInfo.Clear()
        db.Log.Clear()
    End Sub

    <Fact>
    Public Sub AccountConnectsProbesTheViewsAndFindsItsSession()
        Dim ci As ConnInfo = db.Account("SCOTT", "ORCL")
        Assert.True(ci.openConnection())
        Assert.True(ci.IsConnected)
        Assert.Contains("Successfully connected to SCOTT@ORCL.", db.Log.Text)
        Assert.DoesNotContain("GRANT", db.Log.Text)
        For Each v As String In {"V$SESSION", "V$SESSTAT", "V$SESSION_EVENT", "V$STATNAME", "V$SQL", "V$SQL_PLAN", "DBA_TABLES", "DBA_INDEXES", "ADVISOR"}
            Assert.True(ci.checkAView(v), v)
        Next
        Assert.False(ci.checkAView("V$SQL_PLAN_STATISTICS_ALL"))
        Assert.True(ci.PredicatesAvailable)

        Dim conn As New SfaConn
        Assert.True(conn.open(ci))
        Dim audsid As Integer = conn.getAUDSID
        Dim sid As Integer = conn.querySidByAudSid(audsid)
        Assert.True(sid > 0)
        Dim other As New SfaConn
        other.open(ci)
        Assert.NotEqual(sid, other.querySidByAudSid(other.getAUDSID))
        other.close()
        conn.close()
        Assert.Equal(-1, conn.ciSID)

        ci.closeConnection()
        Assert.False(ci.IsConnected)
        Assert.False(ci.checkAView("V$SESSION"))
    End Sub
End Class
