<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicensePayment
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLicensePayment))
        Me.pnlPantalla2 = New System.Windows.Forms.Panel
        Me.txtFather = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.updMaxUsers = New System.Windows.Forms.NumericUpDown
        Me.updMaxProjects = New System.Windows.Forms.NumericUpDown
        Me.dtpExpiryDate = New System.Windows.Forms.DateTimePicker
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.txtAmount = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLicense4 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLicense3 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLicense2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLicense1 = New System.Windows.Forms.TextBox
        Me.lblCreationDate = New System.Windows.Forms.Label
        Me.lblVerification = New System.Windows.Forms.Label
        Me.lblLastDate = New System.Windows.Forms.Label
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.txtnombre = New System.Windows.Forms.TextBox
        Me.lblEstatus = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblservidor = New System.Windows.Forms.Label
        Me.lblExpiryDate = New System.Windows.Forms.Label
        Me.lblbdstuder = New System.Windows.Forms.Label
        Me.btnsalir = New System.Windows.Forms.Button
        Me.lblDateLabel = New System.Windows.Forms.Label
        Me.pnlPantalla2.SuspendLayout()
        CType(Me.updMaxUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updMaxProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPantalla2
        '
        Me.pnlPantalla2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPantalla2.Controls.Add(Me.txtFather)
        Me.pnlPantalla2.Controls.Add(Me.Label11)
        Me.pnlPantalla2.Controls.Add(Me.updMaxUsers)
        Me.pnlPantalla2.Controls.Add(Me.updMaxProjects)
        Me.pnlPantalla2.Controls.Add(Me.dtpExpiryDate)
        Me.pnlPantalla2.Controls.Add(Me.dtpPaymentDate)
        Me.pnlPantalla2.Controls.Add(Me.Label8)
        Me.pnlPantalla2.Controls.Add(Me.Label9)
        Me.pnlPantalla2.Controls.Add(Me.txtComment)
        Me.pnlPantalla2.Controls.Add(Me.txtAmount)
        Me.pnlPantalla2.Controls.Add(Me.Label10)
        Me.pnlPantalla2.Controls.Add(Me.lblStatus)
        Me.pnlPantalla2.Controls.Add(Me.Label5)
        Me.pnlPantalla2.Controls.Add(Me.Label4)
        Me.pnlPantalla2.Controls.Add(Me.txtLicense4)
        Me.pnlPantalla2.Controls.Add(Me.Label3)
        Me.pnlPantalla2.Controls.Add(Me.txtLicense3)
        Me.pnlPantalla2.Controls.Add(Me.Label2)
        Me.pnlPantalla2.Controls.Add(Me.txtLicense2)
        Me.pnlPantalla2.Controls.Add(Me.Label1)
        Me.pnlPantalla2.Controls.Add(Me.txtLicense1)
        Me.pnlPantalla2.Controls.Add(Me.lblCreationDate)
        Me.pnlPantalla2.Controls.Add(Me.lblVerification)
        Me.pnlPantalla2.Controls.Add(Me.lblLastDate)
        Me.pnlPantalla2.Controls.Add(Me.btnAceptar)
        Me.pnlPantalla2.Controls.Add(Me.txtnombre)
        Me.pnlPantalla2.Controls.Add(Me.lblEstatus)
        Me.pnlPantalla2.Controls.Add(Me.Panel2)
        Me.pnlPantalla2.Controls.Add(Me.Label6)
        Me.pnlPantalla2.Controls.Add(Me.lblservidor)
        Me.pnlPantalla2.Controls.Add(Me.lblExpiryDate)
        Me.pnlPantalla2.Controls.Add(Me.lblbdstuder)
        Me.pnlPantalla2.Controls.Add(Me.btnsalir)
        Me.pnlPantalla2.Controls.Add(Me.lblDateLabel)
        Me.pnlPantalla2.Location = New System.Drawing.Point(4, 2)
        Me.pnlPantalla2.Name = "pnlPantalla2"
        Me.pnlPantalla2.Size = New System.Drawing.Size(520, 484)
        Me.pnlPantalla2.TabIndex = 7
        '
        'txtFather
        '
        Me.txtFather.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFather.Location = New System.Drawing.Point(205, 36)
        Me.txtFather.MaxLength = 50
        Me.txtFather.Name = "txtFather"
        Me.txtFather.ReadOnly = True
        Me.txtFather.Size = New System.Drawing.Size(280, 20)
        Me.txtFather.TabIndex = 53
        Me.txtFather.TabStop = False
        Me.txtFather.Text = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(48, 37)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 16)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Patrocinador de la Licencia:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'updMaxUsers
        '
        Me.updMaxUsers.Location = New System.Drawing.Point(389, 151)
        Me.updMaxUsers.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updMaxUsers.Name = "updMaxUsers"
        Me.updMaxUsers.Size = New System.Drawing.Size(56, 20)
        Me.updMaxUsers.TabIndex = 6
        Me.updMaxUsers.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updMaxUsers.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'updMaxProjects
        '
        Me.updMaxProjects.Location = New System.Drawing.Point(204, 151)
        Me.updMaxProjects.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updMaxProjects.Name = "updMaxProjects"
        Me.updMaxProjects.Size = New System.Drawing.Size(56, 20)
        Me.updMaxProjects.TabIndex = 5
        Me.updMaxProjects.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updMaxProjects.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'dtpExpiryDate
        '
        Me.dtpExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpExpiryDate.Location = New System.Drawing.Point(204, 123)
        Me.dtpExpiryDate.Name = "dtpExpiryDate"
        Me.dtpExpiryDate.Size = New System.Drawing.Size(104, 20)
        Me.dtpExpiryDate.TabIndex = 4
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpPaymentDate.Location = New System.Drawing.Point(204, 295)
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        Me.dtpPaymentDate.Size = New System.Drawing.Size(214, 20)
        Me.dtpPaymentDate.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(34, 297)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(160, 16)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Fecha Pago:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(36, 346)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 16)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "Comentario:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtComment
        '
        Me.txtComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComment.Location = New System.Drawing.Point(204, 321)
        Me.txtComment.MaxLength = 600
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(280, 66)
        Me.txtComment.TabIndex = 9
        Me.txtComment.Text = ""
        '
        'txtAmount
        '
        Me.txtAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount.Location = New System.Drawing.Point(204, 268)
        Me.txtAmount.MaxLength = 50
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(280, 20)
        Me.txtAmount.TabIndex = 7
        Me.txtAmount.Text = ""
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(36, 269)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(160, 16)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Monto Pago:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(204, 237)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(280, 20)
        Me.lblStatus.TabIndex = 38
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(36, 239)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 16)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Estatus:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(280, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Max. Usuarios:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLicense4
        '
        Me.txtLicense4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicense4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicense4.Location = New System.Drawing.Point(405, 63)
        Me.txtLicense4.MaxLength = 4
        Me.txtLicense4.Name = "txtLicense4"
        Me.txtLicense4.Size = New System.Drawing.Size(48, 20)
        Me.txtLicense4.TabIndex = 3
        Me.txtLicense4.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(391, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(10, 18)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "-"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLicense3
        '
        Me.txtLicense3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicense3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicense3.Location = New System.Drawing.Point(339, 63)
        Me.txtLicense3.MaxLength = 4
        Me.txtLicense3.Name = "txtLicense3"
        Me.txtLicense3.Size = New System.Drawing.Size(48, 20)
        Me.txtLicense3.TabIndex = 2
        Me.txtLicense3.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(323, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(10, 18)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLicense2
        '
        Me.txtLicense2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicense2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicense2.Location = New System.Drawing.Point(273, 63)
        Me.txtLicense2.MaxLength = 4
        Me.txtLicense2.Name = "txtLicense2"
        Me.txtLicense2.Size = New System.Drawing.Size(48, 20)
        Me.txtLicense2.TabIndex = 1
        Me.txtLicense2.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(258, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 18)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLicense1
        '
        Me.txtLicense1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLicense1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicense1.Location = New System.Drawing.Point(204, 63)
        Me.txtLicense1.MaxLength = 4
        Me.txtLicense1.Name = "txtLicense1"
        Me.txtLicense1.Size = New System.Drawing.Size(48, 20)
        Me.txtLicense1.TabIndex = 0
        Me.txtLicense1.Text = ""
        '
        'lblCreationDate
        '
        Me.lblCreationDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCreationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreationDate.Location = New System.Drawing.Point(204, 181)
        Me.lblCreationDate.Name = "lblCreationDate"
        Me.lblCreationDate.Size = New System.Drawing.Size(280, 20)
        Me.lblCreationDate.TabIndex = 26
        '
        'lblVerification
        '
        Me.lblVerification.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVerification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerification.Location = New System.Drawing.Point(204, 209)
        Me.lblVerification.Name = "lblVerification"
        Me.lblVerification.Size = New System.Drawing.Size(280, 20)
        Me.lblVerification.TabIndex = 25
        '
        'lblLastDate
        '
        Me.lblLastDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastDate.Location = New System.Drawing.Point(36, 211)
        Me.lblLastDate.Name = "lblLastDate"
        Me.lblLastDate.Size = New System.Drawing.Size(160, 16)
        Me.lblLastDate.TabIndex = 24
        Me.lblLastDate.Text = "Fecha Ultima Verificacion:"
        Me.lblLastDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Enabled = False
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(104, 396)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(152, 40)
        Me.btnAceptar.TabIndex = 10
        Me.btnAceptar.Text = "    &Grabar"
        '
        'txtnombre
        '
        Me.txtnombre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtnombre.Location = New System.Drawing.Point(204, 94)
        Me.txtnombre.MaxLength = 50
        Me.txtnombre.Name = "txtnombre"
        Me.txtnombre.ReadOnly = True
        Me.txtnombre.Size = New System.Drawing.Size(280, 20)
        Me.txtnombre.TabIndex = 15
        Me.txtnombre.TabStop = False
        Me.txtnombre.Text = ""
        '
        'lblEstatus
        '
        Me.lblEstatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstatus.Location = New System.Drawing.Point(24, 450)
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Size = New System.Drawing.Size(472, 16)
        Me.lblEstatus.TabIndex = 14
        Me.lblEstatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(520, 32)
        Me.Panel2.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(518, 30)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "PAGO DE LICENCIAS"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(44, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Cliente:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblservidor
        '
        Me.lblservidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblservidor.Location = New System.Drawing.Point(68, 65)
        Me.lblservidor.Name = "lblservidor"
        Me.lblservidor.Size = New System.Drawing.Size(128, 16)
        Me.lblservidor.TabIndex = 3
        Me.lblservidor.Text = "Clave de Licencia:"
        Me.lblservidor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpiryDate.Location = New System.Drawing.Point(52, 125)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(144, 16)
        Me.lblExpiryDate.TabIndex = 9
        Me.lblExpiryDate.Text = "Fecha de Caducidad:"
        Me.lblExpiryDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblbdstuder
        '
        Me.lblbdstuder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbdstuder.Location = New System.Drawing.Point(92, 153)
        Me.lblbdstuder.Name = "lblbdstuder"
        Me.lblbdstuder.Size = New System.Drawing.Size(104, 16)
        Me.lblbdstuder.TabIndex = 11
        Me.lblbdstuder.Text = "Max. Proyectos:"
        Me.lblbdstuder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnsalir
        '
        Me.btnsalir.CausesValidation = False
        Me.btnsalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnsalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnsalir.Image = CType(resources.GetObject("btnsalir.Image"), System.Drawing.Image)
        Me.btnsalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnsalir.Location = New System.Drawing.Point(268, 396)
        Me.btnsalir.Name = "btnsalir"
        Me.btnsalir.Size = New System.Drawing.Size(152, 40)
        Me.btnsalir.TabIndex = 11
        Me.btnsalir.Text = "&Salir"
        '
        'lblDateLabel
        '
        Me.lblDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateLabel.Location = New System.Drawing.Point(36, 183)
        Me.lblDateLabel.Name = "lblDateLabel"
        Me.lblDateLabel.Size = New System.Drawing.Size(160, 16)
        Me.lblDateLabel.TabIndex = 25
        Me.lblDateLabel.Text = "Fecha de Alta:"
        Me.lblDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmLicensePayment
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 488)
        Me.Controls.Add(Me.pnlPantalla2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "frmLicensePayment"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirmacion de Pago de Licencias"
        Me.pnlPantalla2.ResumeLayout(False)
        CType(Me.updMaxUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updMaxProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPantalla2 As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLicense4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLicense3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLicense2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLicense1 As System.Windows.Forms.TextBox
    Friend WithEvents lblCreationDate As System.Windows.Forms.Label
    Friend WithEvents lblVerification As System.Windows.Forms.Label
    Friend WithEvents lblLastDate As System.Windows.Forms.Label
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents txtnombre As System.Windows.Forms.TextBox
    Friend WithEvents lblEstatus As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblservidor As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDate As System.Windows.Forms.Label
    Friend WithEvents lblbdstuder As System.Windows.Forms.Label
    Friend WithEvents btnsalir As System.Windows.Forms.Button
    Friend WithEvents lblDateLabel As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpPaymentDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents updMaxUsers As System.Windows.Forms.NumericUpDown
    Friend WithEvents updMaxProjects As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtpExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtFather As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
