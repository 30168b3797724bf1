''' <summary>The screens that the main window opens, driven as a user drives them.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Splits a serial written as four groups of four joined by dashes at offsets 0, 5, 10 and 15,
    ''' which skips the dashes, and types each group into its own box; a serial shorter than 19
    ''' characters makes Substring throw.
    ''' </summary>
    Private Shared Sub TypeSerial(ByVal frm As frmLicensePayment, ByVal serial As String)
        frm.txtLicense1.Text = serial.Substring(0, 4)
        frm.txtLicense2.Text = serial.Substring(5, 4)
        frm.txtLicense3.Text = serial.Substring(10, 4)
        frm.txtLicense4.Text = serial.Substring(15, 4)
    End Sub

    ''' <summary>
    ''' Gives an environment holding the ADMIN user and one licence that expires in a month and
    ''' already has a payment of 100. The licence ID is handed back through id because the return
    ''' value is the environment, which the caller disposes.
    ''' </summary>
    Private Shared Function NewEnvWithLicence(ByRef id As Integer) As TestEnv
        NewEnvWithLicence = New TestEnv()
        NewEnvWithLicence.Exec("PASS", "insert into dbTabPass (LOGIN, NOMBRE) values (@p0, @p1)", "ADMIN", "Administrador")
        id = NewEnvWithLicence.AddLicense("AAAA-BBBB-CCCC-DDDD", "Cliente Uno", Today.AddMonths(1), 100)
    End Function

    <Fact>
    Public Sub PaymentPickedWithF4IsStoredWithTheNewExpiryAndLimits()
        Dim id As Integer
        Using env = NewEnvWithLicence(id), main = OpenMainWindow("ADMIN")
            Dim expiry = Today.AddMonths(6)
            Dim messages = Drive(Sub() main.btnPago.PerformClick(),
                                 Sub(f)
                                     Dim frm As frmLicensePayment = f
                                     Assert.Equal("Administrador (Clave numerica: 1)", frm.txtFather.Text)
                                     ' Only part of the first group is typed, so the four boxes
                                     ' below are filled by the F4 pick and not by typing.
                                     frm.txtLicense1.Text = "aa"
                                     ' OnKeyDown is protected on Control, so it is called through
                                     ' reflection; this raises the box's KeyDown handlers with F4
                                     ' without a real key message.
                                     GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.txtLicense1, New Object() {New KeyEventArgs(Keys.F4)})
                                     Assert.Equal({"AAAA", "BBBB", "CCCC", "DDDD"}, {frm.txtLicense1.Text, frm.txtLicense2.Text, frm.txtLicense3.Text, frm.txtLicense4.Text})
                                     Assert.Equal("Cliente Uno", frm.txtnombre.Text)
                                     Assert.Equal("Normal", frm.lblStatus.Text)
                                     frm.dtpExpiryDate.Value = expiry
                                     frm.updMaxProjects.Value = 5
                                     frm.updMaxUsers.Value = 4
                                     frm.txtAmount.Text = "250.5"
                                     frm.btnAceptar.PerformClick()
                                     frm.Close()
                                 End Sub,
                                 Sub(f)
                                     ' This second handler gets the pick window that F4 opened
                                     ' from inside the first handler.
                                     Dim pick As PROCNASA.FrmAyudaF4 = f
                                     ' The pick list holds the single licence, so Single fails if
                                     ' the list shows none or more than one.
                                     Assert.Equal("AAAA-BBBB-CCCC-DDDD", pick.lvDatos.Items.Cast(Of ListViewItem).Single().Text)
                                     pick.btnAceptar.PerformClick()
                                 End Sub)
            ' Only the success message is returned, so opening and closing the pick window adds no
            ' message.
            Assert.Equal({"Pago registrado correctamente"}, messages)
            Dim row = env.Query("LICENCIAS", "select FHA_CADUCIDAD, MAX_PROYECTOS, MAX_USUARIOS from dtSeriales where ID = @p0", id).Rows(0)
            ' Only the date part of the stored expiry is compared, so any time part the program
            ' saves does not matter.
            Assert.Equal(expiry, CDate(row("FHA_CADUCIDAD")).Date)
            Assert.Equal({5, 4}, {row("MAX_PROYECTOS"), row("MAX_USUARIOS")})
            ' Column 10 is the licence's payment total: the 100 paid when the environment was set
            ' up plus the new 250.5 gives 350.50, which shows the list was reloaded after the
            ' save.
            Assert.Equal("350.50", main.lvLicencias.Items(0).SubItems(10).Text)
        End Using
    End Sub

    <Fact>
    Public Sub PaymentRefusesUnknownSerialsBadDatesAndBadAmounts()
        Dim id As Integer
        Using env = NewEnvWithLicence(id), main = OpenMainWindow("ADMIN")
            Dim messages = Drive(Sub() main.btnPago.PerformClick(),
                                 Sub(f)
                                     Dim frm As frmLicensePayment = f
                                     ' An unknown serial disables Aceptar and raises the first
                                     ' expected message.
                                     TypeSerial(frm, "ZZZZ-BBBB-CCCC-DDDD")
                                     Assert.False(frm.btnAceptar.Enabled)
                                     TypeSerial(frm, "AAAA-BBBB-CCCC-DDDD")
                                     ' The day before today and a date 542 days ahead are each
                                     ' refused with their own message, in the order they are
                                     ' tried.
                                     For Each value In {Today.AddDays(-1), Today.AddDays(542)}
                                         frm.dtpExpiryDate.Value = value
                                         frm.btnAceptar.PerformClick()
                                     Next
                                     frm.dtpExpiryDate.Value = Today.AddMonths(2)
                                     ' The empty, non-numeric and negative amounts raise the three
                                     ' amount messages in that order.
                                     For Each amount In {"", "diez", "-1"}
                                         frm.txtAmount.Text = amount
                                         frm.btnAceptar.PerformClick()
                                     Next
                                     frm.txtAmount.Text = "10"
                                     ' With every other field valid, a payment date two days ahead
                                     ' is refused with the last message.
                                     frm.dtpPaymentDate.Value = Now.AddDays(2)
                                     frm.btnAceptar.PerformClick()
                                     frm.Close()
                                 End Sub)
            Assert.Equal({"La licencia especificada no existe",
                          "La fecha de caducidad no puede ser menor a la del dia de hoy",
                          "La fecha de caducidad no puede estar a mas de 18 meses en el futuro",
                          "Por favor especifique el monto del pago", "El monto debe ser numerico", "El monto debe ser mayor a cero",
                          "La fecha de pago debe ser menor a la fecha actual"}, messages)
            ' Only the payment of 100 made in setup is stored, so none of the refused attempts
            ' wrote a row.
            Assert.Equal(1, env.Query("LICENCIAS", "select count(*) from dtPagos").Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub PaymentWithoutAUserForTheLoginIsNotOpened()
        Dim id As Integer
        ' NADIE has no row in dbTabPass, so the main window leaves the payment button disabled and
        ' names the login in its status label.
        Using env = NewEnvWithLicence(id), main = OpenMainWindow("NADIE")
            Assert.False(main.btnPago.Enabled)
            Assert.Contains("NADIE", main.lblEstatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SecurityProfileIsLoadedAndSaved()
        Dim id As Integer
        Using env = NewEnvWithLicence(id)
            ' The code and e-mail are written before the main window opens, so the list it loads
            ' already carries them.
            env.Exec("LICENCIAS", "update dtSeriales set CODIGO_SEGURIDAD = @p0, EMAIL = @p1 where ID = @p2", "1234", "uno@correo.com", id)
            Using main = OpenMainWindow("ADMIN")
                ' The security screen works on the selected licence, so a row must be selected
                ' before the button is clicked.
                main.lvLicencias.Items(0).Selected = True
                Dim messages = Drive(Sub() main.btnSeguridad.PerformClick(),
                                     Sub(f)
                                         Dim frm As FrmSecurityAdm = f
                                         Activate(frm)
                                         Assert.Equal({"1234", "uno@correo.com"}, {frm.txtSecurityCode.Text, frm.txtEmail.Text})
                                         frm.txtSecurityCode.Text = "9876"
                                         frm.txtEmail.Text = "dos@correo.com"
                                         frm.txtEmail2.Text = "dos@correo.com"
                                         frm.txtSecretQuestion.Text = "Color"
                                         frm.txtSecretAnswer.Text = "Azul"
                                         frm.btnAceptar.PerformClick()
                                         frm.Close()
                                     End Sub)
                Assert.Equal({"Perfil de Seguridad Actualizado Correctamente"}, messages)
            End Using
            ' This is checked after the main window is disposed, so the values were written to the
            ' database, not only held in the screen; ItemArray follows the column order of the
            ' select.
            Assert.Equal({"9876", "dos@correo.com", "Color", "Azul"}, env.Query("LICENCIAS", "select CODIGO_SEGURIDAD, EMAIL, PREGUNTA_SECRETA, RESPUESTA_SECRETA from dtSeriales where ID = @p0", id).Rows(0).ItemArray)
        End Using
    End Sub

    <Fact>
    Public Sub SecurityProfileChecksTheEmailAndAsksBeforeABlankCode()
        Dim id As Integer
        Using env = NewEnvWithLicence(id), main = OpenMainWindow("ADMIN")
            main.lvLicencias.Items(0).Selected = True
            Dim messages = Drive(Sub() main.btnSeguridad.PerformClick(),
                                 Sub(f)
                                     Dim frm As FrmSecurityAdm = f
                                     frm.txtSecurityCode.Text = "1"
                                     ' The first pair is a malformed address and the second is a
                                     ' confirmation that does not match; each click raises one
                                     ' e-mail message.
                                     For Each pair In {({"uno@", "uno@"}), ({"uno@correo.com", "otro@correo.com"})}
                                         frm.txtEmail.Text = pair(0)
                                         frm.txtEmail2.Text = pair(1)
                                         frm.btnAceptar.PerformClick()
                                     Next
                                     frm.txtSecurityCode.Text = ""
                                     frm.txtEmail.Text = ""
                                     frm.txtEmail2.Text = ""
                                     frm.btnAceptar.PerformClick()
                                     ' This runs while the screen is still open: after the first
                                     ' click with a blank code the column is still null, so that
                                     ' click saved nothing.
                                     Assert.IsType(Of DBNull)(env.Query("LICENCIAS", "select CODIGO_SEGURIDAD from dtSeriales").Rows(0)(0))
                                     frm.btnAceptar.PerformClick()
                                     frm.Close()
                                 End Sub, Nothing, Nothing, Answer(DialogResult.Yes), Answer(DialogResult.No))
            ' Messages are checked by position only: the first two are the e-mail errors and the
            ' last is the success, so what the blank-code clicks ask in between is not checked
            ' here.
            Assert.Equal({"Por favor revise la direccion de E-mail", "El E-Mail no concuerda con la confirmacion. Por favor revise la direccion de E-mail"}, messages.Take(2))
            Assert.Equal("Perfil de Seguridad Actualizado Correctamente", messages.Last())
            ' A saved blank code is stored as an empty string, not as null.
            Assert.Equal("", env.Query("LICENCIAS", "select CODIGO_SEGURIDAD from dtSeriales where ID = @p0", id).Rows(0)(0))
        End Using
    End Sub

    ''' <summary>
    ''' Adds to the licence environment one project with no category set and gives the licence a
    ''' library name, which the library screen reads.
    ''' </summary>
    Private Shared Function NewEnvWithProject(ByRef id As Integer) As TestEnv
        NewEnvWithProject = NewEnvWithLicence(id)
        NewEnvWithProject.Exec("LICENCIAS", "insert into dtProyectos (ID_LICENCIA, NOMBRE, DESCRIPCION) values (@p0, @p1, @p2)", id, "Obra Centro", "Edificio")
        NewEnvWithProject.Exec("LICENCIAS", "update dtSeriales set NOMBRE_BIB = @p0 where ID = @p1", "Mi biblioteca", id)
    End Function

    <Fact>
    Public Sub ProjectIsMarkedAsALibrary()
        Dim id As Integer
        Using env = NewEnvWithProject(id), main = OpenMainWindow("ADMIN")
            main.lvLicencias.Items(0).Selected = True
            main.lvProyectos.Items(0).Selected = True
            Dim messages = Drive(Sub() main.btnBiblioteca.PerformClick(),
                                 Sub(f)
                                     Dim frm As FrmSetAsLibrary = f
                                     ' The old category is blank because setup gave the project
                                     ' none, and the library name comes from the licence row, not
                                     ' from the project.
                                     Assert.Equal({"Obra Centro", "", "Edificio", "Mi biblioteca"}, {frm.txtProjectName.Text, frm.txtOldCategory.Text, frm.txtDescription.Text, frm.txtLibName.Text})
                                     frm.cmbCategory.SelectedItem = "Biblioteca Publica"
                                     frm.txtLibDesc.Text = "Planos tipo"
                                     frm.btnseleccionar.PerformClick()
                                 End Sub)
            Assert.Equal({"Informacion grabada correctamente"}, messages)
            ' 3 is the position of "Biblioteca Publica" in the category list checked in the next
            ' test; the description is kept and the price is stored as zero.
            Assert.Equal({3, "Edificio", 0.0}, env.Query("LICENCIAS", "select CATEGORIA, DESCRIPCION, PRECIO from dtProyectos").Rows(0).ItemArray)
            Assert.Equal({"Mi biblioteca", "Planos tipo"}, env.Query("LICENCIAS", "select NOMBRE_BIB, COMENTARIO from dtSeriales").Rows(0).ItemArray)
            ' Column 4 is the licence type, which gains the "Bibl." suffix once one of its
            ' projects is a library.
            Assert.Equal("Definitiva Bibl.", main.lvLicencias.Items(0).SubItems(4).Text)
            Assert.Equal("Biblioteca Publica", main.lvProyectos.Items(0).SubItems(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub LibraryCategoriesSetThePriceAndNeedAMasterLicence()
        Dim id As Integer
        Using env = NewEnvWithProject(id)
            ' The stored price of 12.5 is set so the next test can show that the screen does not
            ' display it.
            env.Exec("LICENCIAS", "update dtProyectos set CATEGORIA = 4, PRECIO = 12.5")
            Using main = OpenMainWindow("ADMIN")
                main.lvLicencias.Items(0).Selected = True
                main.lvProyectos.Items(0).Selected = True
                Dim messages = Drive(Sub() main.btnBiblioteca.PerformClick(),
                                     Sub(f)
                                         Dim frm As FrmSetAsLibrary = f
                                         Assert.Equal({"No es Biblioteca", "Biblioteca Minetra", "Biblioteca Certificada", "Biblioteca Publica"}, frm.cmbCategory.Items.Cast(Of String))
                                         ' On opening, the price box shows 0.00 and is disabled
                                         ' despite the stored 12.5.
                                         Assert.Equal({"0.00", False}, {frm.txtPrice.Text, frm.txtPrice.Enabled})
                                         frm.cmbCategory.SelectedItem = "Biblioteca Minetra"
                                         ' Choosing a Minetra library enables the price box.
                                         Assert.True(frm.txtPrice.Enabled)
                                         frm.txtPrice.Text = "doce"
                                         frm.btnseleccionar.PerformClick()
                                         ' A valid price passes the price check, but the licence
                                         ' is not a master one, so the second message refuses the
                                         ' save.
                                         frm.txtPrice.Text = "12.5"
                                         frm.btnseleccionar.PerformClick()
                                         frm.Close()
                                     End Sub)
                Assert.Equal({"El valor de Precio es invalido. Por favor revise", "Para marcar proyectos como Bibliotecas Minetra o Certificadas su licencia debe ser 'Maestra'"}, messages)
            End Using
            ' Category 4 is still stored, so neither refused click wrote to the project.
            Assert.Equal(4, env.Query("LICENCIAS", "select CATEGORIA from dtProyectos").Rows(0)(0))
        End Using
    End Sub

End Class
