' Stand-in for Microsoft SQL Server for this project's tests and runs: start-up, databases and scripts.

Module Program
    Public DataFolder As String

    ' Usage: SqlServer PORT DATAFOLDER [NAME=path/script.sql ...]
    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServer PORT DATAFOLDER [NAME=script.sql ...]")
            Return 2
        End If
        Dim port = Integer.Parse(args(0))
        DataFolder = Path.GetFullPath(args(1))
        Directory.CreateDirectory(DataFolder)
        For Each a In args.Skip(2)
            Dim eq = a.IndexOf("="c)
            If eq <= 0 Then Continue For
            Dim name = a.Substring(0, eq), script = a.Substring(eq + 1)
            Dim file = DbPath(name)
            If IO.File.Exists(file) Then Continue For
            Dim err = LoadScript(name, IO.File.ReadAllText(script))
            If err IsNot Nothing Then
                Console.Error.WriteLine("script " & script & " failed: " & err)
                Try : IO.File.Delete(file) : Catch : End Try
                Return 1
            End If
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim conn As New TdsConnection(client)
            Dim t As New Thread(AddressOf conn.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Function

    ' DATAFOLDER/NAME.db; an existing file whose name differs only in case is used instead.
    Public Function DbPath(name As String) As String
        If String.IsNullOrWhiteSpace(name) Then name = "master"
        For Each f In Directory.GetFiles(DataFolder, "*.db")
            If String.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Path.Combine(DataFolder, name & ".db")
    End Function

    ' Runs a T-SQL script (batches separated by GO lines) into database NAME; returns the first error or Nothing.
    Private Function LoadScript(name As String, text As String) As String
        Using s As New Session(name)
            For Each batch In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                Dim o As New TdsOut()
                s.Run(batch, New List(Of KeyValuePair(Of String, Object)), o, False)
                If s.LastError IsNot Nothing Then Return s.LastError
            Next
        End Using
        Return Nothing
    End Function
End Module
