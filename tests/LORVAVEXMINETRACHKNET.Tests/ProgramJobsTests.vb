''' <summary>The jobs started from the command line, run as a user runs them.</summary>
Public Class ProgramJobsTests

    <Fact>
    Public Sub StartWithALoginListsEveryLicenceInTheMainWindow()
        Using env As New TestEnv()
            env.AddLicense("AAAA-BBBB-CCCC-DDDD", "Cliente de Pruebas", New Date(2027, 1, 31), 1000, 234.5)
            env.AddLicense("EEEE-FFFF-GGGG-HHHH", "Otro", New Date(2027, 6, 30))
            ' The login is passed as "admin" in lowercase; both licences are listed, not only the
            ' one whose serial starts like the first argument.
            Dim output = env.RunProgram("EEEE-FFFF", "admin")
            Assert.Contains("[FORM] xCNM100011", output)
            ' Worked row: the client is cut to 10 characters ("Cliente de"), the creation date is
            ' the one AddLicense stores, ESTATUS 0 shows Normal, TYPE 1 shows Definitiva, a null
            ' check date shows Nunca, INICIAL 1 shows NO, and the payments 1000 + 234.5 show as
            ' 1,234.50.
            Assert.Contains("[LIST] lvLicencias: AAAA-BBBB-CCCC-DDDD | Cliente de | 01-02-2026 | Normal | Definitiva | 31-01-2027 | 3 | 2 | Nunca | NO | 1,234.50", output)
            ' With no payments the total shows 0.0, with one decimal and not the two used for real
            ' sums.
            Assert.Contains("[LIST] lvLicencias: EEEE-FFFF-GGGG-HHHH | Otro | 01-02-2026 | Normal | Definitiva | 30-06-2027 | 3 | 2 | Nunca | NO | 0.0", output)
        End Using
    End Sub

    <Fact>
    Public Sub VerifyTablesCreatesTheProjectTablesBehindAProgressWindow()
        Using env As New TestEnv()
            ' The group placed in PASS must reappear in EBOOK's dbBookGroups below, so
            ' verification copies groups across databases.
            env.Exec("PASS", "insert into dbGroups (NOMBRE) values (@p0)", "Administradores")
            Dim output = env.RunProgram(Nothing, "VERIFYTABLES")
            Assert.Contains("[FORM] xFrmProgress", output)
            Assert.Contains("[MSG] Proceso de verificación terminado correctamente.", output)
            For Each table In {"dbDOC_CVE02", "dbDOC_GRL01", "dbDOC_NUM03"}
                Assert.Equal(1, env.Query("EBOOK", "select count(*) from " & table).Rows(0)(0))
            Next
            Assert.NotEmpty(env.Query("ESTUDER", "select * from dbParametros").Rows)
            Assert.Equal("Administradores", env.Query("EBOOK", "select NOMBRE from dbBookGroups").Rows(0)(0))
            Assert.Equal("lorvavex.minetra", Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Classes\.minetra", "", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub VerifyTablesNoFormsCreatesTheTablesAndThrowsItsFailures()
        Using env As New TestEnv()
            Dim output = env.RunProgram(Nothing, "VERIFYTABLESNOFORMS")
            ' No "[" in the output means this job opened no window and no message box.
            Assert.DoesNotContain("[", output)
            Assert.Equal(1, env.Query("EBOOK", "select count(*) from dbDOC_NUM03").Rows(0)(0))
            IO.File.Delete(IO.Path.Combine(env.Folder, "Lorvavex.xml"))
            ' Without its configuration file the second run fails, and the failure is printed as
            ' text rather than shown as a message box.
            output = env.RunProgram(Nothing, "VERIFYTABLESNOFORMS")
            Assert.DoesNotContain("[MSG]", output)
            Assert.Contains("VerifyTables: ", output)
        End Using
    End Sub

    <Fact>
    Public Sub ChkAutoWritesItsProgressToThePipe()
        Using env As New TestEnv()
            ' The progress steps 0, 33, 66 and 100 arrive through the pipe, not on the console.
            Assert.Equal("[PROGRESS]0[PROGRESS]33[PROGRESS]66[PROGRESS]100", ListenToChkAuto(env))
            Assert.Equal(1, env.Query("EBOOK", "select count(*) from dbDOC_CVE02").Rows(0)(0))
        End Using
        Using env As New TestEnv(mainServerDown:=True)
            ' With the main server pointed at an unused port, the job reports 0 and then an error
            ' through the pipe.
            Assert.StartsWith("[PROGRESS]0[ERROR]:", ListenToChkAuto(env))
            ' A failure before the pipe is connected is shown as it is.
            IO.File.Delete(IO.Path.Combine(env.Folder, "Lorvavex.xml"))
            ' Passing "[MSG]" as untilText makes RunProgram return as soon as the message box is
            ' printed, without waiting for the program to end.
            Assert.Contains("[MSG] MyApplication_Startup: No existe el archivo de configuración", env.RunProgram("[MSG]", "CHKAUTO"))
        End Using
    End Sub

    ''' <summary>
    ''' The pipe server must exist before the program starts so that it has something to connect to.
    ''' The read runs on its own task because WaitForConnection blocks until the program connects.
    ''' ReadToEnd returns only when the program closes its end, and the wait gives up after 10
    ''' seconds.
    ''' </summary>
    Private Function ListenToChkAuto(ByVal env As TestEnv) As String
        Using pipe As New IO.Pipes.NamedPipeServerStream("ConnectionServer", IO.Pipes.PipeDirection.In)
            Dim received = Threading.Tasks.Task.Run(Function()
                                                         pipe.WaitForConnection()
                                                         Return New IO.StreamReader(pipe).ReadToEnd()
                                                     End Function)
            env.RunProgram(Nothing, "CHKAUTO")
            Assert.True(received.Wait(10000))
            Return received.Result
        End Using
    End Function

    <Fact>
    Public Sub SatellitesAreRefusedByTheLicenceService()
        Using env As New TestEnv()
            Dim output = env.RunProgram(Nothing, "SATELLITES")
            Assert.Contains("[MSG] VerifyTables: ", output)
            Assert.DoesNotContain("[FORM]", output)
        End Using
    End Sub

    <Fact>
    Public Sub SatellitesWithPermissionsAreRefusedAndNeedABoolean()
        Using env As New TestEnv()
            For Each permission In {"true", "false"}
                ' Both "true" and "false" reach table verification and are refused there, without
                ' opening the main window.
                Dim output = env.RunProgram(Nothing, "SATELLITESWITHPERMISSIONS", permission)
                Assert.Contains("[MSG] VerifyTables: ", output)
                Assert.DoesNotContain("[FORM]", output)
            Next
            ' A value that is not a boolean fails at startup; the main window's title is passed as
            ' untilText so the run stops at once if that window opens instead.
            Assert.Contains("[MSG] MyApplication_Startup: ", env.RunProgram("[FORM] xCNM100011", "SATELLITESWITHPERMISSIONS", "quizas"))
            ' Without the permission argument the job prints nothing at all.
            Assert.DoesNotContain("[", env.RunProgram(Nothing, "SATELLITESWITHPERMISSIONS"))
        End Using
    End Sub

    <Fact>
    Public Sub TestOpensTheTestScreen()
        Using env As New TestEnv()
            Dim output = env.RunProgram(Nothing, "TEST")
            Assert.Contains("[FORM] Test", output)
            ' The configuration shown comes from this test's Lorvavex.xml, whose server points at
            ' the environment's port.
            Assert.Contains("[CONFIG] server=localhost," & env.Port & ";uid=sa;pwd=lorvavex;database=MINETRA", output)
        End Using
    End Sub

End Class
