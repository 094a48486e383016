Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' The SQL Server stand-in on a free port, a company database made from its script, and a web
''' database, both reached as the program reaches them.
''' </summary>
Friend Class Databases
    Implements IDisposable
    ''' <summary>
    ''' Created on port 0, so it takes a free port; every connection string reads Server.Port.
    ''' </summary>
    Public ReadOnly Server As SqlServer.TdsServer
    ''' <summary>
    ''' Eight random hex characters keep each instance's database names apart, so tests do not share
    ''' data.
    ''' </summary>
    Public ReadOnly Company As String = "Comp" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ReadOnly WebDatabase As String = "Web" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New()
        ' A new temp folder for each instance holds the files of both databases.
        Server = New SqlServer.TdsServer(Path.Combine(Path.GetTempPath(), "NorreLorSql" & Guid.NewGuid().ToString("N")), 0)
        Dim script = File.ReadAllText(Path.Combine(RepositoryRoot(), "stubs", "SqlServer", "CompanyDatabase.sql"))
        ' GO separates batches for SQL tools but is not T-SQL, so those lines are dropped and the
        ' rest of the script is sent as one batch.
        Local(String.Join(vbLf, script.Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.Trim() <> "GO")))
        Local("insert into tblMobileSyncStatus(TableName, Status) values ('NorreLor', 'Active')")
    End Sub

    Public ReadOnly Property CredentialsLine As String
        Get
            Return Company & "^^^127.0.0.1," & Server.Port & "^^^127.0.0.1," & Server.Port & "^^^" & WebDatabase
        End Get
    End Property

    Public Sub Local(sql As String)
        Run(Company, sql)
    End Sub

    Public Function LocalQuery(sql As String) As DataTable
        Return Query(Company, sql)
    End Function

    Public Function Web(sql As String) As DataTable
        Return Query(WebDatabase, sql)
    End Function

    ''' <summary>Marks a section's row as changed, as the ERP does.</summary>
    Public Sub Changed(section As String, Optional refId As Integer = 0, Optional vchTypeId As Integer = 0, Optional action As String = "", Optional itemId As Integer = 0)
        ' RefID, VchTypeID and ItemID default to 0 and Action to an empty string when a section
        ' has no single row to name; Status is Changed and SyncStatus is 1.
        Local("insert into tblMobileSyncStatus(TableName, RefID, VchTypeID, ItemID, Action, Status, SyncStatus) values ('" & section & "', " & refId & ", " & vchTypeId & ", " & itemId & ", '" & action & "', 'Changed', 1)")
    End Sub

    Private Function Connection(database As String) As SqlConnection
        ' Pooling=false gives each call its own TCP connection, so every Local, LocalQuery or Web
        ' call opens a new session on the server and closes it at the end of its Using block.
        Dim cn As New SqlConnection("Data Source=127.0.0.1," & Server.Port & ";Initial Catalog=" & database & ";User ID=sa;Password=x;Pooling=false")
        cn.Open()
        Return cn
    End Function

    Private Sub Run(database As String, sql As String)
        Using cn = Connection(database), cmd As New SqlCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function Query(database As String, sql As String) As DataTable
        Dim table As New DataTable
        ' The connection is already open when Fill runs, and it stays open until the Using block
        ' ends.
        Using cn = Connection(database), adapter As New SqlDataAdapter(sql, cn)
            adapter.Fill(table)
        End Using
        Return table
    End Function

    Private Shared Function RepositoryRoot() As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the folder of the test binaries until it finds one that contains a stubs
        ' folder, which is where the company database script is read from.
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener ends the accept loop; open sessions and the database files in the
        ' temp folder are left as they are.
        Server.Stop()
    End Sub
End Class
