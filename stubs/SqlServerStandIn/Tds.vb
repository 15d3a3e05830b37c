' Stands in for Microsoft SQL Server: the TDS side (PRELOGIN, LOGIN7, SQL batch, RPC, attention) of the stand-in server.
Imports System.Net
Imports System.Net.Sockets

''' <summary>One client connection speaking TDS 7.x (MS-TDS) to a <see cref="Session"/>.</summary>
Public Class TdsConnection
    Private ReadOnly srv As Server
    Private ReadOnly stream As NetworkStream
    Private sess As Session
    Private packetSize As Integer = 4096
    Private packetId As Byte
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(server As Server, client As TcpClient)
        srv = server
        stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte = 0, status As Byte = 0
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If (status And &H18) <> 0 AndAlso sess IsNot Nothing Then sess.ResetConnection()
                Select Case type
                    Case &H12 : SendPreLoginResponse()
                    Case &H10 : If Not Login(msg) Then Exit Do
                    Case &H1 : Batch(msg)
                    Case &H3 : Rpc(msg)
                    ' Attention is answered with a DONE carrying the attention flag, and nothing
                    ' is cancelled; SQL Server first stops the request that is running.
                    Case &H6 : Dim w As New TokenWriter : w.Done(&H20, 0, 0) : Send(w)
                    ' Any other packet type ends the connection here, while SQL Server also
                    ' handles types such as bulk load and transaction manager requests.
                    Case Else : Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            If sess IsNot Nothing Then sess.Close()
            stream.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim r = stream.Read(b, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return b
    End Function

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            type = h(0) : status = status Or h(1)
            Dim len = (CInt(h(2)) << 8) Or h(3)
            If len > 8 Then
                Dim body = ReadExact(len - 8)
                If body Is Nothing Then Return Nothing
                ms.Write(body, 0, body.Length)
            End If
            If (h(1) And 1) = 1 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Send(w As TokenWriter)
        Dim data = w.ToArray()
        Dim max = packetSize - 8, pos = 0
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = 4 : p(1) = If(last, CByte(1), CByte(0))
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            Dim spid = If(sess Is Nothing, 0, sess.Spid)
            p(4) = CByte(spid >> 8) : p(5) = CByte(spid And &HFF)
            packetId = CByte((packetId + 1) And &HFF) : p(6) = packetId
            Buffer.BlockCopy(data, pos, p, 8, n)
            stream.Write(p, 0, p.Length)
            pos += n
            If last Then Exit Do
        Loop
    End Sub

    Private Sub SendPreLoginResponse()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS
        Dim w As New TokenWriter
        Dim opts = {New Byte() {0, 6}, New Byte() {1, 1}, New Byte() {2, 1}, New Byte() {4, 1}}
        Dim off = opts.Length * 5 + 1
        For Each o In opts
            w.B(o(0)) : w.B(CByte(off >> 8)) : w.B(CByte(off And &HFF)) : w.B(0) : w.B(o(1))
            off += o(1)
        Next
        w.B(&HFF)
        Dim v = srv.VersionParts()
        w.B(CByte(v(0))) : w.B(CByte(v(1))) : w.B(CByte(v(2) >> 8)) : w.B(CByte(v(2) And &HFF)) : w.U16(0)
        w.B(2) : w.B(0) : w.B(0)
        Send(w)
    End Sub

    Private Shared Function Ucs(msg As Byte(), baseOff As Integer, fieldOff As Integer) As String
        Dim o = BitConverter.ToUInt16(msg, baseOff + fieldOff), n = BitConverter.ToUInt16(msg, baseOff + fieldOff + 2)
        Return Encoding.Unicode.GetString(msg, baseOff + o, n * 2)
    End Function

    Private Function Login(msg As Byte()) As Boolean
        Dim reqSize = BitConverter.ToInt32(msg, 8)
        If reqSize >= 512 AndAlso reqSize <= 32767 Then packetSize = reqSize
        Dim user = Ucs(msg, 0, 40), db = Ucs(msg, 0, 68)
        Dim po = BitConverter.ToUInt16(msg, 44), pn = BitConverter.ToUInt16(msg, 46)
        Dim pw(pn * 2 - 1) As Byte
        For i = 0 To pw.Length - 1
            Dim b = msg(po + i) Xor &HA5
            pw(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim w As New TokenWriter
        Try
            sess = srv.OpenSession(user, Encoding.Unicode.GetString(pw), db, Ucs(msg, 0, 48), Ucs(msg, 0, 36))
        Catch ex As SqlError
            w.Err(ex, srv.MachineName, &HAA)
            w.Done(2, 0, 0)
            Send(w)
            Return False
        End Try
        w.EnvChange(1, sess.Database, "master")
        w.Info(5701, 2, 0, "Changed database context to '" & sess.Database & "'.", srv.MachineName)
        ' The language is always reported as us_english and the language named in LOGIN7 is
        ' ignored, whereas SQL Server honours it.
        w.EnvChange(2, "us_english", "")
        ' The collation sent here is a fixed value, whereas SQL Server reports the collation it is
        ' configured with.
        w.B(&HE3) : w.U16(8) : w.B(7) : w.B(5) : w.Bytes(Collation) : w.B(0)
        w.Info(5703, 1, 0, "Changed language setting to us_english.", srv.MachineName)
        Dim v = srv.VersionParts()
        Dim prog = "Microsoft SQL Server"
        w.B(&HAD) : w.U16(CUShort(1 + 4 + 1 + prog.Length * 2 + 4))
        ' The TDS version in LOGINACK is fixed here, while SQL Server answers with the lower of
        ' its own and the client's requested version.
        w.B(1) : w.B(&H74) : w.B(0) : w.B(0) : w.B(4)
        w.BVar(prog)
        w.B(CByte(v(0))) : w.B(CByte(v(1))) : w.B(CByte(v(2) >> 8)) : w.B(CByte(v(2) And &HFF))
        w.EnvChange(4, packetSize.ToString(), packetSize.ToString())
        w.Done(0, 0, 0)
        Send(w)
        Return True
    End Function

    Private Shared Function SkipHeaders(msg As Byte()) As Integer
        If msg.Length >= 4 Then
            Dim total = BitConverter.ToInt32(msg, 0)
            If total >= 4 AndAlso total <= msg.Length AndAlso total < 1024 Then Return total
        End If
        Return 0
    End Function

    Private Sub Batch(msg As Byte())
        Dim o = SkipHeaders(msg)
        Dim sql = Encoding.Unicode.GetString(msg, o, msg.Length - o)
        Dim w As New TokenWriter
        w.Results(sess.ExecuteBatch(sql, Nothing), sess, srv.MachineName, False)
        Send(w)
    End Sub

    Private Sub Rpc(msg As Byte())
        Dim r As New TdsReader(msg, SkipHeaders(msg))
        Dim nameLen = r.U16()
        Dim procName As String
        If nameLen = &HFFFF Then
            Dim id = r.U16()
            ' Only ids 10 and 13 get a name here; SQL Server also maps the other well-known ids,
            ' such as sp_prepare, sp_execute and the cursor procedures.
            procName = If(id = 10, "sp_executesql", If(id = 13, "sp_prepexec", "proc#" & id))
        Else
            procName = r.Str(nameLen)
        End If
        r.U16() ' option flags
        Dim pars As New List(Of KeyValuePair(Of String, Object))
        While r.Pos < msg.Length
            Dim b = msg(r.Pos)
            ' Reading stops at a batch separator, so later RPCs in the same message are dropped;
            ' SQL Server runs each RPC in the request.
            If b = &HFF OrElse b = &H80 Then Exit While
            Dim pname = r.Str(r.B())
            ' The status flags are discarded, so output parameters are never sent back, unlike SQL
            ' Server, which returns a RETURNVALUE token for each.
            r.B() ' status flags
            pars.Add(New KeyValuePair(Of String, Object)(pname, r.TypedValue()))
        End While
        Dim w As New TokenWriter
        Dim outcome As BatchOutcome
        If procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim ps As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            ' The parameter-definition string in the second slot is not read; SQL Server parses it
            ' to type and check the named parameters.
            For i = 2 To pars.Count - 1
                ps(pars(i).Key) = pars(i).Value
            Next
            outcome = sess.ExecuteBatch(CStr(pars(0).Value), ps)
        Else
            outcome = sess.ExecuteProcedure(procName, pars)
        End If
        w.Results(outcome, sess, srv.MachineName, True)
        Send(w)
    End Sub
End Class

''' <summary>Reads RPC parameter values (TYPE_INFO followed by the value).</summary>
Public Class TdsReader
    Private ReadOnly d As Byte()
    Public Pos As Integer
    Public Sub New(data As Byte(), start As Integer)
        d = data : Pos = start
    End Sub
    Public Function B() As Byte
        Pos += 1 : Return d(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(d, Pos - 2)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Buffer.BlockCopy(d, Pos, r, 0, n) : Pos += n
        Return r
    End Function
    Public Function Str(chars As Integer) As String
        Dim s = Encoding.Unicode.GetString(d, Pos, chars * 2)
        Pos += chars * 2 : Return s
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(d, Pos) : Pos += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = BitConverter.ToInt32(d, Pos) : Pos += 4
            If n = 0 Then Exit Do
            ms.Write(d, Pos, n) : Pos += n
        Loop
        Return ms.ToArray()
    End Function

    Private Shared Function FromLE(v As Byte(), signed As Boolean) As Object
        Select Case v.Length
            Case 1 : Return CLng(v(0))
            Case 2 : Return CLng(BitConverter.ToInt16(v, 0))
            Case 4 : Return CLng(BitConverter.ToInt32(v, 0))
            Case Else : Return BitConverter.ToInt64(v, 0)
        End Select
    End Function

    Public Function TypedValue() As Object
        Dim t = B()
        Select Case t
            Case &H30 : Return CLng(B())
            Case &H34 : Return FromLE(Bytes(2), True)
            Case &H38 : Return FromLE(Bytes(4), True)
            Case &H7F : Return FromLE(Bytes(8), True)
            Case &H32 : Return CLng(B())
            Case &H3E : Return BitConverter.ToDouble(Bytes(8), 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(Bytes(4), 0))
            Case &H3D : Return DateTimeValue(Bytes(8))
            Case &H26, &H68, &H6D, &H6F, &H24, &H6E ' INTN BITN FLTN DATETIMN GUID MONEYN
                B()
                Dim n = B()
                If n = 0 Then Return Nothing
                Dim v = Bytes(n)
                Select Case t
                    Case &H26, &H68 : Return FromLE(v, True)
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
                    Case &H6F : Return DateTimeValue(v)
                    Case &H24 : Return New Guid(v)
                    Case Else
                        Dim m = If(n = 4, CLng(BitConverter.ToInt32(v, 0)), (CLng(BitConverter.ToInt32(v, 0)) << 32) Or BitConverter.ToUInt32(v, 4))
                        Return CDec(m) / 10000D
                End Select
            Case &H6A, &H6C
                B()
                B()
                Dim scale = B(), n = B()
                If n = 0 Then Return Nothing
                Dim sign = B()
                Dim v = Bytes(n - 1)
                Dim p(15) As Byte
                Buffer.BlockCopy(v, 0, p, 0, Math.Min(12, v.Length))
                Dim dv = New Decimal(BitConverter.ToInt32(p, 0), BitConverter.ToInt32(p, 4), BitConverter.ToInt32(p, 8), sign = 0, scale)
                Return dv
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD
                Dim maxLen = U16()
                If t <> &HA5 AndAlso t <> &HAD Then Bytes(5)
                Dim raw As Byte()
                If maxLen = &HFFFF Then
                    raw = Plp()
                Else
                    Dim n = U16()
                    raw = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                If raw Is Nothing Then Return Nothing
                If t = &HE7 OrElse t = &HEF Then Return Encoding.Unicode.GetString(raw)
                ' varchar text is decoded with the process default encoding, not with the code
                ' page of the value's collation as SQL Server does.
                If t = &HA7 OrElse t = &HAF Then Return Encoding.Default.GetString(raw)
                Return raw
            Case &H28
                Dim n = B()
                If n = 0 Then Return Nothing
                Dim v = Bytes(3)
                Return New DateTime(1, 1, 1).AddDays(v(0) Or (CInt(v(1)) << 8) Or (CInt(v(2)) << 16))
            Case &H29, &H2A, &H2B
                Dim scale = B(), n = B()
                If n = 0 Then Return Nothing
                Dim v = Bytes(n)
                Dim tl = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim ticks As Long = 0
                For i = tl - 1 To 0 Step -1
                    ticks = (ticks << 8) Or v(i)
                Next
                For i = scale To 6
                    ticks *= 10
                Next
                If t = &H29 Then Return TimeSpan.FromTicks(ticks)
                Dim days = v(tl) Or (CInt(v(tl + 1)) << 8) Or (CInt(v(tl + 2)) << 16)
                Return New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks)
            Case Else
                Throw New SqlError(8016, 16, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter type 0x" & t.ToString("X2") & " is not supported.")
        End Select
    End Function

    Private Shared Function DateTimeValue(v As Byte()) As DateTime
        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v, 4) / 0.3))
    End Function
