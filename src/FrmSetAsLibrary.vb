' Lets the user change a project's library category, description, price and library name and
' description, then saves them through UpdateLibraryInfo. The caller sets the public fields before
' showing the form. Load copies those fields into the text boxes, fills the category list and
' reads the library name and comment for licenseId. On selection, validateFormFields checks the
' price and the license, then setAsLibrary turns the chosen category into its index and saves.
' Only a successful save closes the form.
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CHK_NET.GLOBAL
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.Classes.CLS_LIC_LOCAL
Public Class FrmSetAsLibrary
    Dim ds As New DataSet("DS")
    Dim connectionStringEBOOK As String
    Dim ProjectCode() As Integer
    Public projectName As String
    Public currentCategory As String
    Public defaultDescription As String
    Public defaultPrice As String
    Public projectId As String
    Public licenseId As String
    ''' <summary>
    ''' Each entry's position is the category code that setAsLibrary saves, so the order must not
    ''' change.
    ''' </summary>
    Friend Shared aCategory() As String = {"No es Biblioteca", "Biblioteca Minetra", "Biblioteca Certificada", "Biblioteca Publica", "Biblioteca Privada"}

    Private Sub btncancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancelar.Click
        Me.Dispose()
    End Sub
    ' le esapara una accion a un boton cuando se preciona la tecla escape mediante el formulario

    Private Sub FrmSetAsLibrary_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Dispose()
        End If
    End Sub

    Private Sub FrmSetAsLibrary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtProjectName.Text = projectName
        Me.txtOldCategory.Text = currentCategory
        Me.txtDescription.Text = defaultDescription
        Me.txtPrice.Text = defaultPrice
        For iCounter As Integer = 0 To aCategory.Length - 1
            ' Leaves out the current category; when it is empty, also leaves out index 0. For
            ' example, an empty category lists items 1 to 4, while "Biblioteca Publica" lists 0,
            ' 1, 2 and 4.
            If UCase(currentCategory) <> UCase(aCategory(iCounter)) AndAlso Not (currentCategory.Length = 0 And iCounter = 0) Then
                Me.cmbCategory.Items.Add(aCategory(iCounter))
            End If
        Next
        ' Selecting the first item raises SelectedValueChanged, so the price field's enabled state
        ' matches that item.
        Me.cmbCategory.SelectedIndex = 0

        'Load Library info
        getlibraryinfo()
    End Sub

    Private Sub btnseleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnseleccionar.Click
        Dim sValue As String = ""
        If validateFormFields(sValue) Then
            setAsLibrary(sValue)
        End If
    End Sub

    Private Sub setAsLibrary(ByVal svalue As String)
        Dim sCategoryCode As String = "0"
        ' A text match with no hit keeps code "0".
        For iCounter As Integer = 0 To aCategory.Length - 1
            If UCase(cmbCategory.SelectedItem.ToString()) = UCase(aCategory(iCounter)) Then
                ' The index is converted to text, so "Biblioteca Certificada" gives "2".
                sCategoryCode = iCounter
                Exit For
            End If
        Next

        ' When the update returns False, the form stays open and keeps the entered values.
        If UpdateLibraryInfo(gCONFIG, Me.projectId, sCategoryCode, Me.txtDescription.Text.Trim(), svalue, licenseId, Me.txtLibName.Text.Trim(), Me.txtLibDesc.Text.Trim) Then
            MessageBox.Show("Informacion grabada correctamente", "Aviso")
            Me.Dispose()
        End If


    End Sub

    Private Function validateFormFields(ByRef sValue As String) As Boolean

        ' A disabled price is saved as the formatted zero.
        sValue = Format(0.0, "###,##0.00")
        If txtPrice.Enabled Then
            Dim decNum As Double
            Try
                ' CDbl parses with the current culture; bad text resets the field to 0.00 and
                ' gives it focus.
                decNum = CDbl(txtPrice.Text)
            Catch ex As Exception
                MessageBox.Show("El valor de Precio es invalido. Por favor revise", "Aviso")
                txtPrice.Text = "0.00"
                txtPrice.Focus()
                Return False
            End Try

            ' For example, 1234.5 becomes "1,234.50", using the culture's separators.
            sValue = Format(decNum, "###,##0.00")
        End If
        Dim SelectedCategory As String = cmbCategory.SelectedItem.ToString()

        ' Minetra and Certificada categories need isMasterLicense to be nonzero.
        If (UCase(SelectedCategory) = UCase(aCategory(1)) Or UCase(SelectedCategory) = UCase(aCategory(2))) AndAlso isMasterLicense = 0 Then
            MessageBox.Show("Para marcar proyectos como Bibliotecas Minetra o Certificadas su licencia debe ser 'Maestra'", "Aviso")
            Return False
        End If

        Return True

    End Function


    Private Sub cmbCategory_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedValueChanged
        Dim SelectedCategory As String = cmbCategory.SelectedItem.ToString()
        ' Categories 0, 3 and 4 carry no price, so it is forced to 0.00 and locked.
        If UCase(SelectedCategory) = UCase(aCategory(0)) Or _
           UCase(SelectedCategory) = UCase(aCategory(3)) Or _
           UCase(SelectedCategory) = UCase(aCategory(4)) Then
            Me.txtPrice.Text = "0.00"
            Me.txtPrice.Enabled = False
            Me.lblPrice.Enabled = False
        Else
            Me.txtPrice.Enabled = True
            Me.lblPrice.Enabled = True
        End If
    End Sub

    Private Sub getlibraryinfo()

        'Load the Library info
        Dim lLicenseId As Long
        ' A non-numeric licenseId skips the lookup, so only a parsed number goes into the SQL
        ' text.
        If Not Long.TryParse(Me.licenseId, lLicenseId) Then Return
        Dim dtLibraryInfo As DataTable = SqlHelper.ExecuteDatatable("select * from dtSeriales where id=" & lLicenseId.ToString(), gCONFIG.CONN_STRING_LICENSE)

        ' With no result or no row, the library fields keep their design-time text.
        If dtLibraryInfo Is Nothing Then Return
        If dtLibraryInfo.Rows.Count = 0 Then Return

        Me.txtLibName.Text = dtLibraryInfo.Rows(0).Item("NOMBRE_BIB").ToString.Trim()
        Me.txtLibDesc.Text = dtLibraryInfo.Rows(0).Item("COMENTARIO").ToString.Trim()

    End Sub

End Class
