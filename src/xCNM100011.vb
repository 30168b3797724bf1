''' <summary>
''' Lists every licence in the licence database and, for the selected licence, its projects, and
''' opens the payment, security and library dialogs for them. On load it reads the configuration,
''' passes it to PROCNASA's global CONFIG, and looks up the user for the application's login; if
''' there is none, the status label says why and payment stays disabled. LoadLicenses rebuilds the
''' licence list, stores each row object in its item's Tag, reselects the previously selected
''' licence by id, and then refills the projects, where a null category shows blank and a null price
''' shows 0.00. After each modal dialog closes, both lists are reloaded from the database.
''' </summary>
Public Class xCNM100011

    Private Sub xCNM100011_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gCONFIG.Read()
        LORVAVEX.PROCNASA.GLOBAL.CONFIG = gCONFIG
        gUSUARIO = PROCNASA.Classes.CLS_USUARIO.GetUsuaurioByLogin_(My.Application.UserLogin)
        If gUSUARIO Is Nothing Then
            ' frmLicensePayment shows the sponsor taken from the user, so it needs one.
            lblEstatus.Text = "No existe el usuario '" & My.Application.UserLogin & "': no se pueden registrar pagos"
        Else
            gClient = New CoreFoundation.CHK_NET.EntityObjects.CLS_ClientInfo With {.Id = gUSUARIO.Id, .Name = gUSUARIO.Nombre}
        End If
        btnPago.Enabled = gUSUARIO IsNot Nothing
        LoadLicenses()
    End Sub

    Private Function SelectedLicense() As CLS_REPORT_ROW
        If lvLicencias.SelectedItems.Count = 0 Then Return Nothing
        Return lvLicencias.SelectedItems(0).Tag
    End Function

    Private Sub LoadLicenses()
        Dim selectedId As String = If(SelectedLicense() Is Nothing, "", SelectedLicense.id)
        lvLicencias.Items.Clear()
        For Each row As DataRow In PROCNASA.Classes.CLS_LIC_LOCAL.getAllLicense(gCONFIG.CONN_STRING_LICENSE).Rows
            Dim r As New CLS_REPORT_ROW(row)
            Dim item As New ListViewItem(New String() {r.serial, r.client, r.createDate, r.status, r.LicType, r.expiryDate, r.maxProjects, r.maxUsers, r.lastConnDate, r.firstTime, r.amount}) With {.Tag = r}
            lvLicencias.Items.Add(item)
            item.Selected = (r.id = selectedId)
        Next
        LoadProjects()
    End Sub

    Private Sub LoadProjects() Handles lvLicencias.SelectedIndexChanged
        lvProyectos.Items.Clear()
        If SelectedLicense() Is Nothing Then Return
        Dim cn As New PROCNASA.DataAccess.CLS_DATA(gCONFIG.CONN_STRING_LICENSE)
        Dim dt As New DataTable()
        cn.SetDataAdapter_("select ID, NOMBRE, CATEGORIA, DESCRIPCION, PRECIO from dtProyectos where ID_LICENCIA = @id order by NOMBRE")
        cn.DataAdapter.SelectCommand.Parameters.AddWithValue("@id", CInt(SelectedLicense.id))
        cn.DataAdapter.Fill(dt)
        For Each row As DataRow In dt.Rows
            lvProyectos.Items.Add(New ListViewItem(New String() {row("NOMBRE").ToString, CategoryName(row), row("DESCRIPCION").ToString, Price(row)}) With {.Tag = row})
        Next
    End Sub

    Private Function CategoryName(ByVal row As DataRow) As String
        If IsDBNull(row("CATEGORIA")) Then Return ""
        Return FrmSetAsLibrary.aCategory(row("CATEGORIA"))
    End Function

    Private Function Price(ByVal row As DataRow) As String
        If IsDBNull(row("PRECIO")) Then Return "0.00"
        Return Format(row("PRECIO"), "###,##0.00")
    End Function

    Private Sub btnPago_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPago.Click
        Using frm As New frmLicensePayment
            frm.ShowDialog(Me)
        End Using
        LoadLicenses()
    End Sub

    Private Sub btnSeguridad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeguridad.Click
        If SelectedLicense() Is Nothing Then Return
        Using frm As New FrmSecurityAdm With {.LicenseCode = SelectedLicense.id}
            frm.ShowDialog(Me)
        End Using
        LoadLicenses()
    End Sub

    Private Sub btnBiblioteca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBiblioteca.Click
        If lvProyectos.SelectedItems.Count = 0 Then Return
        Dim row As DataRow = lvProyectos.SelectedItems(0).Tag
        Using frm As New FrmSetAsLibrary With {.licenseId = SelectedLicense.id, .projectId = row("ID").ToString, .projectName = row("NOMBRE").ToString,
                                                .currentCategory = CategoryName(row), .defaultDescription = row("DESCRIPCION").ToString, .defaultPrice = Price(row)}
            frm.ShowDialog(Me)
        End Using
        LoadLicenses()
    End Sub

End Class
