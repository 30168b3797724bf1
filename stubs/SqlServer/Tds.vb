' Stand-in for Microsoft SQL Server for this project's tests and runs: TDS packets, login, batches and RPC.

''' <summary>Token stream being built for one response.</summary>
Public Class TdsOut
    Public ReadOnly Ms As New MemoryStream()
    ' SQL_Latin1_General_CP1_CI_AS
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub B(v As Integer)
        Ms.WriteByte(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub
    Public Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub Bytes(a As Byte())
        Ms.Write(a, 0, a.Length)
    End Sub
    Public Sub BStr(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UStr(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        B(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub
    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        B(&HE3) : U16(3 + 2 * (newValue.Length + oldValue.Length))
        B(type) : BStr(newValue) : BStr(oldValue)
    End Sub
    Public Sub [Error](msg As String, Optional cls As Integer = 16)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        B(&HAA) : U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 1 + 4)
        I32(50000) : B(1) : B(cls) : UStr(msg) : B(0) : B(0) : I32(1)
    End Sub
End Class

''' <summary>Reads little-endian values from a request payload.</summary>
Public Class TdsIn
    Public ReadOnly Buf As Byte()
    Public Pos As Integer
    Public Sub New(buf As Byte(), pos As Integer)
        Me.Buf = buf : Me.Pos = pos
    End Sub
    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Buf.Length
        End Get
    End Property
    Public Function B() As Integer
        Pos += 1 : Return Buf(Pos - 1)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim a = New Byte(n - 1) {}
        Array.Copy(Buf, Pos, a, 0, n) : Pos += n : Return a
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(Buf, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(Buf, Pos - 4)
    End Function
    Public Function U64() As ULong
        Pos += 8 : Return BitConverter.ToUInt64(Buf, Pos - 8)
    End Function
    Public Function Unsigned(n As Integer) As Long
        Dim v As Long = 0
        For i = n - 1 To 0 Step -1
            v = (v << 8) Or Buf(Pos + i)
        Next
        Pos += n : Return v
    End Function
End Class

''' <summary>One client connection, served on its own thread.</summary>
Public Class TdsConnection
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private packetSize As Integer = 4096
    Private packetId As Integer = 1
    Private session As Session
    Private Shared ReadOnly Ansi As Encoding = GetAnsi()

    Public Sub New(c As TcpClient)
        client = c : stream = c.GetStream()
    End Sub

    Private Shared Function GetAnsi() As Encoding
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Return Encoding.GetEncoding(1252)
    End Function

    Public Sub Run()
        Try
            Do
                Dim type As Integer, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Dim o As New TdsOut()
                ' Only the FMTONLY and browse flags are reset, whereas SQL Server's connection
                ' reset clears the whole session state.
                If (status And &H18) <> 0 AndAlso session IsNot Nothing Then session.ResetOptions()
                Select Case type
                    Case &H12 : PreLogin(o)
                    Case &H10 : If Not Login(msg, o) Then Send(o) : Exit Do
                    Case &H1, &H3
                        If session Is Nothing Then Exit Do
                        Dim r As New TdsIn(msg, BitConverter.ToInt32(msg, 0)) ' skip ALL_HEADERS
                        If type = &H1 Then
                            session.Run(Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos), New List(Of KeyValuePair(Of String, Object)), o, False)
                        Else
                            Rpc(r, o)
                        End If
                    Case &H6 : o.Done(&HFD, &H20, 0, 0)
                    Case Else
                        ' Other request types, such as bulk load and transaction-manager requests,
                        ' are answered with an error here, unlike SQL Server, which serves them.
                        o.Error("request type " & type & " is not supported") : o.Done(&HFD, 2, 0, 0)
                End Select
                Send(o)
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("connection error: " & ex.ToString())
        Finally
            If session IsNot Nothing Then session.Dispose()
            client.Close()
        End Try
    End Sub

    ' Reassembles one message from its packets; Nothing when the client has gone.
    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim all As New MemoryStream()
        Dim hdr = New Byte(7) {}
        Dim first = True
        Do
            If Not ReadExact(hdr, 8) Then Return Nothing
            If first Then type = hdr(0) : status = hdr(1) : first = False
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            Dim body = New Byte(len - 9) {}
            If Not ReadExact(body, len - 8) Then Return Nothing
            all.Write(body, 0, body.Length)
            If (hdr(1) And 1) <> 0 Then Return all.ToArray()
        Loop
    End Function

    Private Function ReadExact(buf As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = stream.Read(buf, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    ' Splits the response into packets of the negotiated size.
    Private Sub Send(o As TdsOut)
        Dim data = o.Ms.ToArray()
        Dim room = packetSize - 8, off = 0
        Dim pkt As New MemoryStream()
        Do
            Dim n = Math.Min(room, data.Length - off)
            Dim last = off + n >= data.Length
            pkt.WriteByte(4) : pkt.WriteByte(CByte(If(last, 1, 0)))
            pkt.WriteByte(CByte((n + 8) >> 8)) : pkt.WriteByte(CByte((n + 8) And &HFF))
            pkt.WriteByte(0) : pkt.WriteByte(0)
            pkt.WriteByte(CByte(packetId And &HFF)) : pkt.WriteByte(0)
            packetId += 1
            pkt.Write(data, off, n)
            off += n
            If last Then Exit Do
        Loop
        Dim bytes = pkt.ToArray()
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    Private Sub PreLogin(o As TdsOut)
        ' options: VERSION(6) ENCRYPTION(1)=not supported INSTOPT(1) THREADID(0) MARS(1)=off
        Dim opts = {New Byte() {11, 0, 8, 52, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            o.B(i) : o.B(off >> 8) : o.B(off) : o.B(0) : o.B(opts(i).Length)
            off += opts(i).Length
        Next
        o.B(&HFF)
        For Each op In opts
            o.Bytes(op)
        Next
    End Sub

    Private Function Login(msg As Byte(), o As TdsOut) As Boolean
        ' User name and password are never read, so no credentials are checked, unlike SQL Server,
        ' which authenticates the login.
        Dim requested = BitConverter.ToInt32(msg, 8)
        Dim dbOff = BitConverter.ToUInt16(msg, 68), dbLen = BitConverter.ToUInt16(msg, 70)
        Dim db = Encoding.Unicode.GetString(msg, dbOff, dbLen * 2)
        If db = "" Then db = "master"
        Try
            ' An unknown database name gives a new empty SQLite file, since the connection opens
            ' in read-write-create mode, instead of SQL Server's "Cannot open database" error.
            session = New Session(db)
        Catch ex As Exception
            o.Error("Cannot open database """ & db & """: " & ex.Message, 14)
            o.Done(&HFD, 2, 0, 0)
            Return False
        End Try
        Dim size = Math.Max(512, Math.Min(32767, If(requested > 0, requested, 4096)))
        o.EnvChange(1, db, "master")
        o.B(&HE3) : o.U16(8) : o.B(7) : o.B(5) : o.Bytes(TdsOut.Collation) : o.B(0)
        o.EnvChange(4, size.ToString(CultureInfo.InvariantCulture), packetSize.ToString(CultureInfo.InvariantCulture))
        Dim prog = "SQLite TDS stand-in"
        o.B(&HAD) : o.U16(1 + 4 + 1 + 2 * prog.Length + 4)
        o.B(1) : o.Bytes({&H74, 0, 0, 4}) : o.BStr(prog) : o.Bytes({11, 0, 8, 52})
        o.Done(&HFD, 0, 0, 0)
        packetSize = size
        Return True
    End Function

    ' Only sp_executesql (proc id 10 or by name) is served.
    Private Sub Rpc(r As TdsIn, o As TdsOut)
        Dim nameLen = r.U16(), proc As String
        If nameLen = &HFFFF Then
            proc = If(r.U16() = 10, "sp_executesql", "proc")
        Else
            proc = Encoding.Unicode.GetString(r.Take(nameLen * 2))
        End If
        r.U16() ' option flags
        Dim sql As String = Nothing
        Dim pars As New List(Of KeyValuePair(Of String, Object))
        Try
            If Not proc.ToLowerInvariant().EndsWith("sp_executesql") Then Throw New NotSupportedException("procedure " & proc & " is not supported")
            Dim index = 0
            While Not r.AtEnd AndAlso r.Buf(r.Pos) <> &H80 AndAlso r.Buf(r.Pos) <> &HFF
                Dim pname = Encoding.Unicode.GetString(r.Take(r.B() * 2))
                r.B() ' status flags
                Dim value = ReadValue(r)
                If index = 0 Then
                    sql = CStr(value)
                ElseIf index > 1 Then
                    ' The parameter declaration string is skipped and OUTPUT flags are ignored, so
                    ' output parameters never get values back, unlike SQL Server.
                    pars.Add(New KeyValuePair(Of String, Object)(pname, value))
                End If
                index += 1
            End While
        Catch ex As Exception
            o.Error(ex.Message) : o.Done(&HFF, 3, 0, 0) : o.B(&H79) : o.I32(0) : o.Done(&HFE, 2, 0, 0)
            Return
        End Try
        session.Run(If(sql, ""), pars, o, True)
    End Sub

    ' One RPC parameter (TYPE_INFO and value) as Long, Double, String, Byte() or DBNull.
    Private Function ReadValue(r As TdsIn) As Object
        Dim t = r.B()
        Select Case t
            Case &H30 : Return Fixed(&H26, 1, r)
            Case &H34 : Return Fixed(&H26, 2, r)
            Case &H38 : Return Fixed(&H26, 4, r)
            Case &H7F : Return Fixed(&H26, 8, r)
            Case &H32 : Return Fixed(&H68, 1, r)
            Case &H3B : Return Fixed(&H6D, 4, r)
            Case &H3E : Return Fixed(&H6D, 8, r)
            Case &H7A : Return Fixed(&H6E, 4, r)
            Case &H3C : Return Fixed(&H6E, 8, r)
            Case &H3A : Return Fixed(&H6F, 4, r)
            Case &H3D : Return Fixed(&H6F, 8, r)
            Case &H1F : Return DBNull.Value
            Case &H26, &H68, &H6D, &H6E, &H6F
                r.B()
                Dim len = r.B()
                Return If(len = 0, DBNull.Value, Fixed(t, len, r))
            Case &H6A, &H6C, &H37, &H3F ' decimal / numeric
                r.B() : r.B()
                Dim scale = r.B(), len = r.B()
                If len = 0 Then Return DBNull.Value
                Dim positive = r.B() = 1
                Dim mag = r.Take(len - 1)
                ' Decimal and numeric values become Double, so digits past about fifteen are lost,
                ' where SQL Server keeps them exact.
                Dim v = CDbl(New BigInteger(mag.Concat({CByte(0)}).ToArray())) / Math.Pow(10, scale)
                Return If(positive, v, -v)
            Case &H28 ' date
                Dim len = r.B()
                If len = 0 Then Return DBNull.Value
                Return DateText(New DateTime(1, 1, 1).AddDays(r.Unsigned(3)))
            Case &H29, &H2A, &H2B ' time / datetime2 / datetimeoffset
                Dim scale = r.B(), len = r.B()
                If len = 0 Then Return DBNull.Value
                Dim tlen = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim ticks = r.Unsigned(tlen) * CLng(Math.Pow(10, 7 - scale))
                Dim d = New DateTime(1900, 1, 1)
                If t <> &H29 Then d = New DateTime(1, 1, 1).AddDays(r.Unsigned(3))
                If t = &H2B Then r.Take(2)
                ' Date and time parameters reach SQLite as text cut to milliseconds, and a
                ' datetimeoffset's offset is read and dropped.
                Return DateText(d.AddTicks(ticks))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim maxLen = r.U16()
                Dim isChar = t <> &HA5 AndAlso t <> &HAD
                If isChar Then r.Take(5)
                Dim data As Byte()
                If maxLen = &HFFFF Then
                    Dim total = r.U64()
                    If total = ULong.MaxValue Then Return DBNull.Value
                    Dim ms As New MemoryStream()
                    Do
                        Dim chunk = r.I32()
                        If chunk = 0 Then Exit Do
                        ms.Write(r.Buf, r.Pos, chunk) : r.Pos += chunk
                    Loop
                    data = ms.ToArray()
                Else
                    Dim len = r.U16()
                    If len = &HFFFF Then Return DBNull.Value
                    data = r.Take(len)
                End If
                If Not isChar Then Return data
                ' varchar and char text is decoded as code page 1252 whatever collation the client
                ' sent.
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Ansi.GetString(data))
            Case Else
                Throw New NotSupportedException("parameter type 0x" & t.ToString("X2") & " is not supported")
        End Select
    End Function

    Private Function Fixed(kind As Integer, len As Integer, r As TdsIn) As Object
        Select Case kind
            Case &H26
                Select Case len
                    Case 1 : Return CLng(r.B())
                    Case 2 : Return CLng(BitConverter.ToInt16(r.Take(2), 0))
                    Case 4 : Return CLng(r.I32())
                    Case Else : Return BitConverter.ToInt64(r.Take(8), 0)
                End Select
            Case &H68 : Return If(r.B() <> 0, 1L, 0L)
            Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(r.Take(4), 0)), BitConverter.ToDouble(r.Take(8), 0))
            Case &H6E
                ' Money values become Double rather than the exact decimals SQL Server keeps.
                If len = 4 Then Return r.I32() / 10000.0
                Dim hi As Long = r.I32(), lo As Long = r.Unsigned(4)
                Return ((hi << 32) Or lo) / 10000.0
            Case Else ' datetime
                If len = 4 Then
                    Dim days = r.Unsigned(2), mins = r.Unsigned(2)
                    Return DateText(New DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins))
                End If
                Dim d = r.I32(), ticks = r.Unsigned(4)
                Return DateText(New DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Floor(ticks * 10 / 3.0 + 0.5)))
        End Select
    End Function

    Public Shared Function DateText(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function
End Class
