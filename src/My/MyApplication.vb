Namespace My
Partial Class MyApplication
    ''' <summary>
    ''' Stays empty when no argument is given, and is set only when the first argument matches none
    ''' of the modes below, because every recognised mode ends the process with End before reaching
    ''' the assignment.
    ''' </summary>
    Public UserLogin As String = ""

    Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        ' Only the VERIFYTABLESNOFORMS mode sets this, so in that mode a failure is rethrown with
        ' just its message instead of being shown in a message box.
        Dim TestMode As Boolean = False
        Try
            If e.CommandLine.Count > 0 Then
                If Not String.IsNullOrEmpty(e.CommandLine(0)) Then
                    ' Trimming and upper-casing make the mode match case-insensitive, so "
                    ' verifytables " selects the VERIFYTABLES branch.
                    Dim argument As String = e.CommandLine(0).Trim().ToUpper()
                    Select Case argument
                        ' Each mode runs its work and then calls End, which stops the application,
                        ' so normal startup never continues after a recognised mode.
                        Case "VERIFYTABLES"
                            VerifyTables()
                            End
                        Case "VERIFYTABLESNOFORMS"
                            TestMode = True
                            VerifyTablesNoForms()
                            End
                        Case "SATELLITES"
                            ExecuteProductForm()
                            End
                        Case "TEST"
                            ' The shared configuration is built lazily, only when it is missing or
                            ' its system connection string is blank. This branch also copies the
                            ' DbMinetra connection string, which the other modes do not.
                            If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Trim() = "" Then
                                LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", System.Environment.CurrentDirectory)
                                With LORVAVEX.PROCNASA.GLOBAL.CONFIG
                                    .Read()
                                    .CONN_STRING_SIST = .EstuderConnectionString
                                    .CONN_STRING_PASS = .PassConnectionString
                                    .CONN_STRING_BOOK = .SystemConnectionString
                                    .CONN_STRING_MINETRA = .DbMinetraConnectionString
                                    .CLAVE_SISTEMA = "CHK_NET"
                                End With
                            End If
                            Dim frm As New LORVAVEX.MINETRA.WinForms.Chk_Net.Forms.Test()
                            frm.ShowDialog()
                            End
                        Case "CHKAUTO"
                            ChkAuto()
                            End
                        Case "SATELLITESWITHPERMISSIONS"
                            ' The form opens only when exactly two arguments are given and the
                            ' second is not blank. In every other case the mode just ends the
                            ' process.
                            If e.CommandLine.Count = 2 Then
                                If Not String.IsNullOrWhiteSpace(e.CommandLine(1)) Then
                                    ' CBool accepts "True"/"False" in any case or a number (0 is
                                    ' False). Other text throws, and the handler below shows the
                                    ' error.
                                    Dim administrator As Boolean = CBool(e.CommandLine(1))
                                    ExecuteProductFormWithPermissions(administrator)
                                End If
                            End If
                            End
                    End Select
                    UserLogin = argument
                End If
            End If
        Catch ex As Exception
            If TestMode Then
                Throw New Exception(ex.Message)
            Else
                MessageBox.Show(String.Format("MyApplication_Startup: {0}", ex.Message))
            End If
        End Try
    End Sub
    Private Sub VerifyTables()
        Try
            ' Read runs first because the connection-string copies that follow take their values
            ' from the freshly read configuration.
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Trim() = "" Then
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", System.Environment.CurrentDirectory)
                With LORVAVEX.PROCNASA.GLOBAL.CONFIG
                    .Read()
                    .CONN_STRING_SIST = .EstuderConnectionString
                    .CONN_STRING_PASS = .PassConnectionString
                    .CONN_STRING_BOOK = .SystemConnectionString
                    .CLAVE_SISTEMA = "CHK_NET"
                End With
            End If
            Dim oProject As LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_Project = New LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_Project()
            ' The progress form is built on the project's ProgressTable. DoEvents lets the form
            ' paint before VerifyProjectDatabases blocks the UI thread while it runs
            ' synchronously.
            Using frm As New LORVAVEX.MINETRA.WinForms.xFrmProgress(oProject.ProgressTable)
                frm.ProgressBarControl1.Properties.Maximum = 100
                frm.Show()
                My.Application.DoEvents()
                oProject.VerifyProjectDatabases(LORVAVEX.PROCNASA.GLOBAL.CONFIG)
                frm.Close()
            End Using
            ' The file association is written only after the verification succeeds, because an
            ' exception jumps straight to the message box and skips it.
            SetFileAssociation()
            MessageBox.Show("Proceso de verificación terminado correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(String.Format("VerifyTables: {0}", ex.Message))
        End Try
    End Sub
    Private Sub VerifyTablesNoForms()
        Try
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Trim() = "" Then
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", System.Environment.CurrentDirectory)
                With LORVAVEX.PROCNASA.GLOBAL.CONFIG
                    .Read()
                    .CONN_STRING_SIST = .EstuderConnectionString
                    .CONN_STRING_PASS = .PassConnectionString
                    .CONN_STRING_BOOK = .SystemConnectionString
                    .CLAVE_SISTEMA = "CHK_NET"
                End With
            End If
            ' This is the same verification as VerifyTables, but without the progress form,
            ' registry changes or confirmation box, so it can run unattended.
            Dim oProject As LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_Project = New LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_Project()
            oProject.VerifyProjectDatabases(LORVAVEX.PROCNASA.GLOBAL.CONFIG)
        Catch ex As Exception
            ' The exception is rewrapped with a prefix and rethrown to the startup handler, which
            ' rethrows it again in test mode. Only the message survives, not the original
            ' exception type.
            Throw New Exception(String.Format("VerifyTables: {0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Both writes go under HKEY_CURRENT_USER, so they need no machine-wide rights. SetValue with
    ''' an empty name sets the key's default value and creates missing keys.
    ''' </summary>
    Public Sub SetFileAssociation()
        Dim value As String = "HKEY_CURRENT_USER\Software\Classes\lorvavex.minetra\shell\open\command"
        ' "%1" is replaced by the shell with the opened file's path. Double-clicking a .minetra
        ' file then runs Estuder.exe from this application's startup folder with that path.
        Dim path As String = System.Windows.Forms.Application.StartupPath + "\Estuder.exe ""%1"""
        Microsoft.Win32.Registry.SetValue(value, "", path)

        ' This maps the .minetra extension to the class key written above, and that class key
        ' holds the open command.
        Dim value2 As String = "HKEY_CURRENT_USER\Software\Classes\.minetra"
        Dim path2 As String = "lorvavex.minetra"
        Microsoft.Win32.Registry.SetValue(value2, "", path2)
    End Sub
    Private Sub ExecuteProductForm()
        Try
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Trim() = "" Then
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", System.Environment.CurrentDirectory)
                With LORVAVEX.PROCNASA.GLOBAL.CONFIG
                    .Read()
                    .CONN_STRING_SIST = .EstuderConnectionString
                    .CONN_STRING_PASS = .PassConnectionString
                    .CONN_STRING_BOOK = .SystemConnectionString
                    .CLAVE_SISTEMA = "CHK_NET"
                End With
            End If
            Dim co As New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy()
            co.LicenseServiceActive()
            ' ProjectCode goes through CInt, so a non-numeric code throws and ends up in the
            ' message box below.
            Dim oProyect As LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo = co.GetProject(CInt(LORVAVEX.PROCNASA.GLOBAL.CONFIG.ProjectCode))
            Using frm As New LORVAVEX.MINETRA.WinForms.Chk_Net.Forms.xCNC100014 With {.Project = oProyect}
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("VerifyTables: {0}", ex.Message))
        End Try
    End Sub
    Private Sub ChkAuto()
        Try
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Trim() = "" Then
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", System.Environment.CurrentDirectory)
                With LORVAVEX.PROCNASA.GLOBAL.CONFIG
                    .Read()
                    .CONN_STRING_SIST = .EstuderConnectionString
                    .CONN_STRING_PASS = .PassConnectionString
                    .CONN_STRING_BOOK = .SystemConnectionString
                    .CLAVE_SISTEMA = "CHK_NET"
                End With
            End If
            ' The stream targets the pipe on the local machine. Connect without a timeout waits
            ' until the server side accepts.
            namedPipeClientStream = New System.IO.Pipes.NamedPipeClientStream(PipeName)
            Dim oProject As LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_Project = New LORVAVEX.MINETRA.Chk_Net.BusinessLayer.CLS_Project()
            namedPipeClientStream.Connect()
            ' The project is given the connected pipe so that it can write to the process that
            ' owns the pipe while it verifies the databases.
            oProject.namedPipeClientStream = namedPipeClientStream
            oProject.VerifyProjectDatabases(LORVAVEX.PROCNASA.GLOBAL.CONFIG)
            namedPipeClientStream.Close()
        Catch ex As Exception
            ' With no connected pipe to report it on, the error goes on to the startup handler, which shows it.
            If namedPipeClientStream Is Nothing OrElse Not namedPipeClientStream.IsConnected Then Throw
            ' Errors are written as "[ERROR]:" plus the message, so the reader can tell them apart
            ' from progress messages.
            SendMessage(String.Format("[ERROR]:{0}", ex.Message))
        End Try
    End Sub
    Private Sub ReportProgress(ByVal porcentaje As Integer)
        ' Progress has no separator after the tag, so 45 is sent as "[PROGRESS]45".
        SendMessage("[PROGRESS]" + porcentaje.ToString())
    End Sub
    Private Sub SendMessage(ByVal Message As String)
        ' ASCII encoding turns any non-ASCII character, such as an accented letter in a message,
        ' into '?'.
        Dim ByteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(Message)
        namedPipeClientStream.Write(ByteArray, 0, ByteArray.Length)
    End Sub
    ''' <summary>
    ''' This field is set and connected by ChkAuto. SendMessage and ReportProgress depend on it
    ''' being connected before they write.
    ''' </summary>
    Dim namedPipeClientStream As System.IO.Pipes.NamedPipeClientStream
    Private Const PipeName As String = "ConnectionServer"
    Private Sub ExecuteProductFormWithPermissions(ByVal Administrator As Boolean)
        Try
            If LORVAVEX.PROCNASA.GLOBAL.CONFIG Is Nothing OrElse LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Trim() = "" Then
                LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", System.Environment.CurrentDirectory)
                With LORVAVEX.PROCNASA.GLOBAL.CONFIG
                    .Read()
                    .CONN_STRING_SIST = .EstuderConnectionString
                    .CONN_STRING_PASS = .PassConnectionString
                    .CONN_STRING_BOOK = .SystemConnectionString
                    .CLAVE_SISTEMA = "CHK_NET"
                End With
            End If

            Dim co As New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy()
            co.LicenseServiceActive()
            Dim oProyect As LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo = co.GetProject(CInt(LORVAVEX.PROCNASA.GLOBAL.CONFIG.ProjectCode))
            ' This is the same flow as ExecuteProductForm, except the form also receives the
            ' administrator flag parsed from the second command-line argument.
            Using frm As New LORVAVEX.MINETRA.WinForms.Chk_Net.Forms.xCNC100014 With {.Project = oProyect, .IsAdministrator = Administrator}
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(String.Format("VerifyTables: {0}", ex.Message))
        End Try
    End Sub
End Class
End Namespace
