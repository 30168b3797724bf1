''' <summary>
''' Records a payment against an existing license. The user types the serial into four text boxes,
''' or picks it from an F4 or double-click lookup list. Once the trimmed boxes total 16 characters,
''' the license is loaded and its client, limits, dates and status are shown, and the accept button
''' is enabled. On accept, the dates and amount are validated and the license is read again. The
''' edited values are then copied onto it and passed to InsertPaymentInfo, and the form is reset for
''' the next serial.
''' </summary>
Public Class frmLicensePayment
    Private Sub txtlicense1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicense1.TextChanged
        ' Re-checks the serial on every keystroke, so a complete serial triggers a database lookup
        ' from inside this handler.
        Call enableButtons("")
        ' Moving focus on the fourth character lets the serial be typed as one continuous string.
        If Len(txtLicense1.Text.Trim) = 4 Then
            txtLicense2.Focus()
        End If
    End Sub
    Private Sub enableButtons(ByVal val1 As String)
        ' The test is on the combined length rather than on each box. When the total is not 16,
        ' the button is disabled, so clearing any box blocks saving.
        If Len(txtLicense1.Text.Trim) + Len(txtLicense2.Text.Trim) + Len(txtLicense3.Text.Trim) + Len(txtLicense4.Text.Trim) = 16 Then
            btnAceptar.Enabled = True
            ' The wait cursor covers the synchronous lookup in populateFields.
            Cursor = Cursors.WaitCursor
            Call populateFields(val1)
            Cursor = Cursors.Default
        Else
            btnAceptar.Enabled = False
        End If
    End Sub
    Private Sub txtlicense2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicense2.TextChanged
        Call enableButtons("")
        If Len(txtLicense2.Text.Trim) = 4 Then
            txtLicense3.Focus()
        End If
    End Sub
    Private Sub txtlicense3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicense3.TextChanged
        Call enableButtons("")
        If Len(txtLicense3.Text.Trim) = 4 Then
            txtLicense4.Focus()
        End If
    End Sub
    Private Sub txtlicense4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicense4.TextChanged
        If Len(txtLicense4.Text.Trim) = 4 Then
            ' For the last segment, focus moves to the expiry picker before the lookup runs, the
            ' reverse of the other three segments.
            dtpExpiryDate.Focus()
        End If
        Call enableButtons("")
    End Sub
    Private Sub clearFields()
        ' Resets the display to defaults: expiry now, 3 projects, 2 users. It runs before every
        ' lookup, so a serial that is not found leaves no data from the previous license on
        ' screen.
        txtnombre.Text = ""
        dtpExpiryDate.Value = Now

        updMaxProjects.Value = 3
        updMaxUsers.Value = 2

        lblCreationDate.Text = ""
        lblVerification.Text = ""
        lblStatus.Text = ""
        txtAmount.Text = ""
        txtComment.Text = ""
    End Sub
    Private Sub populateFields(ByVal val1 As String)
        ' Builds the XXXX-XXXX-XXXX-XXXX form, the same 19-character layout that LicenseHelp_
        ' splits by position.
        Dim l As String = txtLicense1.Text.Trim + "-" + txtLicense2.Text.Trim + "-" + txtLicense3.Text.Trim + "-" + txtLicense4.Text.Trim
        Dim lic As PROCNASA.Classes.CLS_LIC_LOCAL
        Call clearFields()

        lic = New PROCNASA.Classes.CLS_LIC_LOCAL(gCONFIG.CONN_STRING_LICENSE, l)
        ' A negative IdLicencia means no license matched, so the button is disabled to stop a
        ' payment being saved.
        If lic.IdLicencia < 0 Then
            MessageBox.Show("La licencia especificada no existe", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtLicense1.Focus()
            btnAceptar.Enabled = False
        Else
            txtnombre.Text = lic.ClientName
            dtpExpiryDate.Value = lic.FechaCaducidad
            updMaxProjects.Value = lic.MaxProyectos
            updMaxUsers.Value = lic.MaxUsuarios
            lblCreationDate.Text = lic.CreationDate
            lblVerification.Text = lic.FechaUltimaVerificacion
            ' Status 0 shows as normal and any other value as suspended.
            If lic.EstatusLicencia = 0 Then
                lblStatus.Text = "Normal"
            Else
                lblStatus.Text = "Suspendida"
            End If
        End If

    End Sub
    Private Sub license1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLicense1.KeyDown
        Try
            If e.KeyCode = Keys.F4 Then
                Call LicenseHelp_(txtLicense1)
            End If
        Catch ex As Exception
            MessageBox.Show("txtIniJefe_KeyDown: " + ex.Message)
        End Try
    End Sub
    Private Sub txtLicense1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLicense1.DoubleClick
        Call LicenseHelp_(txtLicense1)
    End Sub
    Private Sub txtLicense1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLicense1.GotFocus
        lblEstatus.Text = "<F4> Ayuda licencias"
    End Sub
    Private Sub txtLicense1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLicense1.LostFocus
        lblEstatus.Text = ""
    End Sub
    Private Sub LicenseHelp_(ByVal txtLicense As TextBox)
        Try
            Dim r As DataRow
            ' Shows all licenses in a selection list on SERIAL, seeded with the box's current
            ' text. The result is Nothing when nothing is chosen.
            r = PROCNASA.Funciones.ayudaF4x_(PROCNASA.Classes.CLS_LIC_LOCAL.getAllLicense(gCONFIG.CONN_STRING_LICENSE), txtLicense.Text.Trim, "Ayuda de Licencias", "SERIAL", "Serie de la Licencia", "", "", "", "", "", "")
            If Not r Is Nothing Then
                ' Splits the serial at offsets 0, 5, 10 and 15, skipping the dashes at 4, 9 and
                ' 14. For example, "ABCD-EFGH-IJKL-MNOP" gives ABCD, EFGH, IJKL and MNOP. Each
                ' assignment fires TextChanged, so the lookup runs once the total reaches 16.
                txtLicense1.Text = r.Item("SERIAL").ToString.Trim.Substring(0, 4)
                txtLicense2.Text = r.Item("SERIAL").ToString.Trim.Substring(5, 4)
                txtLicense3.Text = r.Item("SERIAL").ToString.Trim.Substring(10, 4)
                txtLicense4.Text = r.Item("SERIAL").ToString.Trim.Substring(15, 4)
                Application.DoEvents()
            End If
        Catch ex As Exception
            MessageBox.Show("LicenseHelp_: " + ex.Message)
        End Try
    End Sub
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim lic As PROCNASA.Classes.CLS_LIC_LOCAL
        Dim l As String
        Dim Amount As Double
        Dim nw As Date = Now
        ' Counts whole days from now to the expiry date, and only 0 to 540 is accepted. A date 541
        ' days ahead is rejected.
        Dim DateDif As Integer = DateDiff(DateInterval.Day, nw, dtpExpiryDate.Value)
        If DateDif < 0 Then
            MessageBox.Show("La fecha de caducidad no puede ser menor a la del dia de hoy", "Aviso")
            Return
        ElseIf DateDif > 540 Then
            MessageBox.Show("La fecha de caducidad no puede estar a mas de 18 meses en el futuro", "Aviso")
            Return
        End If
        l = txtLicense1.Text.Trim + "-" + txtLicense2.Text.Trim + "-" + txtLicense3.Text.Trim + "-" + txtLicense4.Text.Trim
        Cursor = Cursors.WaitCursor

        ' Reads the license again instead of reusing what populateFields showed, so the record
        ' found now is the one that gets updated.
        lic = New PROCNASA.Classes.CLS_LIC_LOCAL(gCONFIG.CONN_STRING_LICENSE, l)
        Cursor = Cursors.Default
        If lic.IdLicencia < 0 Then
            MessageBox.Show("La licencia especificada no existe", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtLicense1.Focus()
            btnAceptar.Enabled = False
            Return
        ElseIf txtAmount.Text.Trim.Length = 0 Then
            txtAmount.Focus()
            MessageBox.Show("Por favor especifique el monto del pago", "Aviso")
            Return
        End If
        Try
            ' A text that cannot convert throws, and the catch reports it as non-numeric.
            Amount = CType(txtAmount.Text.Trim, Double)
        Catch ex As Exception
            txtAmount.Focus()
            MessageBox.Show("El monto debe ser numerico", "Aviso")
            Return
        End Try
        If Amount < 0 Then
            txtAmount.Focus()
            MessageBox.Show("El monto debe ser mayor a cero", "Aviso")
            Return
        End If
        ' A negative hour count means the payment date lies after now.
        If DateDiff(DateInterval.Hour, dtpPaymentDate.Value, Now) < 0 Then
            dtpPaymentDate.Focus()
            MessageBox.Show("La fecha de pago debe ser menor a la fecha actual", "Aviso")
            Return
        End If
        ' Copies the form's values onto the freshly loaded object, which InsertPaymentInfo
        ' receives along with gCONFIG.
        lic.PaymentAmount = Amount
        lic.PaymentComment = txtComment.Text.Trim
        lic.PaymentDate = dtpPaymentDate.Value
        lic.MaxProyectos = updMaxProjects.Value
        lic.MaxUsuarios = updMaxUsers.Value
        lic.FechaCaducidad = dtpExpiryDate.Value

        If PROCNASA.Classes.CLS_LIC_LOCAL.InsertPaymentInfo(gCONFIG, lic) Then
            MessageBox.Show("Pago registrado correctamente", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The reset runs whether or not the insert reported success. Emptying the boxes drops the
        ' total below 16, which leaves the button disabled.
        Call clearFields()
        txtLicense1.Text = ""
        txtLicense2.Text = ""
        txtLicense3.Text = ""
        txtLicense4.Text = ""
        btnAceptar.Enabled = False
        txtLicense1.Focus()
    End Sub
    Private Sub frmLicensePayment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the current client's name and numeric id when the form loads.
        txtFather.Text = gClient.Name + " (Clave numerica: " + CStr(gClient.Id) + ")"
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    Private Sub frmLicensePayment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    Private Sub frmLicensePayment_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape disposes the form, which closes it.
            Me.Dispose()
        End If
    End Sub
End Class
