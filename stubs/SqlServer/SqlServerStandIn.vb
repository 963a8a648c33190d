' Stand-in for the SQL Server instance that the program's connection string names
' (dbserver.example\SQLEXPRESS), for machines that have no SQL Server. It answers the SQL Server
' Browser request on UDP 127.0.0.1:1434 with its TCP port, speaks the part of TDS that SqlClient
' uses (PRELOGIN without encryption, LOGIN7, sp_executesql RPC calls) and hands each statement,
' with its parameters as sent, to an in-memory SQLite database. The SQL files named on the command
' line are run first, to create the tables.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module SqlServerStandIn

    Private ReadOnly Db As New SqliteConnection("Data Source=:memory:")
    ' SQL_Latin1_General_CP1_CI_AS; the client copies it into every NVARCHAR parameter.
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Const PacketSize As Integer = 4096

    Sub Main(args As String())
        Db.Open()
        For Each schema In args
            Using cmd As New SqliteCommand(File.ReadAllText(schema), Db)
                cmd.ExecuteNonQuery()
            End Using
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
        Call New Thread(Sub() AnswerBrowser(udp, port)) With {.IsBackground = True}.Start()
        Console.WriteLine("SQL Server stand-in: TDS on 127.0.0.1:" & port & ", browser on UDP 1434")
        Do
            Dim client = listener.AcceptTcpClient()
            Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
        Loop
    End Sub

    ''' <summary>
    ''' SQL Server Browser: a request 0x04 + instance name + 0 is answered with 0x05, the body's
    ''' length and "tcp;PORT;;".
    ''' </summary>
    Private Sub AnswerBrowser(udp As UdpClient, port As Integer)
        Dim body = Encoding.ASCII.GetBytes("tcp;" & port & ";;")
        Do
            Dim from As IPEndPoint = Nothing
            Dim request = udp.Receive(from)
            If request.Length > 0 AndAlso request(0) = 4 Then
                Dim answer As New List(Of Byte) From {5, CByte(body.Length And 255), CByte(body.Length >> 8)}
                answer.AddRange(body)
                udp.Send(answer.ToArray(), answer.Count, from)
            End If
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Try
                Do
                    Dim type As Byte
                    Dim message = ReadMessage(stream, type)
                    Select Case type
                        Case &H12 : Send(stream, Prelogin())
                        Case &H10 : Send(stream, LoginAck())
                        Case &H3 : Send(stream, RunRpc(message))
                    End Select
                Loop
            Catch ex As IOException
                ' The client closed the connection.
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads the packets of one message up to the one with the end-of-message status bit.
    ''' </summary>
    Private Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(body)
            message.Write(body)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    ''' <summary>
    ''' Sends a tabular result message, split into packets of PacketSize bytes.
    ''' </summary>
    Private Sub Send(stream As Stream, data As Byte())
        Dim offset = 0
        Dim packetId As Byte = 1
        Do
            Dim length = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last = offset + length = data.Length
            Dim total = length + 8
            stream.Write(New Byte() {&H4, CByte(If(last, 1, 0)), CByte(total >> 8), CByte(total And 255), 0, 0, packetId, 0})
            stream.Write(data, offset, length)
            offset += length
            packetId = CByte((packetId + 1) And 255)
            If last Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' PRELOGIN answer: version, encryption not supported (so no TLS), instance matched, no MARS.
    ''' </summary>
    Private Function Prelogin() As Byte()
        Dim options = {New Byte() {15, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim tokens As Byte() = {0, 1, 2, 4}
        Dim table As New List(Of Byte)
        Dim values As New List(Of Byte)
        Dim offset = options.Length * 5 + 1
        For i = 0 To options.Length - 1
            table.AddRange(New Byte() {tokens(i), CByte(offset >> 8), CByte(offset And 255), 0, CByte(options(i).Length)})
            values.AddRange(options(i))
            offset += options(i).Length
        Next
        table.Add(&HFF)
        table.AddRange(values)
        Return table.ToArray()
    End Function

    ''' <summary>
    ''' LOGIN7 answer: the collation (ENVCHANGE 7), LOGINACK for TDS 7.4 and DONE.
    ''' </summary>
    Private Function LoginAck() As Byte()
        Dim w As New BinaryWriter(New MemoryStream())
        Dim envChange As New List(Of Byte) From {7, 5}
        envChange.AddRange(Collation)
        envChange.Add(0)
        WriteToken(w, &HE3, envChange.ToArray())
        Dim ack As New BinaryWriter(New MemoryStream())
        ack.Write(New Byte() {1, &H74, 0, 0, 4})
        WriteBVarChar(ack, "SQL Server stand-in")
        ack.Write(New Byte() {15, 0, 0, 0})
        WriteToken(w, &HAD, CType(ack.BaseStream, MemoryStream).ToArray())
        WriteDone(w, 0, 0, 0)
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    ''' <summary>
    ''' An sp_executesql call: @stmt, @params, then each parameter's value, all NVARCHAR.
    ''' </summary>
    Private Function RunRpc(message As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(message))
        r.BaseStream.Position = r.ReadInt32()
        Dim nameLength = r.ReadUInt16()
        r.ReadBytes(If(nameLength = &HFFFF, 2, nameLength * 2))
        r.ReadUInt16()
        Dim values As New List(Of KeyValuePair(Of String, String))
        Do While r.BaseStream.Position < r.BaseStream.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            If r.ReadByte() <> &HE7 Then Return ErrorAnswer("The stand-in takes NVARCHAR parameters only")
            values.Add(New KeyValuePair(Of String, String)(name, ReadNVarChar(r)))
        Loop
        Return Execute(values(0).Value, values.Skip(2))
    End Function

    Private Function ReadNVarChar(r As BinaryReader) As String
        Dim maxLength = r.ReadUInt16()
        r.ReadBytes(5)
        If maxLength <> &HFFFF Then
            Dim length = r.ReadUInt16()
            Return If(length = &HFFFF, Nothing, Encoding.Unicode.GetString(r.ReadBytes(length)))
        End If
        ' nvarchar(max): a total length, then chunks up to one of length 0.
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim text As New MemoryStream()
        Dim chunk = r.ReadUInt32()
        Do While chunk > 0
            text.Write(r.ReadBytes(CInt(chunk)))
            chunk = r.ReadUInt32()
        Loop
        Return Encoding.Unicode.GetString(text.ToArray())
    End Function

    ''' <summary>
    ''' Runs one statement in SQLite: a query is answered with its columns, rows and DONE, any
    ''' other statement with DONE and the rows it affected, a failure with ERROR.
    ''' </summary>
    Private Function Execute(sql As String, parameters As IEnumerable(Of KeyValuePair(Of String, String))) As Byte()
        Dim w As New BinaryWriter(New MemoryStream())
        SyncLock Db
            Try
                Using cmd As New SqliteCommand(sql, Db)
                    For Each p In parameters
                        cmd.Parameters.AddWithValue(p.Key, If(p.Value, CObj(DBNull.Value)))
                    Next
                    Using reader = cmd.ExecuteReader()
                        If reader.FieldCount = 0 Then
                            WriteDone(w, &H10, 0, reader.RecordsAffected)
                        Else
                            Dim isInteger = Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetFieldType(i) Is GetType(Long)).ToArray()
                            WriteColumns(w, reader, isInteger)
                            Dim rows = 0
                            While reader.Read()
                                w.Write(CByte(&HD1))
                                For i = 0 To reader.FieldCount - 1
                                    WriteValue(w, reader.GetValue(i), isInteger(i))
                                Next
                                rows += 1
                            End While
                            WriteDone(w, &H10, &HC1, rows)
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Return ErrorAnswer(ex.Message)
            End Try
        End SyncLock
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    ''' <summary>
    ''' COLMETADATA: integer columns as BIGINT (INTN 8), all others as NVARCHAR(4000).
    ''' </summary>
    Private Sub WriteColumns(w As BinaryWriter, reader As SqliteDataReader, isInteger As Boolean())
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i = 0 To reader.FieldCount - 1
            w.Write(0)
            w.Write(CUShort(1))
            If isInteger(i) Then
                w.Write(New Byte() {&H26, 8})
            Else
                w.Write(CByte(&HE7))
                w.Write(CUShort(8000))
                w.Write(Collation)
            End If
            WriteBVarChar(w, reader.GetName(i))
        Next
    End Sub

    Private Sub WriteValue(w As BinaryWriter, value As Object, isInteger As Boolean)
        If isInteger Then
            If IsDBNull(value) Then
                w.Write(CByte(0))
            Else
                w.Write(CByte(8))
                w.Write(Convert.ToInt64(value))
            End If
        ElseIf IsDBNull(value) Then
            w.Write(UShort.MaxValue)
        Else
            Dim text = Encoding.Unicode.GetBytes(Convert.ToString(value))
            w.Write(CUShort(text.Length))
            w.Write(text)
        End If
    End Sub

    ''' <summary>
    ''' ERROR (class 16) and DONE with the error flag, so that the client throws SqlException.
    ''' </summary>
    Private Function ErrorAnswer(text As String) As Byte()
        Dim w As New BinaryWriter(New MemoryStream())
        Dim body As New BinaryWriter(New MemoryStream())
        body.Write(50000)
        body.Write(New Byte() {1, 16})
        body.Write(CUShort(text.Length))
        body.Write(Encoding.Unicode.GetBytes(text))
        WriteBVarChar(body, "SQLEXPRESS")
        WriteBVarChar(body, "")
        body.Write(1)
        WriteToken(w, &HAA, CType(body.BaseStream, MemoryStream).ToArray())
        WriteDone(w, 2, 0, 0)
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    Private Sub WriteToken(w As BinaryWriter, token As Byte, body As Byte())
        w.Write(token)
        w.Write(CUShort(body.Length))
        w.Write(body)
    End Sub

    Private Sub WriteDone(w As BinaryWriter, status As UShort, command As UShort, rows As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(command)
        w.Write(rows)
    End Sub

    Private Sub WriteBVarChar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

End Module
