' Shows and edits the security profile of one license: the security code, e-mail, secret question
' and secret answer. On its first activation the form reads the record for LicenseCode through
' CLS_LIC_LOCAL, using the license connection string in gCONFIG. The accept button validates the
' fields, copies them into a new CLS_LIC_LOCAL item and saves it with UpdateSecurityData. Callers
' set LicenseCode, finishWhenSaving and proposedCode before the form is first activated, and read
' savedOK once it closes.
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.Classes

Public Class FrmSecurityAdm

    Dim connMaster As New SqlConnection
    Dim connBDNueva As New SqlConnection
    Dim connPrueba As New SqlConnection

    Dim Comm As New SqlCommand
    Dim Mensaje As String

    Public LicenseCode As String
    Public LicenseObjectId As String

    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits loading to the first
    ''' time and keeps later activations from overwriting the user's edits.
    ''' </summary>
    Dim inicio As Boolean = True
    Public finishWhenSaving As Boolean = False
    ''' <summary>
    ''' Set to True only after a successful update and never reset here, so one success stays
    ''' recorded even if a later save fails.
    ''' </summary>
    Public savedOK As Boolean = False
    Public proposedCode As String

    Private Sub btnsalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnsalir.Click
        Me.Dispose()
    End Sub

#Region "Funciones Financieras"

    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        Dim item As New CLS_LIC_LOCAL

        item.IdLicencia = LicenseCode

        Dim newSecurityCode As String = Me.txtSecurityCode.Text.Trim
        Dim newEmail As String = Me.txtEmail.Text.Trim

        ' A blank code is allowed. Answering Yes returns so the user can type a code, and
        ' answering No goes on to save the blank code.
        If Len(newSecurityCode) = 0 Then
            If MessageBox.Show("El Codigo de Seguridad esta en blanco. " & vbNewLine & _
                               "Aunque el Sistema lo permite de esa manera, es muy importante por su seguridad el establecer un codigo." & vbNewLine & _
                               "Desea establecer un Codigo que no sea blanco?", "Confirme", MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
                        = Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        End If

        ' An empty e-mail skips the format check but must still match the confirmation, so the
        ' confirmation box must be blank as well.
        If Len(newEmail) > 0 Then
            If Not EmailAddressCheck(newEmail) Then
                MessageBox.Show("Por favor revise la direccion de E-mail", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        If newEmail <> txtEmail2.Text.Trim Then
            MessageBox.Show("El E-Mail no concuerda con la confirmacion. Por favor revise la direccion de E-mail", "Aviso", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        item.CodigoSeguridad = newSecurityCode
        item.Email = newEmail
        item.PreguntaSecreta = txtSecretQuestion.Text.Trim
        item.RespuestaSecreta = txtSecretAnswer.Text.Trim

        ' The confirmation is cleared before saving, so after either outcome the user must retype
        ' it to save again.
        Me.txtEmail2.Text = ""

        If CLS_LIC_LOCAL.UpdateSecurityData(gCONFIG, item) Then
            savedOK = True
            MessageBox.Show("Perfil de Seguridad Actualizado Correctamente", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The form closes only on success. On failure it stays open so the user can retry.
            If finishWhenSaving Then
                Me.Dispose()
            End If

        Else
            MessageBox.Show("Error al intentar actualizar Perfil de Seguridad", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Overloads Function EmailAddressCheck(ByVal emailAddress As String) As Boolean

        Dim pattern As String

        pattern = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"

        Dim emailAddressMatch As System.Text.RegularExpressions.Match = _
          System.Text.RegularExpressions.Regex.Match(emailAddress, pattern)
        If emailAddressMatch.Success Then
            EmailAddressCheck = True
        Else
            EmailAddressCheck = False
        End If

    End Function


#End Region


    Private Sub FrmSecurityAdm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If inicio = True Then
            inicio = False
            Cursor = Cursors.WaitCursor

            ' LicenseCode must hold an integer string here, or CInt throws.
            Dim reg As New CLS_LIC_LOCAL(gCONFIG.CONN_STRING_LICENSE, CInt(LicenseCode))

            txtSecurityCode.Text = reg.CodigoSeguridad
            txtEmail.Text = reg.Email
            txtSecretQuestion.Text = reg.PreguntaSecreta
            txtSecretAnswer.Text = reg.RespuestaSecreta

            If finishWhenSaving Then
                ' proposedCode is read only when finishWhenSaving is True, and in that case it
                ' must not be Nothing.
                If Len(proposedCode.Trim) > 0 Then
                    txtSecurityCode.Text = proposedCode.Trim
                End If
            End If

            Cursor = Cursors.Default
        End If

    End Sub

    Private Sub FrmSecurityAdm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub FrmSecurityAdm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Dispose()
        End If

    End Sub

End Class
