' Stand-in for Microsoft SQL Server (NOT the real product), written for this project's tests.
' This file: the TCP/TDS server (PRELOGIN, LOGIN7, SQLBatch, RPC, Attention) and the program entry.
'
'   mono SqlServerStandIn.exe <port> [schema.sql data.sql ...]
'
' Listens on 127.0.0.1:<port> (0 = any free port), runs the .sql files (split on GO lines), prints
' "listening on 127.0.0.1:<port>" and serves until killed. In-process use:
'   Dim s As New SqlStandIn.SqlServerStandIn() : s.Start(0, "schema.sql") : ... s.Port ... : s.Stop()
Option Strict Off
Option Infer On

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace SqlStandIn

    ''' <summary>
    ''' Accepts TDS connections on the loopback address and gives each client its own thread and
    ''' Session. Request packets are joined into whole messages, and replies are split at the packet
    ''' size negotiated at login. Script files are run through the same Engine before listening
    ''' starts.
    ''' </summary>
    Public Class SqlServerStandIn
        Public ReadOnly Engine As New Engine()
        Public Property Port As Integer
        Private listener As TcpListener
        Private ReadOnly clients As New List(Of TcpClient)
        Private running As Boolean

        ''' <summary>Loads the script files, then starts listening on 127.0.0.1:port (0 picks a free port).</summary>
        Public Sub Start(port As Integer, ParamArray files As String())
            For Each f In If(files, New String() {})
                LoadFile(f)
            Next
            listener = New TcpListener(IPAddress.Loopback, port)
            listener.Start()
            Me.Port = CType(listener.LocalEndpoint, IPEndPoint).Port
            running = True
            Dim th As New Thread(AddressOf AcceptLoop) With {.IsBackground = True, .Name = "standin-accept"}
            th.Start()
        End Sub

        Public Sub [Stop]()
            running = False
            If listener IsNot Nothing Then listener.Stop()
            SyncLock clients
                For Each c In clients
                    Try : c.Close() : Catch : End Try
                Next
                clients.Clear()
            End SyncLock
        End Sub

        ''' <summary>Runs a T-SQL script (batches separated by GO lines); errors go to stderr. Returns the error count.</summary>
        Public Function RunScript(text As String, Optional origin As String = "script") As Integer
            Dim errors = 0, n = 0
            Dim ses As New Session
            For Each batch In SplitGo(text)
                n += 1
                If batch.Trim() = "" Then Continue For
                Dim err As String
                SyncLock Engine
                    err = Engine.RunScript(batch, ses)
                End SyncLock
                If err IsNot Nothing Then
                    errors += 1
                    Console.Error.WriteLine(origin & ", batch " & n & ": " & err)
                End If
            Next
            Return errors
        End Function

        Public Function LoadFile(path As String) As Integer
            Return RunScript(File.ReadAllText(path), path)
        End Function

        Public Shared Function SplitGo(text As String) As List(Of String)
            Dim r As New List(Of String)
            Dim sb As New StringBuilder
            For Each line In text.Replace(vbCrLf, vbLf).Split(ChrW(10))
                If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                    r.Add(sb.ToString()) : sb.Clear()
                Else
                    sb.Append(line).Append(ChrW(10))
                End If
            Next
            r.Add(sb.ToString())
            Return r
        End Function

        Private Sub AcceptLoop()
            While running
                Dim c As TcpClient
                Try
                    c = listener.AcceptTcpClient()
                Catch ex As Exception
                    Exit While
                End Try
                c.NoDelay = True
                SyncLock clients : clients.Add(c) : End SyncLock
                Dim th As New Thread(Sub() Serve(c)) With {.IsBackground = True, .Name = "standin-client"}
                th.Start()
            End While
        End Sub

        ' ------------------------------------------------------------ one connection

        Private Sub Serve(c As TcpClient)
            Dim ses As New Session
            Dim packetSize = 4096
            Try
                Using c
                    Dim ns = c.GetStream()
                    Do
                        Dim type = 0, status = 0
                        Dim msg = ReadMessage(ns, type, status)
                        If msg Is Nothing Then Exit Do
                        If (status And &H8) <> 0 Then ses.Reset() ' RESETCONNECTION (pooled connection reused)
                        Dim out As New TdsOut
                        Select Case type
                            Case &H12 ' PRELOGIN
                                Send(ns, PreloginReply(), 4096)
                                Continue Do
                            Case &H10 ' LOGIN7
                                ' No credentials are read or checked here, so any login succeeds,
                                ' whereas SQL Server rejects logins it cannot authenticate.
                                Dim rd As New TdsIn(msg)
                                rd.Pos = 8
                                packetSize = Math.Max(512, Math.Min(32767, rd.I32()))
                                rd.Pos = 68
                                Dim dbOff = rd.U16(), dbLen = rd.U16()
                                ' The requested database name is accepted as given at login, while
                                ' SQL Server would fail the login if that database did not exist.
                                If dbLen > 0 Then rd.Pos = dbOff : ses.Database = rd.Ucs2(dbLen)
                                out.EnvChangeText(1, ses.Database, "master")
                                out.EnvChangeCollation()
                                out.LoginAck()
                                out.EnvChangeText(4, packetSize.ToString(), "4096")
                                out.Done(TdsOut.T_DONE, 0, 0, 0)
                                out.FinishBatch()
                            Case &H1 ' SQLBatch
                                Dim rd As New TdsIn(msg)
                                rd.SkipAllHeaders()
                                ' This lock lets only one batch or RPC run at a time across all
                                ' connections, unlike SQL Server, which runs sessions
                                ' concurrently.
                                SyncLock Engine
                                    Engine.RunBatch(rd.RestAsText(), ses, out)
                                End SyncLock
                            Case &H3 ' RPC
                                SyncLock Engine
                                    RunRpcMessage(msg, ses, out)
                                End SyncLock
                            Case &H6 ' Attention: requests run synchronously, so just acknowledge
                                out.Done(TdsOut.T_DONE, TdsOut.ST_ATTN, 0, 0)
                                out.FinishBatch()
                            Case Else
                                out.ErrorToken(50000, "TDS message type 0x" & type.ToString("X2") & " is not supported by the SQL Server stand-in.")
                                out.Fail(TdsOut.T_DONE)
                        End Select
                        Send(ns, out.ToArray(), packetSize)
                    Loop
                End Using
            Catch ex As IOException
            Catch ex As SocketException
            Catch ex As ObjectDisposedException
            Finally
                SyncLock clients : clients.Remove(c) : End SyncLock
            End Try
        End Sub

        Private Sub RunRpcMessage(msg As Byte(), ses As Session, out As TdsOut)
            Dim rd As New TdsIn(msg)
            Try
                rd.SkipAllHeaders()
                While Not rd.Eof
                    Dim nameLen = rd.U16()
                    Dim name As String
                    If nameLen = &HFFFF Then
                        Dim id = rd.U16()
                        name = If(id = 10, "sp_executesql", "#procid" & id)
                    Else
                        name = rd.Ucs2(nameLen)
                    End If
                    rd.U16() ' option flags
                    Dim args As New List(Of Arg)
                    While Not rd.Eof
                        If rd.Peek() = &HFF Then rd.U8() : Exit While ' next RPC in the same message
                        Dim pname = rd.BVar()
                        rd.U8() ' status flags (by-ref output etc.)
                        args.Add(New Arg(pname, rd.TypedValue()))
                    End While
                    If Not Engine.RunRpc(name, args, ses, out) Then Return
                End While
                out.FinishRpc()
            Catch ex As Exception
                Dim e = Engine.ToError(ex)
                out.ErrorToken(e.Number, e.Message)
                out.Fail(TdsOut.T_DONEPROC)
            End Try
        End Sub

        Private Shared Function PreloginReply() As Byte()
            ' options: VERSION, ENCRYPTION (2 = ENCRYPT_NOT_SUP), INSTOPT, MARS; then 0xFF
            Dim data As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
            ' Because encryption is answered as not supported, a client that requires encryption
            ' cannot connect, whereas SQL Server can negotiate TLS.
            Dim ids As Byte() = {0, 1, 2, 4}
            Dim ms As New MemoryStream
            Dim off = ids.Length * 5 + 1
            For k = 0 To ids.Length - 1
                ms.WriteByte(ids(k))
                ms.WriteByte(CByte(off >> 8)) : ms.WriteByte(CByte(off And &HFF))
                ms.WriteByte(0) : ms.WriteByte(CByte(data(k).Length))
                off += data(k).Length
            Next
            ms.WriteByte(&HFF)
            For Each d In data : ms.Write(d, 0, d.Length) : Next
            Return ms.ToArray()
        End Function

        Private Shared Function ReadExact(ns As Stream, n As Integer) As Byte()
            Dim b(n - 1) As Byte
            Dim got = 0
            While got < n
                Dim r = ns.Read(b, got, n - got)
                If r <= 0 Then Return Nothing
                got += r
            End While
            Return b
        End Function

        ''' <summary>Reads packets up to the one with END OF MESSAGE; returns the joined payload.</summary>
        Private Shared Function ReadMessage(ns As Stream, ByRef type As Integer, ByRef status As Integer) As Byte()
            Dim ms As New MemoryStream
            Dim first = True
            Do
                Dim h = ReadExact(ns, 8)
                If h Is Nothing Then Return Nothing
                If first Then type = h(0) : status = h(1) : first = False
                Dim len = (CInt(h(2)) << 8) Or h(3)
                If len > 8 Then
                    Dim body = ReadExact(ns, len - 8)
                    If body Is Nothing Then Return Nothing
                    ms.Write(body, 0, body.Length)
                End If
                If (h(1) And 1) <> 0 Then Exit Do
            Loop
            Return ms.ToArray()
        End Function

        ''' <summary>Sends a tabular-result message split into packets of the negotiated size.</summary>
        Private Shared Sub Send(ns As Stream, payload As Byte(), packetSize As Integer)
            Dim ms As New MemoryStream
            Dim max = packetSize - 8, off = 0, id = 1
            Do
                Dim n = Math.Min(max, payload.Length - off)
                Dim last = off + n >= payload.Length
                Dim total = n + 8
                ' The session-id bytes hold the same fixed value on every connection, while SQL
                ' Server reports each session's own id.
                ms.Write({CByte(4), CByte(If(last, 1, 0)), CByte(total >> 8), CByte(total And &HFF), CByte(0), CByte(51), CByte(id And &HFF), CByte(0)}, 0, 8)
                ms.Write(payload, off, n)
                off += n : id += 1
                If last Then Exit Do
            Loop
            Dim all = ms.ToArray()
            ns.Write(all, 0, all.Length)
            ns.Flush()
        End Sub
    End Class

    Public Module Program
        Public Function Main(args As String()) As Integer
            Dim port As Integer
            If args.Length < 1 OrElse Not Integer.TryParse(args(0), port) Then
                Console.Error.WriteLine("usage: mono SqlServerStandIn.exe <port> [file1.sql file2.sql ...]")
                Return 2
            End If
            Dim server As New SqlServerStandIn()
            server.Start(port, args.Skip(1).ToArray())
            Console.WriteLine("listening on 127.0.0.1:" & server.Port)
            Console.Out.Flush()
            Thread.Sleep(Timeout.Infinite)
            Return 0
        End Function
    End Module
End Namespace
