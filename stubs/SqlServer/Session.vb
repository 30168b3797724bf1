' Stand-in for Microsoft SQL Server for this project's tests and runs: runs T-SQL statements on SQLite.

''' <summary>One login's database (a SQLite file) and its SET options.</summary>
Public Class Session
    Implements IDisposable

    Private Const DONE_MORE = 1, DONE_ERROR = 2, DONE_COUNT = &H10
    Private Const RX As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly db As SqliteConnection
    Public FmtOnly As Boolean, Browse As Boolean
    Public LastError As String

    Private Class Col
        Public Name, BaseTable, BaseColumn, Kind As String
        Public Len As Integer
        Public IsExpr, Nullable, Key, Identity As Boolean
    End Class

    Public Sub New(name As String)
        db = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = DbPath(name), .Pooling = False}.ToString())
        db.Open()
    End Sub

    Public Sub ResetOptions()
        FmtOnly = False : Browse = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ' Runs a batch (or the text of sp_executesql when rpc) statement by statement.
    Public Sub Run(sql As String, pars As List(Of KeyValuePair(Of String, Object)), o As TdsOut, rpc As Boolean)
        LastError = Nothing
        ' SqlClient appends " SET FMTONLY OFF; SET NO_BROWSETABLE OFF;" to the command text without a ";".
        Dim stmts = Split(Regex.Replace(sql, "\bset\s+(fmtonly|no_browsetable)\s+(on|off)\b", ";$0", RX))
        Dim tok = If(rpc, &HFF, &HFD)
        Dim saved = {FmtOnly, Browse} ' SET options made inside sp_executesql end with it
        For i = 0 To stmts.Count - 1
            Dim more = If(rpc OrElse i < stmts.Count - 1, DONE_MORE, 0)
            Try
                RunOne(stmts(i), pars, o, tok, more)
            Catch ex As Exception
                LastError = ex.Message
                o.Error(ex.Message)
                o.Done(tok, DONE_ERROR Or If(rpc, DONE_MORE, 0), 0, 0)
                Exit For
            End Try
        Next
        If stmts.Count = 0 AndAlso Not rpc Then o.Done(tok, 0, 0, 0)
        If rpc Then
            FmtOnly = saved(0) : Browse = saved(1)
            o.B(&H79) : o.I32(0)
            o.Done(&HFE, If(LastError Is Nothing, 0, DONE_ERROR), 0, 0)
        End If
    End Sub

    Private Sub RunOne(stmt As String, pars As List(Of KeyValuePair(Of String, Object)), o As TdsOut, tok As Integer, more As Integer)
        Dim m = Regex.Match(stmt, "^\s*set\s+(fmtonly|no_browsetable)\s+(on|off)\s*$", RX)
        If m.Success Then
            Dim v = m.Groups(2).Value.ToLowerInvariant() = "on"
            If m.Groups(1).Value.ToLowerInvariant() = "fmtonly" Then FmtOnly = v Else Browse = v
        End If
        Dim sql = Rewrite(stmt)
        Dim kw = FirstWord(sql)
        ' Every other SET statement is accepted and ignored in this stub, unlike SQL Server, which
        ' applies it, so SET NOCOUNT ON still leaves row counts in the DONE tokens.
        If sql Is Nothing OrElse kw = "set" OrElse (FmtOnly AndAlso kw <> "select" AndAlso kw <> "with") Then
            o.Done(tok, more, 0, 0)
            Return
        End If
        Using cmd = db.CreateCommand()
            cmd.CommandText = sql
            For Each p In pars
                cmd.Parameters.AddWithValue(p.Key, p.Value)
            Next
            Using rd = cmd.ExecuteReader()
                If rd.FieldCount > 0 Then
                    o.Done(tok, more Or DONE_COUNT, &HC1, SendResult(rd, o))
                    Return
                End If
                Dim cur = Array.IndexOf({"insert", "delete", "update"}, kw)
                If cur < 0 Then
                    o.Done(tok, more, 0, 0)
                Else
                    o.Done(tok, more Or DONE_COUNT, &HC3 + cur, Math.Max(0, rd.RecordsAffected))
                End If
            End Using
        End Using
    End Sub

    ' The only T-SQL rewritten before SQLite sees it; Nothing means "already done".
    Private Shared Function Rewrite(stmt As String) As String
        Dim s = Regex.Replace(stmt, "(\[dbo\]|\bdbo)\s*\.\s*", "", RX)
        ' A primary key added with ALTER TABLE is skipped, so this stub never enforces it, unlike
        ' SQL Server.
        If Regex.IsMatch(s, "^\s*alter\s+table\b.*\badd\s+constraint\b.*\bprimary\s+key\b", RX) Then Return Nothing
        s = Regex.Replace(s, "\s+on\s+\[primary\]", "", RX)
        ' Seed and increment are dropped, so SQLite numbers rows from 1 in steps of 1, where SQL
        ' Server starts at the seed and steps by the increment.
        s = Regex.Replace(s, "\bint\s+identity\s*\(\s*\d+\s*,\s*\d+\s*\)", "INTEGER PRIMARY KEY AUTOINCREMENT", RX)
        ' Only table_name and table_type come back, and only for tables, whereas SQL Server's view
        ' also has TABLE_CATALOG and TABLE_SCHEMA and lists views.
        s = Regex.Replace(s, "\binformation_schema\s*\.\s*tables\b",
            "(select name collate nocase as table_name, 'BASE TABLE' as table_type from sqlite_master where type = 'table' and name not like 'sqlite!_%' escape '!')", RX)
        Dim m = Regex.Match(s, "^\s*if\s+(not\s+)?exists\s*(\(.*\))\s*select\s+(.*?)\s+else\s+select\s+(.*?)\s*$", RX)
        If m.Success Then
            s = "select case when " & m.Groups(1).Value & "exists" & m.Groups(2).Value & " then " & m.Groups(3).Value & " else " & m.Groups(4).Value & " end"
        End If
        Return s
    End Function

    Private Shared Function FirstWord(s As String) As String
        If s Is Nothing Then Return ""
        Dim m = Regex.Match(Regex.Replace(s, "--[^\n]*|/\*.*?\*/", " ", RX), "^\s*(\w+)")
        Return If(m.Success, m.Groups(1).Value.ToLowerInvariant(), "")
    End Function

    ' Splits on ";" outside quotes, brackets and comments; drops empty statements.
    Public Shared Function Split(sql As String) As List(Of String)
        Dim res As New List(Of String)
        Dim start = 0, i = 0, hasCode = False
        While i < sql.Length
            Dim ch = sql(i)
            Dim nx = If(i + 1 < sql.Length, sql(i + 1), ControlChars.NullChar)
            If ch = "'"c OrElse ch = """"c OrElse ch = "["c Then
                Dim close = If(ch = "["c, "]"c, ch)
                i += 1
                While i < sql.Length
                    If sql(i) = close Then
                        If i + 1 < sql.Length AndAlso sql(i + 1) = close Then i += 1 Else Exit While
                    End If
                    i += 1
                End While
                hasCode = True
            ElseIf ch = "-"c AndAlso nx = "-"c Then
                Dim j = sql.IndexOf(ControlChars.Lf, i)
                i = If(j < 0, sql.Length, j)
            ElseIf ch = "/"c AndAlso nx = "*"c Then
                Dim j = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(j < 0, sql.Length, j + 1)
            ElseIf ch = ";"c Then
                If hasCode Then res.Add(sql.Substring(start, i - start))
                start = i + 1 : hasCode = False
            ElseIf Not Char.IsWhiteSpace(ch) Then
                hasCode = True
            End If
            i += 1
        End While
        If hasCode Then res.Add(sql.Substring(start))
        Return res
    End Function

    ' COLMETADATA (+ TABNAME/COLINFO in browse mode) and the rows; returns the row count.
    Private Function SendResult(rd As SqliteDataReader, o As TdsOut) As Long
        Dim n = rd.FieldCount
        Dim schema = rd.GetSchemaTable()
        Dim rows As New List(Of Object())
        If Not FmtOnly Then
            While rd.Read()
                Dim v = New Object(n - 1) {}
                rd.GetValues(v)
                rows.Add(v)
            End While
        End If
        Dim cols = New Col(n - 1) {}
        Dim tables As New List(Of String)
        For i = 0 To n - 1
            Dim s = schema.Rows(i)
            Dim c As New Col With {.Name = rd.GetName(i), .BaseTable = Text(s("BaseTableName")), .BaseColumn = Text(s("BaseColumnName"))}
            If c.Name.Length > 128 Then c.Name = c.Name.Substring(0, 128)
            c.IsExpr = c.BaseTable = "" OrElse c.BaseColumn = "" OrElse Flag(s("IsExpression"), False)
            If c.IsExpr Then
                c.Nullable = True
                FromValues(c, rows, i)
            Else
                c.Nullable = Flag(s("AllowDBNull"), True)
                c.Key = Flag(s("IsKey"), False)
                c.Identity = Flag(s("IsAutoIncrement"), False)
                FromDecl(c, DeclType(c.BaseTable, c.BaseColumn, Text(s("DataTypeName"))))
                If Not tables.Contains(c.BaseTable) Then tables.Add(c.BaseTable)
            End If
            cols(i) = c
        Next
        o.B(&H81) : o.U16(n)
        For Each c In cols
            o.I32(0)
            o.U16(If(c.Nullable, 1, 0) Or If(c.Identity, &H10, If(c.IsExpr, 0, 8))) ' updateable "unknown" (8) reads as not read-only
            Dim nul = c.Nullable
            ' Decimal, numeric and money columns go out as float, and date, datetime2 and
            ' smalldatetime as datetime, so clients get Double and 1/300 s precision where SQL
            ' Server keeps the declared type.
            Select Case c.Kind
                Case "int" : If nul Then o.B(&H26) : o.B(c.Len) Else o.B(If(c.Len = 4, &H38, &H7F))
                Case "float" : If nul Then o.B(&H6D) : o.B(8) Else o.B(&H3E)
                Case "bit" : If nul Then o.B(&H68) : o.B(1) Else o.B(&H32)
                Case "datetime" : If nul Then o.B(&H6F) : o.B(8) Else o.B(&H3D)
                Case Else : o.B(&HE7) : o.U16(c.Len * 2) : o.Bytes(TdsOut.Collation)
            End Select
            o.BStr(c.Name)
        Next
        ' No hidden key columns are added in browse mode, unlike SQL Server, so key information
        ' exists only for key columns the query selected.
        If Browse Then
            o.B(&HA4) : o.U16(tables.Sum(Function(t) 3 + 2 * t.Length))
            For Each t In tables
                o.B(1) : o.UStr(t)
            Next
            Dim ci As New TdsOut()
            For i = 0 To n - 1
                Dim c = cols(i)
                Dim diff = Not c.IsExpr AndAlso c.BaseColumn <> c.Name
                ci.B(i + 1) : ci.B(If(c.IsExpr, 0, tables.IndexOf(c.BaseTable) + 1))
                ci.B(If(c.IsExpr, 4, 0) Or If(c.Key, 8, 0) Or If(diff, &H20, 0))
                If diff Then ci.BStr(c.BaseColumn)
            Next
            o.B(&HA5) : o.U16(CInt(ci.Ms.Length)) : o.Bytes(ci.Ms.ToArray())
        End If
        For Each row In rows
            o.B(&HD1)
            For i = 0 To n - 1
                WriteValue(o, cols(i), row(i))
            Next
        Next
        Return rows.Count
    End Function

    ' The declared type with its length (the reader's DataTypeName has no length).
    Private Function DeclType(table As String, column As String, fallback As String) As String
        Using cmd = db.CreateCommand()
            cmd.CommandText = "select type from pragma_table_info(@t) where name = @c collate nocase"
            cmd.Parameters.AddWithValue("@t", table)
            cmd.Parameters.AddWithValue("@c", column)
            Dim t = Text(cmd.ExecuteScalar())
            Return If(t = "", fallback, t)
        End Using
    End Function

    Private Shared Sub FromDecl(c As Col, decl As String)
        Dim m = Regex.Match(decl.ToLowerInvariant(), "^\s*(\w*)[^(]*(?:\(\s*(\d+))?")
        c.Len = 4
        Select Case m.Groups(1).Value
            Case "int", "smallint", "tinyint", "integer" : c.Kind = "int"
            Case "bigint" : c.Kind = "int" : c.Len = 8
            Case "float", "real", "double", "decimal", "numeric", "money", "smallmoney" : c.Kind = "float"
            Case "bit" : c.Kind = "bit"
            Case "datetime", "date", "smalldatetime", "datetime2" : c.Kind = "datetime"
            Case Else
                c.Kind = "nvarchar"
                Dim len = If(m.Groups(2).Success, Integer.Parse(m.Groups(2).Value), 4000)
                ' nvarchar(max) and any length above 4000 are reported as nvarchar(4000), and
                ' varchar and char columns as nvarchar.
                c.Len = If(len < 1 OrElse len > 4000, 4000, len)
        End Select
    End Sub

    Private Shared Sub FromValues(c As Col, rows As List(Of Object()), i As Integer)
        Dim ints = 0, reals = 0, others = 0, big = False
        For Each r In rows
            Dim v = r(i)
            If TypeOf v Is Long Then
                ints += 1
                big = big OrElse CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue
            ElseIf TypeOf v Is Double Then
                reals += 1
            ElseIf Not IsDBNull(v) Then
                others += 1
            End If
        Next
        ' An expression column with no rows, or with any text value, is typed nvarchar(4000),
        ' whereas SQL Server types it from the expression even when no rows come back.
        If others > 0 OrElse ints + reals = 0 Then
            c.Kind = "nvarchar" : c.Len = 4000
        ElseIf reals > 0 Then
            c.Kind = "float"
        Else
            c.Kind = "int" : c.Len = If(big, 8, 4)
        End If
    End Sub

    ' Non-nullable columns use the fixed-length types (the client reads them without a length byte).
    Private Shared Sub WriteValue(o As TdsOut, c As Col, v As Object)
        If c.Kind = "nvarchar" Then
            If v Is Nothing OrElse IsDBNull(v) Then o.U16(&HFFFF) : Return
            ' Binary values go out as Base64 text, not as varbinary as in SQL Server.
            Dim s As String = If(TypeOf v Is Byte(), Convert.ToBase64String(v), Convert.ToString(v, Inv))
            If s.Length > 32767 Then s = s.Substring(0, 32767)
            o.U16(s.Length * 2) : o.Bytes(System.Text.Encoding.Unicode.GetBytes(s))
            Return
        End If
        Dim p = Payload(c, v)
        If c.Nullable Then
            If p Is Nothing Then o.B(0) Else o.B(p.Length) : o.Bytes(p)
        Else
            ' An unparsable or out-of-range value goes out as NULL, or as zero bytes in a
            ' non-nullable column, where SQL Server would raise a conversion error.
            o.Bytes(If(p, New Byte(If(c.Kind = "bit", 1, If(c.Kind = "int", c.Len, 8)) - 1) {}))
        End If
    End Sub

    Private Shared Function Payload(c As Col, v As Object) As Byte()
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        Dim l As Long, d As Double, dt As DateTime
        Select Case c.Kind
            Case "int", "bit"
                If Not ToLong(v, l) Then Return Nothing
                If c.Kind = "bit" Then Return {CByte(If(l <> 0, 1, 0))}
                If c.Len = 8 Then Return BitConverter.GetBytes(l)
                If l > Integer.MaxValue OrElse l < Integer.MinValue Then Return Nothing
                Return BitConverter.GetBytes(CInt(l))
            Case "float"
                Return If(ToDouble(v, d), BitConverter.GetBytes(d), Nothing)
            Case Else ' datetime: days since 1900-01-01 and 1/300 s ticks
                If TypeOf v Is DateTime Then
                    dt = v
                ElseIf Not TypeOf v Is String OrElse Not DateTime.TryParse(v, Inv, DateTimeStyles.None, dt) Then
                    Return Nothing
                End If
                Dim days = (dt.Date - New DateTime(1900, 1, 1)).Days
                Dim ticks = CLng(Math.Floor(dt.TimeOfDay.Ticks / 10000.0 * 0.3 + 0.5))
                If ticks >= 25920000 Then days += 1 : ticks = 0
                Return BitConverter.GetBytes(days).Concat(BitConverter.GetBytes(CInt(ticks))).ToArray()
        End Select
    End Function

    Private Shared Function ToLong(v As Object, ByRef l As Long) As Boolean
        If TypeOf v Is Long Then l = v : Return True
        If TypeOf v Is Double Then l = CLng(Math.Round(CDbl(v))) : Return Math.Abs(CDbl(v)) < 9.2E+18
        Return Long.TryParse(Convert.ToString(v, Inv), NumberStyles.Integer, Inv, l)
    End Function

    Private Shared Function ToDouble(v As Object, ByRef d As Double) As Boolean
        If TypeOf v Is Double OrElse TypeOf v Is Long Then d = CDbl(v) : Return True
        Return Double.TryParse(Convert.ToString(v, Inv), NumberStyles.Float, Inv, d)
    End Function

    Private Shared Function Text(v As Object) As String
        Return If(v Is Nothing OrElse IsDBNull(v), "", CStr(v))
    End Function

    Private Shared Function Flag(v As Object, def As Boolean) As Boolean
        Return If(v Is Nothing OrElse IsDBNull(v), def, CBool(v))
    End Function
End Class
