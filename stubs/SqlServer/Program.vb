' Stand-in for SQL Server, which cannot be had on this machine: listens on 127.0.0.1 and speaks
' enough TDS 7.4 for System.Data.SqlClient. Each database is a SQLite file in a data folder.
'
'   mono SqlServer.exe DATAFOLDER [PORT]        (PORT 1433 unless given)
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module Program
    Public Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: SqlServer.exe DATAFOLDER [PORT]")
            Environment.Exit(2)
        End If
        Dim server As New TdsServer(args(0), If(args.Length > 1, CInt(args(1)), 1433))
        Console.WriteLine("Listening on 127.0.0.1," & server.Port & ", databases in " & server.DataFolder)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

''' <summary>
''' Accepts connections on 127.0.0.1 and serves each on its own thread. Port 0 takes a free port.
''' </summary>
Public Class TdsServer
    Private ReadOnly mListener As TcpListener
    Public ReadOnly DataFolder As String
    Public ReadOnly Port As Integer

    Public Sub New(dataFolder As String, port As Integer)
        Me.DataFolder = Path.GetFullPath(dataFolder)
        Directory.CreateDirectory(Me.DataFolder)
        mListener = New TcpListener(IPAddress.Loopback, port)
        mListener.Start()
        Me.Port = CType(mListener.LocalEndpoint, IPEndPoint).Port
        Dim acceptThread As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        acceptThread.Start()
    End Sub

    Public Sub [Stop]()
        mListener.Stop()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim session As New TdsSession(mListener.AcceptTcpClient(), DataFolder)
                Dim sessionThread As New Thread(AddressOf session.Run) With {.IsBackground = True}
                sessionThread.Start()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub
End Class
