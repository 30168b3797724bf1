<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xCNM100011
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

    Friend WithEvents lvLicencias As System.Windows.Forms.ListView
    Friend WithEvents lvProyectos As System.Windows.Forms.ListView
    Friend WithEvents btnPago As System.Windows.Forms.Button
    Friend WithEvents btnSeguridad As System.Windows.Forms.Button
    Friend WithEvents btnBiblioteca As System.Windows.Forms.Button
    Friend WithEvents lblEstatus As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvLicencias = New System.Windows.Forms.ListView()
        Me.lvProyectos = New System.Windows.Forms.ListView()
        Me.btnPago = New System.Windows.Forms.Button()
        Me.btnSeguridad = New System.Windows.Forms.Button()
        Me.btnBiblioteca = New System.Windows.Forms.Button()
        Me.lblEstatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvLicencias
        '
        Me.lvLicencias.FullRowSelect = True
        Me.lvLicencias.HideSelection = False
        Me.lvLicencias.MultiSelect = False
        Me.lvLicencias.Location = New System.Drawing.Point(12, 12)
        Me.lvLicencias.Name = "lvLicencias"
        Me.lvLicencias.Size = New System.Drawing.Size(876, 300)
        Me.lvLicencias.TabIndex = 0
        Me.lvLicencias.View = System.Windows.Forms.View.Details
        For Each header As String In New String() {"Serie", "Cliente", "Alta", "Estatus", "Tipo", "Caducidad", "Max. Proy.", "Max. Usu.", "Ult. Verif.", "Primera vez", "Pagos"}
            Me.lvLicencias.Columns.Add(header, 78)
        Next
        Me.lvLicencias.Columns(0).Width = 130
        '
        'lvProyectos
        '
        Me.lvProyectos.FullRowSelect = True
        Me.lvProyectos.HideSelection = False
        Me.lvProyectos.MultiSelect = False
        Me.lvProyectos.Location = New System.Drawing.Point(12, 320)
        Me.lvProyectos.Name = "lvProyectos"
        Me.lvProyectos.Size = New System.Drawing.Size(876, 150)
        Me.lvProyectos.TabIndex = 1
        Me.lvProyectos.View = System.Windows.Forms.View.Details
        For Each header As String In New String() {"Proyecto", "Categoria", "Descripcion", "Precio"}
            Me.lvProyectos.Columns.Add(header, 200)
        Next
        '
        'btnPago
        '
        Me.btnPago.Location = New System.Drawing.Point(12, 480)
        Me.btnPago.Name = "btnPago"
        Me.btnPago.Size = New System.Drawing.Size(160, 30)
        Me.btnPago.TabIndex = 2
        Me.btnPago.Text = "&Pago de Licencia"
        '
        'btnSeguridad
        '
        Me.btnSeguridad.Location = New System.Drawing.Point(180, 480)
        Me.btnSeguridad.Name = "btnSeguridad"
        Me.btnSeguridad.Size = New System.Drawing.Size(160, 30)
        Me.btnSeguridad.TabIndex = 3
        Me.btnSeguridad.Text = "Perfil de &Seguridad"
        '
        'btnBiblioteca
        '
        Me.btnBiblioteca.Location = New System.Drawing.Point(348, 480)
        Me.btnBiblioteca.Name = "btnBiblioteca"
        Me.btnBiblioteca.Size = New System.Drawing.Size(160, 30)
        Me.btnBiblioteca.TabIndex = 4
        Me.btnBiblioteca.Text = "Marcar como &Biblioteca"
        '
        'lblEstatus
        '
        Me.lblEstatus.Location = New System.Drawing.Point(12, 520)
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Size = New System.Drawing.Size(876, 20)
        Me.lblEstatus.TabIndex = 5
        '
        'xCNM100011
        '
        Me.ClientSize = New System.Drawing.Size(900, 550)
        Me.Controls.Add(Me.lvLicencias)
        Me.Controls.Add(Me.lvProyectos)
        Me.Controls.Add(Me.btnPago)
        Me.Controls.Add(Me.btnSeguridad)
        Me.Controls.Add(Me.btnBiblioteca)
        Me.Controls.Add(Me.lblEstatus)
        Me.Name = "xCNM100011"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Administracion de Licencias"
        Me.ResumeLayout(False)

    End Sub

End Class
