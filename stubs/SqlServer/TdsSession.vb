' Part of the SQL Server stand-in: one client connection, answered in TDS 7.4.
Imports System.Globalization
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

Friend Class TdsSession
    Private Const PacketSize As Integer = 4096
    Private Const DoneMore As UShort = &H1, DoneError As UShort = &H2, DoneCount As UShort = &H10
    Private Const CmdSelect As UShort = &HC1, CmdInsert As UShort = &HC3, CmdDelete As UShort = &HC4, CmdUpdate As UShort = &HC5
    ' Latin1_General_CI_AS
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly mClient As TcpClient
    Private ReadOnly mStream As NetworkStream
    Private ReadOnly mFolder As String
    Private mDatabase As SqliteConnection
    Private mTransaction As SqliteTransaction
    Private mTransactionId As Long
    Private mPacketId As Byte

    Public Sub New(client As TcpClient, folder As String)
        mClient = client
        mStream = client.GetStream()
        mFolder = folder
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(PreLoginResponse())
                    Case &H10 : Login(message)
                    Case &H1 : Batch(message)
                    Case &H3 : Rpc(message)
                    Case &HE : TransactionRequest(message)
                    Case Else : Send(Failure("Request type " & type & " is not supported."))
                End Select
            Loop
        Catch ex As IOException
        Finally
            If mDatabase IsNot Nothing Then mDatabase.Dispose()
            mClient.Close()
        End Try
    End Sub

#Region "Packets"
    ''' <summary>Reads packets up to the one marked end of message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body As Byte() = ReadExactly(length - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = mStream.Read(buffer, done, count - done)
            If n <= 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    ''' <summary>Sends a reply as tabular-result packets of at most PacketSize bytes.</summary>
    Private Sub Send(payload As Byte())
        Dim offset As Integer = 0
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + size >= payload.Length
            mPacketId = CByte((mPacketId + 1) Mod 256)
            Dim header As Byte() = {&H4, If(last, CByte(1), CByte(0)), CByte((size + 8) \ 256), CByte((size + 8) Mod 256), 0, 0, mPacketId, 0}
            mStream.Write(header, 0, 8)
            mStream.Write(payload, offset, size)
            offset += size
            If last Then Exit Do
        Loop
    End Sub
#End Region

