<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A test's own world: the SQL Server stand-in on a free port with its own data folder and the
''' shipped schema scripts, a Lorvavex.xml beside it that points at it, and the program's gCONFIG
''' read from that file.
''' </summary>
Public Class TestEnv
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "chknet-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly server As Process

    Public Sub New(Optional ByVal mainServerDown As Boolean = False)
        IO.Directory.CreateDirectory(Folder)
        Dim dll = IO.Directory.GetFiles(IO.Path.Combine(Root, "stubs", "SqlServer", "bin"), "SqlServer.dll", IO.SearchOption.AllDirectories).First()
        server = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" {1} ""{2}"" LICENCIAS=""{3}"" PASS=""{4}""", dll, Port, IO.Path.Combine(Folder, "data"),
                                                                           IO.Path.Combine(Root, "src", "Sql", "Licencias.sql"), IO.Path.Combine(Root, "src", "Sql", "Pass.sql"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Do Until server.StandardOutput.ReadLine().StartsWith("listening")
        Loop
        Dim ds As New DataSet()
        ds.ReadXml(IO.Path.Combine(Root, "src", "Lorvavex.xml"))
        With ds.Tables("CONFIG").Rows(0)
            .Item("SERVIDOR") = "localhost," & If(mainServerDown, FreePort(), Port)
            .Item("SERVIDORL") = "localhost," & Port
        End With
        ds.WriteXml(IO.Path.Combine(Folder, "Lorvavex.xml"))
        gCONFIG = New PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", Folder)
        gCONFIG.Read()
    End Sub

    Private Shared Function FindRoot(ByVal dir As String) As String
        Do Until IO.Directory.Exists(IO.Path.Combine(dir, "stubs"))
            dir = IO.Path.GetDirectoryName(dir.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        Return dir
    End Function

    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Public Function ConnectionString(ByVal db As String) As String
        Return "server=localhost," & Port & ";uid=sa;pwd=lorvavex;database=" & db
    End Function

    Private Function NewCommand(ByVal db As String, ByVal sql As String, ByVal values() As Object) As SqlCommand
        NewCommand = New SqlCommand(sql, New SqlConnection(ConnectionString(db)))
        For i = 0 To values.Length - 1
            NewCommand.Parameters.AddWithValue("@p" & i, values(i))
        Next
    End Function

    ''' <summary>Runs sql on db with the values as @p0, @p1, ...; returns the rows affected.</summary>
    Public Function Exec(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cm = NewCommand(db, sql, values)
            cm.Connection.Open()
            Exec = cm.ExecuteNonQuery()
            cm.Connection.Close()
        End Using
    End Function

    Public Function Query(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Query = New DataTable()
        Using da As New SqlDataAdapter(NewCommand(db, sql, values))
            da.Fill(Query)
        End Using
    End Function

    ''' <summary>Adds a licence with a client name, an expiry date and its payments; returns its ID.</summary>
    Public Function AddLicense(ByVal serial As String, ByVal client As String, ByVal expiry As Date, ByVal ParamArray payments() As Double) As Integer
        Exec("LICENCIAS", "insert into dtSeriales (SERIAL, NOMBRE, FHA_ALTA, ESTATUS, TYPE, ES_BIBLIOTECA, FHA_CADUCIDAD, MAX_PROYECTOS, MAX_USUARIOS, INICIAL) values (@p0, @p1, @p2, 0, 1, 0, @p3, 3, 2, 1)",
             serial, client, New Date(2026, 2, 1), expiry)
        Dim id As Integer = Query("LICENCIAS", "select ID from dtSeriales where SERIAL = @p0", serial).Rows(0)(0)
        For Each amount In payments
            Exec("LICENCIAS", "insert into dtPagos (ID_LICENCIA, FHA_PAGO, MONTO) values (@p0, @p1, @p2)", id, New Date(2026, 3, 1), amount)
        Next
        Return id
    End Function

    ''' <summary>
    ''' Runs the program as a user does, from a copy of its output folder holding this test's
    ''' Lorvavex.xml, under the test harness; returns what it printed (errors included) once the
    ''' program ends or, when untilText is given, once that text has been printed.
    ''' </summary>
    Public Function RunProgram(ByVal untilText As String, ByVal ParamArray args() As String) As String
        Dim programDir = IO.Path.GetDirectoryName(IO.Directory.GetFiles(IO.Path.Combine(Root, "src", "bin"), "LORVAVEXMINETRACHKNET.exe", IO.SearchOption.AllDirectories).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last())
        ' The harness lies beside the program, so that the program's folder is the one it runs from.
        For Each f In IO.Directory.GetFiles(programDir).Where(Function(n) Not n.EndsWith("Lorvavex.xml")).Append(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Harness.exe"))
            IO.File.Copy(f, IO.Path.Combine(Folder, IO.Path.GetFileName(f)), True)
        Next
        Dim output As New Text.StringBuilder()
        Using p As New Process()
            p.StartInfo = New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" {2}", IO.Path.Combine(Folder, "Harness.exe"), IO.Path.Combine(Folder, "LORVAVEXMINETRACHKNET.exe"), String.Join(" ", args))) With
                          {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = Folder,
                           .StandardOutputEncoding = Text.Encoding.UTF8, .StandardErrorEncoding = Text.Encoding.UTF8}
            Dim append As DataReceivedEventHandler = Sub(s, e)
                                                         SyncLock output
                                                             output.AppendLine(e.Data)
                                                         End SyncLock
                                                     End Sub
            AddHandler p.OutputDataReceived, append
            AddHandler p.ErrorDataReceived, append
            p.Start()
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            Dim limit = Date.Now.AddSeconds(90)
            Do Until p.WaitForExit(200) OrElse Date.Now > limit OrElse (untilText IsNot Nothing AndAlso output.ToString().Contains(untilText))
            Loop
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        End Using
        Return output.ToString()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        server.WaitForExit()
        Try
            IO.Directory.Delete(Folder, True)
        Catch ex As IO.IOException
        End Try
    End Sub

End Class
