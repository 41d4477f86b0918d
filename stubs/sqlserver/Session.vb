' Part of the SQL Server stand-in (not the real server): one client connection. It reads the TDS
' messages that SqlClient sends (PRELOGIN, LOGIN7, SQL batch, RPC sp_executesql, transaction
' manager requests, attention), runs their SQL on a PostgreSQL connection opened with the login's
' user, password and database, and answers with the TDS tokens that SqlClient reads.
Public Class Session

    ''' <summary>
    ''' Answers SqlClient's TDS requests by running their SQL on PostgreSQL rather than on a SQL
    ''' Server engine.
    ''' </summary>
    Private Const PacketSize As Integer = 4096
    Private Const DoneMore As Integer = &H1
    Private Const DoneError As Integer = &H2
    Private Const DoneCount As Integer = &H10

    Private Shared _lastTransaction As Long = 0

    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private ReadOnly _pg As String
    Private _db As OdbcConnection
    Private _tr As OdbcTransaction
    Private _trId As Long

    Public Sub New(client As TcpClient, pg As String)
        _client = client
        _stream = client.GetStream()
        _pg = pg
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim msg As Byte() = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                ' A pooled connection that is opened again starts with a clean session.
                If (status And &H8) <> 0 Then EndTransaction(False)
                Select Case type
                    Case &H12
                        ' The same fixed PRELOGIN reply goes out whatever options the client sent,
                        ' where SQL Server answers the options the client asked for.
                        Send(New Byte() {0, 0, &HB, 0, 6, 1, 0, &H11, 0, 1, &HFF, &HF, 0, 7, &HD0, 0, 0, 2})
                    Case &H10
                        Login(msg)
                    Case &H1
                        Dim skip As Integer = BitConverter.ToInt32(msg, 0)
                        Execute(Encoding.Unicode.GetString(msg, skip, msg.Length - skip), New List(Of Object), False)
                    Case &H3
                        Rpc(msg)
                    Case &HE
                        TransactionRequest(msg)
                    Case &H6
                        Dim w As New Tokens
                        ' The attention is only acknowledged: each reply goes out before the next
                        ' message is read, so nothing runs to cancel.
                        w.Done(&HFD, &H20, 0, 0)
                        Send(w.ToArray)
                End Select
            Loop
        Catch ex As Exception
            ' A broken connection ends this session only, never the stand-in.
            If TypeOf ex IsNot IOException AndAlso TypeOf ex IsNot ObjectDisposedException Then Console.WriteLine(ex.ToString)
        Finally
            Try
                EndTransaction(False)
                If _db IsNot Nothing Then _db.Close()
            Catch ex As Exception
            End Try
            _client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the packets of one message up to the one with the last-packet bit; Nothing when the
    ''' client has closed the connection.
    ''' </summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim data As New MemoryStream
        Dim first As Boolean = True
        Do
            Dim header As Byte() = ReadExact(8)
            If header Is Nothing Then Return Nothing
            If first Then
                type = header(0)
                status = header(1)
                first = False
            End If
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body As Byte() = ReadExact(length - 8)
            If body Is Nothing Then Return Nothing
            data.Write(body, 0, body.Length)
            If (header(1) And 1) <> 0 Then Return data.ToArray
        Loop
    End Function

    Private Function ReadExact(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = _stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    ''' <summary>
    ''' Sends a reply split into packets of the negotiated size.
    ''' </summary>
    Private Sub Send(payload As Byte())
        Dim offset As Integer = 0
        Dim id As Byte = 1
        Do
            ' Replies use a fixed 4096-byte packet size; the size the client asks for in LOGIN7 is
            ' not read.
            Dim size As Integer = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + size >= payload.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = CByte(If(last, 1, 0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = id
            Array.Copy(payload, offset, packet, 8, size)
            _stream.Write(packet, 0, packet.Length)
            offset += size
            id = CByte((id + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' LOGIN7: the user, password and database open the PostgreSQL connection, so PostgreSQL
    ''' checks them; a refusal answers SQL Server's login error 18456.
    ''' </summary>
    Private Sub Login(msg As Byte())
        Dim user As String = LoginField(msg, 40)
        Dim database As String = LoginField(msg, 68)
        Dim offset As Integer = BitConverter.ToUInt16(msg, 44)
        Dim secret(BitConverter.ToUInt16(msg, 46) * 2 - 1) As Byte
        For i As Integer = 0 To secret.Length - 1
            Dim b As Integer = msg(offset + i) Xor &HA5
            secret(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        Dim w As New Tokens
        Try
            ' PostgreSQL checks the credentials instead of SQL Server logins; user and database
            ' are lowercased, so names differing only in case reach the same role.
            _db = New OdbcConnection(_pg & ";Database=" & database.ToLowerInvariant & ";UID=" & user.ToLowerInvariant & ";PWD={" & Encoding.Unicode.GetString(secret) & "}")
            _db.Open()
        Catch ex As OdbcException
            _db = Nothing
            w.Message(&HAA, 18456, 1, 14, "Login failed for user '" & user & "'.")
            w.Done(&HFD, DoneError, 0, 0)
            Send(w.ToArray)
            Return
        End Try
        w.Write(New Byte() {&HE3, 8, 0, 7, 5, 9, 4, &HD0, 0, &H34, 0})
        Dim program As String = "Microsoft SQL Server"
        w.Write(CByte(&HAD))
        w.Write(CUShort(10 + program.Length * 2))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        w.BVarChar(program)
        w.Write(New Byte() {&HF, 0, 7, &HD0})
        w.Done(&HFD, 0, 0, 0)
        Send(w.ToArray)
    End Sub

    Private Shared Function LoginField(msg As Byte(), at As Integer) As String
        Return Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, at), BitConverter.ToUInt16(msg, at + 2) * 2)
    End Function

    ''' <summary>
    ''' RPC sp_executesql: the statement's @names that the call declares become PostgreSQL
    ''' parameters, bound to the values the call carries.
    ''' </summary>
    Private Sub Rpc(msg As Byte())
        Dim r As New TdsReader(msg, BitConverter.ToInt32(msg, 0))
        Dim procId As Integer = -1
        Dim nameLength As Integer = r.UInt16
        If nameLength = &HFFFF Then procId = r.UInt16 Else r.Skip(nameLength * 2)
        r.Skip(2)
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim statement As String = Nothing
        Dim index As Integer = 0
        While Not r.AtEnd
            Dim name As String = r.BVarChar
            r.Skip(1)
            Dim value As Object = r.Value
            If index = 0 Then statement = CStr(value)
            If index >= 2 Then values(name) = value
            index += 1
        End While
        If procId <> 10 OrElse statement Is Nothing Then
            Dim w As New Tokens
            w.Message(&HAA, 2812, 62, 16, "Only sp_executesql is supported by this stand-in.")
            w.Done(&HFE, DoneError, 0, 0)
            Send(w.ToArray)
            Return
        End If

        Dim sql As New StringBuilder
        Dim bound As New List(Of Object)
        Dim i As Integer = 0
        While i < statement.Length
            Dim c As Char = statement(i)
            If c = "'"c Then
                Dim j As Integer = statement.IndexOf("'"c, i + 1)
                While j > 0 AndAlso j + 1 < statement.Length AndAlso statement(j + 1) = "'"c
                    j = statement.IndexOf("'"c, j + 2)
                End While
                If j < 0 Then j = statement.Length - 1
                sql.Append(statement, i, j - i + 1)
                i = j + 1
            ElseIf c = "@"c Then
                Dim j As Integer = i + 1
                While j < statement.Length AndAlso (Char.IsLetterOrDigit(statement(j)) OrElse statement(j) = "_"c)
                    j += 1
                End While
                Dim name As String = statement.Substring(i, j - i)
                ' The declarations argument is not parsed: every occurrence of a passed parameter
                ' name outside quotes becomes its own ?, and other @names stay in the text.
                If values.ContainsKey(name) Then
                    sql.Append("?")
                    bound.Add(values(name))
                Else
                    sql.Append(name)
                End If
                i = j
            Else
                sql.Append(c)
                i += 1
            End If
        End While
        Execute(sql.ToString, bound, True)
    End Sub

    ''' <summary>
    ''' Runs the SQL and answers its results; inside a transaction it runs under a savepoint, so
    ''' that a failed statement leaves the transaction usable, as on SQL Server.
    ''' </summary>
    Private Sub Execute(sql As String, values As List(Of Object), rpc As Boolean)
        Dim doneToken As Byte = CByte(If(rpc, &HFF, &HFD))
        Dim w As New Tokens
        Dim inTransaction As Boolean = _tr IsNot Nothing
        Try
            If inTransaction Then Run("SAVEPOINT standin")
            Using cmd As New OdbcCommand(sql, _db, _tr)
                For Each v As Object In values
                    cmd.Parameters.Add(New OdbcParameter With {.Value = v})
                Next
                Using rd As OdbcDataReader = cmd.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 Then
                            w.Done(doneToken, DoneMore Or DoneCount, &HC1, w.Result(rd))
                        Else
                            w.Done(doneToken, DoneMore Or DoneCount, 0, Math.Max(rd.RecordsAffected, 0))
                        End If
                    Loop While rd.NextResult()
                End Using
            End Using
            If inTransaction Then Run("RELEASE SAVEPOINT standin")
            w.Done(CByte(If(rpc, &HFE, &HFD)), 0, 0, 0)
        Catch ex As Exception
            If inTransaction Then Run("ROLLBACK TO SAVEPOINT standin")
            w = New Tokens
            ' Every failure answers error 50000 with the driver's message, not the number SQL
            ' Server would give.
            w.Message(&HAA, 50000, 1, 16, ex.Message)
            w.Done(CByte(If(rpc, &HFE, &HFD)), DoneError, 0, 0)
        End Try
        Send(w.ToArray)
    End Sub

    Private Sub Run(sql As String)
        Using cmd As New OdbcCommand(sql, _db, _tr)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Begin (5), commit (7) and rollback (8) of SqlConnection.BeginTransaction; the reply names
    ''' the transaction that later requests carry.
    ''' </summary>
    Private Sub TransactionRequest(msg As Byte())
        Dim request As Integer = BitConverter.ToUInt16(msg, BitConverter.ToInt32(msg, 0))
        Dim w As New Tokens
        Try
            Select Case request
                ' The isolation level and name in the begin request are ignored.
                Case 5
                    _tr = _db.BeginTransaction()
                    _trId = Interlocked.Increment(_lastTransaction)
                    w.Write(New Byte() {&HE3, &HB, 0, 8, 8})
                    w.Write(_trId)
                    w.Write(CByte(0))
                Case 7, 8
                    EndTransaction(request = 7)
                    w.Write(New Byte() {&HE3, &HB, 0, CByte(If(request = 7, 9, 10)), 0, 8})
                    w.Write(_trId)
            End Select
            w.Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            w = New Tokens
            w.Message(&HAA, 3902, 1, 16, ex.Message)
            w.Done(&HFD, DoneError, 0, 0)
        End Try
        Send(w.ToArray)
    End Sub

    Private Sub EndTransaction(commit As Boolean)
        If _tr Is Nothing Then Return
        Try
            If commit Then _tr.Commit() Else _tr.Rollback()
        Finally
            _tr = Nothing
        End Try
    End Sub

End Class