#Region "Requests"
    Private Function PreLoginResponse() As Byte()
        ' Options VERSION, ENCRYPTION (not supported: no TLS), INSTOPT, MARS (off), then their data.
        Return {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                11, 0, &HC, &H38, 0, 0, 2, 0, 0}
    End Function

    ''' <summary>
    ''' Any login is accepted: the user name and password in LOGIN7 are never read, unlike SQL
    ''' Server, which checks them and refuses a wrong password.
    ''' </summary>
    Private Sub Login(message As Byte())
        ' The database name's offset and length (in characters) stand at byte 68 of LOGIN7.
        Dim offset As Integer = BitConverter.ToUInt16(message, 68)
        Dim length As Integer = BitConverter.ToUInt16(message, 70)
        Dim name As String = Encoding.Unicode.GetString(message, offset, length * 2)
        If name = "" Then name = "master"
        Try
            ' SQLite creates an empty file for a database that has none yet, so a login to an
            ' unknown database succeeds here, where SQL Server refuses it.
            mDatabase = New SqliteConnection("Data Source=" & Path.Combine(mFolder, name & ".db") & ";Version=3")
            mDatabase.Open()
        Catch ex As Exception
            Send(Failure("Cannot open database """ & name & """ : " & ex.Message))
            Return
        End Try
        Send(Token(Sub(w)
                       WriteEnvChange(w, 1, UnicodeBVarchar(name), UnicodeBVarchar("master"))
                       WriteEnvChange(w, 7, ByteVarbyte(Collation), ByteVarbyte({}))
                       ' The packet size is fixed at 4096 whatever the client asks for at login,
                       ' unlike SQL Server, which can agree to the size the client requests.
                       WriteEnvChange(w, 4, UnicodeBVarchar(CStr(PacketSize)), UnicodeBVarchar(CStr(PacketSize)))
                       Dim program As Byte() = UnicodeBVarchar("Microsoft SQL Server")
                       w.Write(CByte(&HAD))
                       w.Write(CUShort(1 + 4 + program.Length + 4))
                       w.Write(CByte(1))
                       w.Write(New Byte() {&H74, 0, 0, &H4})
                       w.Write(program)
                       w.Write(New Byte() {11, 0, &HC, &H38})
                       WriteDone(w, 0, 0, 0)
                   End Sub))
    End Sub

    ''' <summary>Runs a SQL batch: its text follows the ALL_HEADERS block.</summary>
    Private Sub Batch(message As Byte())
        Dim headers As Integer = BitConverter.ToInt32(message, 0)
        Dim sql As String = Encoding.Unicode.GetString(message, headers, message.Length - headers)
        Dim reply As Byte()
        Try
            reply = Token(Sub(w) Execute(w, TSql.ToSqlite(sql)))
        Catch ex As Exception
            reply = Failure(ex.Message)
        End Try
        Send(reply)
    End Sub

    ''' <summary>
    ''' Runs sp_executesql, as SqlClient sends a command with parameters: the statement, the
    ''' declaration of its parameters, then each parameter by name, all as nvarchar.
    ''' </summary>
    Private Sub Rpc(message As Byte())
        Dim reply As Byte()
        Try
            Dim reader As New BinaryReader(New MemoryStream(message))
            reader.ReadBytes(reader.ReadInt32() - 4)
            Dim nameLength As UShort = reader.ReadUInt16()
            Dim procedure As String = If(nameLength = UShort.MaxValue, CStr(reader.ReadUInt16()), Encoding.Unicode.GetString(reader.ReadBytes(nameLength * 2)))
            ' Only sp_executesql is served, whether it is named or sent as procedure id 10, where
            ' SQL Server runs any stored procedure.
            If procedure <> "10" AndAlso Not procedure.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException("Procedure " & procedure & " is not supported.")
            reader.ReadUInt16()
            Dim parameters As New List(Of KeyValuePair(Of String, Object))
            While reader.BaseStream.Position < reader.BaseStream.Length
                Dim name As String = Encoding.Unicode.GetString(reader.ReadBytes(reader.ReadByte() * 2))
                reader.ReadByte()
                Dim type As Byte = reader.ReadByte()
                ' Only nvarchar parameters (type 0xE7) are read, while SQL Server accepts
                ' parameters of every TDS type; SqlClient sends a non-string parameter with its
                ' own type, and this stub fails on it.
                If type <> &HE7 Then Throw New NotSupportedException("Parameter type " & type & " is not supported.")
                reader.ReadUInt16()
                reader.ReadBytes(Collation.Length)
                Dim length As UShort = reader.ReadUInt16()
                parameters.Add(New KeyValuePair(Of String, Object)(name, If(length = UShort.MaxValue, DBNull.Value, CObj(Encoding.Unicode.GetString(reader.ReadBytes(length))))))
            End While
            reply = Token(Sub(w) Execute(w, TSql.ToSqlite(CStr(parameters(0).Value)), parameters.Skip(2)))
        Catch ex As Exception
            reply = Failure(ex.Message)
        End Try
        Send(reply)
    End Sub

    Private Sub Execute(w As BinaryWriter, sql As String, Optional parameters As IEnumerable(Of KeyValuePair(Of String, Object)) = Nothing)
        Using command As SqliteCommand = mDatabase.CreateCommand()
            command.CommandText = sql
            If parameters IsNot Nothing Then
                For Each parameter In parameters
                    command.Parameters.AddWithValue(parameter.Key, parameter.Value)
                Next
            End If
            Using reader As SqliteDataReader = command.ExecuteReader()
                Do
                    If reader.FieldCount > 0 Then
                        WriteColumns(w, reader)
                        Dim rows As Long = 0
                        While reader.Read()
                            WriteRow(w, reader)
                            rows += 1
                        End While
                        WriteDone(w, DoneMore Or DoneCount, CmdSelect, rows)
                    End If
                Loop While reader.NextResult()
                reader.Close()
                Dim verb As String = sql.TrimStart().Split({" "c, vbTab(0), vbCr(0), vbLf(0), "("c}, 2)(0).ToUpperInvariant()
                Select Case verb
                    Case "INSERT" : WriteDone(w, DoneCount, CmdInsert, reader.RecordsAffected)
                    Case "UPDATE" : WriteDone(w, DoneCount, CmdUpdate, reader.RecordsAffected)
                    Case "DELETE" : WriteDone(w, DoneCount, CmdDelete, reader.RecordsAffected)
                    Case Else : WriteDone(w, 0, 0, 0)
                End Select
            End Using
        End Using
    End Sub

    ''' <summary>Begin (5), commit (7) and rollback (8) of a transaction manager request.</summary>
    Private Sub TransactionRequest(message As Byte())
        Dim headers As Integer = BitConverter.ToInt32(message, 0)
        Dim request As Integer = BitConverter.ToUInt16(message, headers)
        Try
            Dim descriptor As Byte() = BitConverter.GetBytes(mTransactionId)
            Select Case request
                Case 5
                    mTransaction = mDatabase.BeginTransaction()
                    mTransactionId += 1
                    descriptor = BitConverter.GetBytes(mTransactionId)
                    Send(Token(Sub(w)
                                   WriteEnvChange(w, 8, ByteVarbyte(descriptor), ByteVarbyte({}))
                                   WriteDone(w, 0, 0, 0)
                               End Sub))
                Case 7, 8
                    If request = 7 Then mTransaction.Commit() Else mTransaction.Rollback()
                    mTransaction = Nothing
                    Send(Token(Sub(w)
                                   WriteEnvChange(w, CByte(If(request = 7, 9, 10)), ByteVarbyte({}), ByteVarbyte(descriptor))
                                   WriteDone(w, 0, 0, 0)
                               End Sub))
                Case Else
                    Send(Failure("Transaction request " & request & " is not supported."))
            End Select
        Catch ex As Exception
            Send(Failure(ex.Message))
        End Try
    End Sub
#End Region

#Region "Tokens"
    Private Shared Function Token(write As Action(Of BinaryWriter)) As Byte()
        Dim stream As New MemoryStream
        Using w As New BinaryWriter(stream)
            write(w)
        End Using
        Return stream.ToArray()
    End Function

    ''' <summary>An ERROR token with the message, then DONE with the error bit.</summary>
    Private Shared Function Failure(message As String) As Byte()
        Return Token(Sub(w)
                         Dim text As Byte() = Encoding.Unicode.GetBytes(message)
                         Dim server As Byte() = UnicodeBVarchar("NorreLorSqlStandIn")
                         w.Write(CByte(&HAA))
                         w.Write(CUShort(4 + 1 + 1 + 2 + text.Length + server.Length + 1 + 4))
                         w.Write(50000)
                         w.Write(CByte(1))
                         w.Write(CByte(16))
                         w.Write(CUShort(message.Length))
                         w.Write(text)
                         w.Write(server)
                         w.Write(CByte(0))
                         w.Write(1)
                         WriteDone(w, DoneError, 0, 0)
                     End Sub)
    End Function

    Private Shared Sub WriteDone(w As BinaryWriter, status As UShort, command As UShort, rows As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(command)
        w.Write(rows)
    End Sub

    Private Shared Sub WriteEnvChange(w As BinaryWriter, type As Byte, newValue As Byte(), oldValue As Byte())
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    ''' <summary>COLMETADATA: every column travels as a nullable nvarchar(4000).</summary>
    Private Shared Sub WriteColumns(w As BinaryWriter, reader As SqliteDataReader)
        ' SQL Server describes each column by its real type, but here numbers and dates reach the
        ' client as strings: dates are formatted yyyy-MM-dd HH:mm:ss, so fractions of a second are
        ' lost, and text is cut to 4000 characters.
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            w.Write(0)
            w.Write(CUShort(1))
            w.Write(CByte(&HE7))
            w.Write(CUShort(8000))
            w.Write(Collation)
            w.Write(UnicodeBVarchar(reader.GetName(i)))
        Next
    End Sub

    Private Shared Sub WriteRow(w As BinaryWriter, reader As SqliteDataReader)
        w.Write(CByte(&HD1))
        For i As Integer = 0 To reader.FieldCount - 1
            Dim value As String = Text(reader, i)
            If value Is Nothing Then
                w.Write(UShort.MaxValue)
            Else
                Dim bytes As Byte() = Encoding.Unicode.GetBytes(Left(value, 4000))
                w.Write(CUShort(bytes.Length))
                w.Write(bytes)
            End If
        Next
    End Sub

    ''' <summary>A field as text. A value the declared column type cannot parse comes back as stored.</summary>
    Private Shared Function Text(reader As SqliteDataReader, i As Integer) As String
        If reader.IsDBNull(i) Then Return Nothing
        Try
            Dim value As Object = reader.GetValue(i)
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        Catch ex As Exception
            Return reader.GetString(i)
        End Try
    End Function

    Private Shared Function UnicodeBVarchar(value As String) As Byte()
        Dim bytes As Byte() = Encoding.Unicode.GetBytes(value)
        Dim result(bytes.Length) As Byte
        result(0) = CByte(value.Length)
        bytes.CopyTo(result, 1)
        Return result
    End Function

    Private Shared Function ByteVarbyte(value As Byte()) As Byte()
        Dim result(value.Length) As Byte
        result(0) = CByte(value.Length)
        value.CopyTo(result, 1)
        Return result
    End Function
#End Region
End Class