End Class

''' <summary>Builds the token stream of a tabular result message.</summary>
Public Class TokenWriter
    Private ReadOnly ms As New MemoryStream
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Public Sub B(v As Byte)
        ms.WriteByte(v)
    End Sub
    Public Sub Bytes(v As Byte())
        ms.Write(v, 0, v.Length)
    End Sub
    Public Sub U16(v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub
    Public Sub BVar(s As String)
        B(CByte(s.Length)) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function

    Public Sub EnvChange(type As Byte, newV As String, oldV As String)
        B(&HE3) : U16(3 + (newV.Length + oldV.Length) * 2) : B(type) : BVar(newV) : BVar(oldV)
    End Sub

    Public Sub Done(status As Integer, curCmd As Integer, count As Long, Optional token As Byte = &HFD)
        B(token) : U16(status) : U16(curCmd) : Bytes(BitConverter.GetBytes(count))
    End Sub

    Public Sub Info(number As Integer, state As Byte, cls As Byte, text As String, server As String, Optional token As Byte = &HAB, Optional proc As String = "", Optional line As Integer = 1)
        If text.Length > 4000 Then text = text.Substring(0, 4000)
        B(token) : U16(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + proc.Length * 2 + 4)
        Bytes(BitConverter.GetBytes(number)) : B(state) : B(cls)
        U16(text.Length) : Bytes(Encoding.Unicode.GetBytes(text))
        BVar(server) : BVar(proc) : Bytes(BitConverter.GetBytes(line))
    End Sub

    Public Sub Err(e As SqlError, server As String, token As Byte)
        Info(e.Number, CByte(e.State), CByte(e.Severity), e.Message, server, token, e.Proc, e.Line)
    End Sub

    ''' <summary>Writes every result set, message and count of a batch or procedure call.</summary>
    Public Sub Results(o As BatchOutcome, sess As Session, server As String, isRpc As Boolean)
        Dim doneTok As Byte = If(isRpc, CByte(&HFF), CByte(&HFD))
        For Each r In o.Results
            If r.DbChange IsNot Nothing Then
                EnvChange(1, r.DbChange, r.OldDb)
                Info(5701, 1, 0, "Changed database context to '" & r.DbChange & "'.", server)
            End If
            If r.Message IsNot Nothing Then Info(0, 1, 0, r.Message, server)
            If r.Columns IsNot Nothing Then
                WriteResultSet(r)
                Done(&H11, &HC1, r.Rows.Count, doneTok)
            ElseIf r.RowCount >= 0 Then
                Done(&H11, &HC3, r.RowCount, doneTok)
            End If
        Next
        If o.Failure IsNot Nothing Then
            Err(o.Failure, server, &HAA)
        End If
        Dim st = If(o.Failure IsNot Nothing, 2, 0)
        If isRpc Then
            B(&H79) : Bytes(BitConverter.GetBytes(o.ReturnStatus))
            Done(st, &HE0, 0, &HFE)
        Else
            Done(st, 0, 0)
        End If
    End Sub

    Private Sub WriteResultSet(r As StatementResult)
        Dim n = r.Columns.Count
        B(&H81) : U16(n)
        For i = 0 To n - 1
            Bytes(BitConverter.GetBytes(0)) : U16(1)
            Dim k = r.Kinds(i)
            Select Case k.Name
                Case "int" : B(&H26) : B(CByte(k.Size))
                Case "bit" : B(&H68) : B(1)
                Case "float" : B(&H6D) : B(8)
                Case "datetime" : B(&H6F) : B(8)
                Case "guid" : B(&H24) : B(16)
                Case "decimal" : B(&H6A) : B(17) : B(38) : B(CByte(k.Scale))
                Case "binary" : B(&HA5) : U16(If(k.Size > 8000, &HFFFF, 8000))
                ' Every kind not listed goes out as nvarchar, whereas SQL Server describes each
                ' column with its own type.
                Case Else : B(&HE7) : U16(If(k.Size > 4000, &HFFFF, 8000)) : Bytes(Collation)
            End Select
            BVar(r.Columns(i))
        Next
        For Each row In r.Rows
            B(&HD1)
            For i = 0 To n - 1
                WriteValue(r.Kinds(i), row(i))
            Next
        Next
    End Sub

    Private Sub WriteValue(k As ColumnKind, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case k.Name
            Case "int", "bit", "float", "datetime", "guid", "decimal"
                If isNull Then B(0) : Return
        End Select
        Select Case k.Name
            Case "int"
                B(CByte(k.Size))
                If k.Size = 8 Then Bytes(BitConverter.GetBytes(CLng(v))) Else Bytes(BitConverter.GetBytes(CInt(v)))
            Case "bit" : B(1) : B(If(ValueConv.ToBool(v), CByte(1), CByte(0)))
            Case "float" : B(8) : Bytes(BitConverter.GetBytes(CDbl(v)))
            Case "datetime"
                Dim d = ValueConv.ToDate(v)
                B(8)
                Bytes(BitConverter.GetBytes(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)))
                Bytes(BitConverter.GetBytes(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
            Case "guid" : B(16) : Bytes(ValueConv.ToGuid(v).ToByteArray())
            Case "decimal"
                Dim d = Decimal.Round(ValueConv.ToDec(v), k.Scale)
                Dim unscaled = Decimal.Truncate(d * CDec(Math.Pow(10, k.Scale)))
                Dim bits = Decimal.GetBits(Math.Abs(unscaled))
                B(17) : B(If(unscaled < 0, CByte(0), CByte(1)))
                For j = 0 To 2
                    Bytes(BitConverter.GetBytes(bits(j)))
                Next
                Bytes(BitConverter.GetBytes(0))
            Case Else
                Dim data As Byte() = Nothing
                If Not isNull Then data = If(k.Name = "binary", ValueConv.ToBytes(v), Encoding.Unicode.GetBytes(ValueConv.ToText(v)))
                If If(k.Name = "binary", k.Size > 8000, k.Size > 4000) Then
                    If data Is Nothing Then Bytes(BitConverter.GetBytes(&HFFFFFFFFFFFFFFFFUL)) : Return
                    Bytes(BitConverter.GetBytes(CULng(data.Length)))
                    If data.Length > 0 Then Bytes(BitConverter.GetBytes(data.Length)) : Bytes(data)
                    Bytes(BitConverter.GetBytes(0))
                ElseIf data Is Nothing Then
                    U16(&HFFFF)
                Else
                    U16(data.Length) : Bytes(data)
                End If
        End Select
    End Sub
End Class
