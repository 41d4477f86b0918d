Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.lblAvanceRegistros = New System.Windows.Forms.Label()
        Me.lblAvanceTablas = New System.Windows.Forms.Label()
        Me.prgRegistros = New System.Windows.Forms.ProgressBar()
        Me.prgTablas = New System.Windows.Forms.ProgressBar()
        Me.lblTablaActual = New System.Windows.Forms.Label()
        Me.lblTablas = New System.Windows.Forms.Label()
        Me.lblRegistros = New System.Windows.Forms.Label()
        Me.txtClave = New System.Windows.Forms.TextBox()
        Me.lblClave = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.lblUsuario = New System.Windows.Forms.Label()
        Me.txtServidor = New System.Windows.Forms.TextBox()
        Me.lblServidor = New System.Windows.Forms.Label()
        Me.txtBaseDestino = New System.Windows.Forms.TextBox()
        Me.lblBaseDestino = New System.Windows.Forms.Label()
        Me.lblTablaDestino = New System.Windows.Forms.Label()
        Me.lblDestino = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCargarInfo = New System.Windows.Forms.Button()
        Me.tbcPrincipal = New System.Windows.Forms.TabControl()
        Me.tbpMarcas = New System.Windows.Forms.TabPage()
        Me.stsEstadoMarcas = New System.Windows.Forms.StatusStrip()
        Me.tssInfoMarcas = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraMarcas = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosMarcas = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvMarcas = New System.Windows.Forms.DataGridView()
        Me.tbpRubros = New System.Windows.Forms.TabPage()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvRubros = New System.Windows.Forms.DataGridView()
        Me.tbpProductos = New System.Windows.Forms.TabPage()
        Me.rdbProductosSoloTamaniosKG = New System.Windows.Forms.RadioButton()
        Me.lblProductos = New System.Windows.Forms.Label()
        Me.rdbProductos = New System.Windows.Forms.RadioButton()
        Me.rdbProductosYRelacionados = New System.Windows.Forms.RadioButton()
        Me.stsEstadoProductos = New System.Windows.Forms.StatusStrip()
        Me.tssInfoProductos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraProductos = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosProductos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvProductos = New System.Windows.Forms.DataGridView()
        Me.tbpClientes = New System.Windows.Forms.TabPage()
        Me.stsEstadoClientes = New System.Windows.Forms.StatusStrip()
        Me.tssInfoClientes = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspBarraClientes = New System.Windows.Forms.ToolStripProgressBar()
        Me.tssRegistrosClientes = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvClientes = New System.Windows.Forms.DataGridView()
        Me.txtClaveODBC = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtUsuarioODBC = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnTestSQL = New System.Windows.Forms.Button()
        Me.btnTestODBC = New System.Windows.Forms.Button()
        Me.grbModulos = New System.Windows.Forms.GroupBox()
        Me.chbClientes = New System.Windows.Forms.CheckBox()
        Me.chbProveedores = New System.Windows.Forms.CheckBox()
        Me.chbTransportistas = New System.Windows.Forms.CheckBox()
        Me.chbEmpleados = New System.Windows.Forms.CheckBox()
        Me.chbProductos = New System.Windows.Forms.CheckBox()
        Me.chbMarcas = New System.Windows.Forms.CheckBox()
        Me.chbRubros = New System.Windows.Forms.CheckBox()
        Me.chbUsuarios = New System.Windows.Forms.CheckBox()
        Me.chbVentas = New System.Windows.Forms.CheckBox()
        Me.grbVentas = New System.Windows.Forms.GroupBox()
        Me.lnkUltima = New System.Windows.Forms.LinkLabel()
        Me.lnkPrimera = New System.Windows.Forms.LinkLabel()
        Me.dtpVentasHasta = New System.Windows.Forms.DateTimePicker()
        Me.dtpVentasDesde = New System.Windows.Forms.DateTimePicker()
        Me.lblVentasHasta = New System.Windows.Forms.Label()
        Me.lblVentasDesde = New System.Windows.Forms.Label()
        Me.chbVarias = New System.Windows.Forms.CheckBox()
        Me.txtBaseFinal = New System.Windows.Forms.TextBox()
        Me.lblBaseFinal = New System.Windows.Forms.Label()
        Me.optMigrarFoxSQLServer = New System.Windows.Forms.RadioButton()
        Me.lblTipoMigracion = New System.Windows.Forms.Label()
        Me.txtOdbcOrigen = New System.Windows.Forms.TextBox()
        Me.lblOdbcOrigen = New System.Windows.Forms.Label()
        Me.rtbInfo = New System.Windows.Forms.RichTextBox()
        Me.sstPie = New System.Windows.Forms.StatusStrip()
        Me.tslPie = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssTiempo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrTiempo = New System.Windows.Forms.Timer(Me.components)
        Me.btnDatosSQLServer = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tbcPrincipal.SuspendLayout()
        Me.tbpMarcas.SuspendLayout()
        Me.stsEstadoMarcas.SuspendLayout()
        CType(Me.dgvMarcas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpRubros.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.dgvRubros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpProductos.SuspendLayout()
        Me.stsEstadoProductos.SuspendLayout()
        CType(Me.dgvProductos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpClientes.SuspendLayout()
        Me.stsEstadoClientes.SuspendLayout()
        CType(Me.dgvClientes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbModulos.SuspendLayout()
        Me.grbVentas.SuspendLayout()
        Me.sstPie.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAvanceRegistros
        '
        Me.lblAvanceRegistros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lblAvanceRegistros.AutoSize = True
        Me.lblAvanceRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvanceRegistros.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvanceRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvanceRegistros.Location = New System.Drawing.Point(797, 26)
        Me.lblAvanceRegistros.Name = "lblAvanceRegistros"
        Me.lblAvanceRegistros.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableLayoutPanel1.SetRowSpan(Me.lblAvanceRegistros, 2)
        Me.lblAvanceRegistros.Size = New System.Drawing.Size(30, 32)
        Me.lblAvanceRegistros.TabIndex = 19
        Me.lblAvanceRegistros.Text = "1 / 1"
        Me.lblAvanceRegistros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAvanceTablas
        '
        Me.lblAvanceTablas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAvanceTablas.AutoSize = True
        Me.lblAvanceTablas.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvanceTablas.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvanceTablas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvanceTablas.Location = New System.Drawing.Point(797, 0)
        Me.lblAvanceTablas.Name = "lblAvanceTablas"
        Me.lblAvanceTablas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvanceTablas.Size = New System.Drawing.Size(30, 26)
        Me.lblAvanceTablas.TabIndex = 14
        Me.lblAvanceTablas.Text = "1 / 1"
        Me.lblAvanceTablas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'prgRegistros
        '
        Me.prgRegistros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgRegistros.ForeColor = System.Drawing.Color.Red
        Me.prgRegistros.Location = New System.Drawing.Point(182, 29)
        Me.prgRegistros.Name = "prgRegistros"
        Me.TableLayoutPanel1.SetRowSpan(Me.prgRegistros, 2)
        Me.prgRegistros.Size = New System.Drawing.Size(609, 20)
        Me.prgRegistros.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgRegistros.TabIndex = 20
        '
        'prgTablas
        '
        Me.prgTablas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgTablas.ForeColor = System.Drawing.Color.Red
        Me.prgTablas.Location = New System.Drawing.Point(182, 3)
        Me.prgTablas.Name = "prgTablas"
        Me.prgTablas.Size = New System.Drawing.Size(609, 20)
        Me.prgTablas.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgTablas.TabIndex = 13
        '
        'lblTablaActual
        '
        Me.lblTablaActual.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTablaActual.AutoSize = True
        Me.lblTablaActual.BackColor = System.Drawing.SystemColors.Control
        Me.lblTablaActual.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTablaActual.ForeColor = System.Drawing.Color.Red
        Me.lblTablaActual.Location = New System.Drawing.Point(103, 29)
        Me.lblTablaActual.Name = "lblTablaActual"
        Me.lblTablaActual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTablaActual.Size = New System.Drawing.Size(67, 13)
        Me.lblTablaActual.TabIndex = 16
        Me.lblTablaActual.Text = "Tabla Actual"
        '
        'lblTablas
        '
        Me.lblTablas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTablas.AutoSize = True
        Me.lblTablas.BackColor = System.Drawing.SystemColors.Control
        Me.lblTablas.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTablas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTablas.Location = New System.Drawing.Point(3, 0)
        Me.lblTablas.Name = "lblTablas"
        Me.lblTablas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTablas.Size = New System.Drawing.Size(94, 26)
        Me.lblTablas.TabIndex = 12
        Me.lblTablas.Text = "Avance de Tablas"
        Me.lblTablas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRegistros
        '
        Me.lblRegistros.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRegistros.AutoSize = True
        Me.lblRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegistros.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegistros.Location = New System.Drawing.Point(3, 29)
        Me.lblRegistros.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRegistros.Size = New System.Drawing.Size(72, 13)
        Me.lblRegistros.TabIndex = 15
        Me.lblRegistros.Text = "Registros de :"
        '
        'txtClave
        '
        Me.txtClave.Location = New System.Drawing.Point(586, 39)
        Me.txtClave.Name = "txtClave"
        Me.txtClave.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtClave.Size = New System.Drawing.Size(85, 20)
        Me.txtClave.TabIndex = 12
        Me.txtClave.Text = "<clave>"
        '
        'lblClave
        '
        Me.lblClave.BackColor = System.Drawing.SystemColors.Control
        Me.lblClave.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClave.Location = New System.Drawing.Point(531, 40)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClave.Size = New System.Drawing.Size(50, 19)
        Me.lblClave.TabIndex = 18
        Me.lblClave.Text = "Clave :"
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(476, 39)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(46, 20)
        Me.txtUsuario.TabIndex = 11
        Me.txtUsuario.Text = "operador"
        '
        'lblUsuario
        '
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.BackColor = System.Drawing.SystemColors.Control
        Me.lblUsuario.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsuario.Location = New System.Drawing.Point(410, 43)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsuario.Size = New System.Drawing.Size(43, 13)
        Me.lblUsuario.TabIndex = 16
        Me.lblUsuario.Text = "Usuario"
        '
        'txtServidor
        '
        Me.txtServidor.Location = New System.Drawing.Point(476, 13)
        Me.txtServidor.Name = "txtServidor"
        Me.txtServidor.Size = New System.Drawing.Size(195, 20)
        Me.txtServidor.TabIndex = 10
        Me.txtServidor.Text = ".\SQLEXPRESS"
        '
        'lblServidor
        '
        Me.lblServidor.AutoSize = True
        Me.lblServidor.BackColor = System.Drawing.SystemColors.Control
        Me.lblServidor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblServidor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServidor.Location = New System.Drawing.Point(407, 17)
        Me.lblServidor.Name = "lblServidor"
        Me.lblServidor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblServidor.Size = New System.Drawing.Size(46, 13)
        Me.lblServidor.TabIndex = 15
        Me.lblServidor.Text = "Servidor"
        '
        'txtBaseDestino
        '
        Me.txtBaseDestino.Location = New System.Drawing.Point(111, 39)
        Me.txtBaseDestino.Name = "txtBaseDestino"
        Me.txtBaseDestino.Size = New System.Drawing.Size(120, 20)
        Me.txtBaseDestino.TabIndex = 1
        Me.txtBaseDestino.Text = "db_alnevel"
        '
        'lblBaseDestino
        '
        Me.lblBaseDestino.AutoSize = True
        Me.lblBaseDestino.BackColor = System.Drawing.SystemColors.Control
        Me.lblBaseDestino.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBaseDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBaseDestino.Location = New System.Drawing.Point(22, 43)
        Me.lblBaseDestino.Name = "lblBaseDestino"
        Me.lblBaseDestino.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBaseDestino.Size = New System.Drawing.Size(70, 13)
        Me.lblBaseDestino.TabIndex = 6
        Me.lblBaseDestino.Text = "Base Destino"
        '
        'lblTablaDestino
        '
        Me.lblTablaDestino.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTablaDestino.AutoSize = True
        Me.lblTablaDestino.BackColor = System.Drawing.SystemColors.Control
        Me.lblTablaDestino.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTablaDestino.ForeColor = System.Drawing.Color.Red
        Me.lblTablaDestino.Location = New System.Drawing.Point(103, 45)
        Me.lblTablaDestino.Name = "lblTablaDestino"
        Me.lblTablaDestino.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTablaDestino.Size = New System.Drawing.Size(73, 13)
        Me.lblTablaDestino.TabIndex = 18
        Me.lblTablaDestino.Text = "Tabla Destino"
        '
        'lblDestino
        '
        Me.lblDestino.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDestino.AutoSize = True
        Me.lblDestino.BackColor = System.Drawing.SystemColors.Control
        Me.lblDestino.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDestino.Location = New System.Drawing.Point(3, 45)
        Me.lblDestino.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblDestino.Name = "lblDestino"
        Me.lblDestino.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDestino.Size = New System.Drawing.Size(49, 13)
        Me.lblDestino.TabIndex = 17
        Me.lblDestino.Text = "Destino :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Controls.Add(Me.btnCargarInfo)
        Me.GroupBox1.Controls.Add(Me.tbcPrincipal)
        Me.GroupBox1.Controls.Add(Me.txtClaveODBC)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtUsuarioODBC)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnTestSQL)
        Me.GroupBox1.Controls.Add(Me.btnTestODBC)
        Me.GroupBox1.Controls.Add(Me.grbModulos)
        Me.GroupBox1.Controls.Add(Me.txtBaseFinal)
        Me.GroupBox1.Controls.Add(Me.lblBaseFinal)
        Me.GroupBox1.Controls.Add(Me.optMigrarFoxSQLServer)
        Me.GroupBox1.Controls.Add(Me.lblTipoMigracion)
        Me.GroupBox1.Controls.Add(Me.txtOdbcOrigen)
        Me.GroupBox1.Controls.Add(Me.lblOdbcOrigen)
        Me.GroupBox1.Controls.Add(Me.txtClave)
        Me.GroupBox1.Controls.Add(Me.lblClave)
        Me.GroupBox1.Controls.Add(Me.txtUsuario)
        Me.GroupBox1.Controls.Add(Me.lblUsuario)
        Me.GroupBox1.Controls.Add(Me.txtServidor)
        Me.GroupBox1.Controls.Add(Me.lblServidor)
        Me.GroupBox1.Controls.Add(Me.txtBaseDestino)
        Me.GroupBox1.Controls.Add(Me.lblBaseDestino)
        Me.GroupBox1.Controls.Add(Me.rtbInfo)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(846, 473)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lblTablas, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRegistros, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTablaActual, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDestino, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTablaDestino, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAvanceRegistros, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAvanceTablas, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.prgTablas, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.prgRegistros, 2, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 407)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(830, 63)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'btnCargarInfo
        '
        Me.btnCargarInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCargarInfo.Image = My.Resources.Resources.table_sql_view
        Me.btnCargarInfo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCargarInfo.Location = New System.Drawing.Point(707, 58)
        Me.btnCargarInfo.Name = "btnCargarInfo"
        Me.btnCargarInfo.Size = New System.Drawing.Size(111, 54)
        Me.btnCargarInfo.TabIndex = 100
        Me.btnCargarInfo.Text = "Cargar Información"
        Me.btnCargarInfo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCargarInfo.UseVisualStyleBackColor = True
        '
        'tbcPrincipal
        '
        Me.tbcPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcPrincipal.Controls.Add(Me.tbpMarcas)
        Me.tbcPrincipal.Controls.Add(Me.tbpRubros)
        Me.tbcPrincipal.Controls.Add(Me.tbpProductos)
        Me.tbcPrincipal.Controls.Add(Me.tbpClientes)
        Me.tbcPrincipal.Location = New System.Drawing.Point(6, 162)
        Me.tbcPrincipal.Name = "tbcPrincipal"
        Me.tbcPrincipal.SelectedIndex = 0
        Me.tbcPrincipal.Size = New System.Drawing.Size(834, 243)
        Me.tbcPrincipal.TabIndex = 99
        '
        'tbpMarcas
        '
        Me.tbpMarcas.Controls.Add(Me.stsEstadoMarcas)
        Me.tbpMarcas.Controls.Add(Me.dgvMarcas)
        Me.tbpMarcas.Location = New System.Drawing.Point(4, 22)
        Me.tbpMarcas.Name = "tbpMarcas"
        Me.tbpMarcas.Size = New System.Drawing.Size(826, 217)
        Me.tbpMarcas.TabIndex = 8
        Me.tbpMarcas.Text = "Marcas"
        Me.tbpMarcas.UseVisualStyleBackColor = True
        '
        'stsEstadoMarcas
        '
        Me.stsEstadoMarcas.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.stsEstadoMarcas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoMarcas, Me.tspBarraMarcas, Me.tssRegistrosMarcas})
        Me.stsEstadoMarcas.Location = New System.Drawing.Point(0, 195)
        Me.stsEstadoMarcas.Name = "stsEstadoMarcas"
        Me.stsEstadoMarcas.Size = New System.Drawing.Size(826, 22)
        Me.stsEstadoMarcas.TabIndex = 10
        Me.stsEstadoMarcas.Text = "statusStrip1"
        '
        'tssInfoMarcas
        '
        Me.tssInfoMarcas.Name = "tssInfoMarcas"
        Me.tssInfoMarcas.Size = New System.Drawing.Size(747, 17)
        Me.tssInfoMarcas.Spring = True
        '
        'tspBarraMarcas
        '
        Me.tspBarraMarcas.Name = "tspBarraMarcas"
        Me.tspBarraMarcas.Size = New System.Drawing.Size(100, 24)
        Me.tspBarraMarcas.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraMarcas.Visible = False
        '
        'tssRegistrosMarcas
        '
        Me.tssRegistrosMarcas.Name = "tssRegistrosMarcas"
        Me.tssRegistrosMarcas.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosMarcas.Text = "0 Registros"
        '
        'dgvMarcas
        '
        Me.dgvMarcas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvMarcas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMarcas.Location = New System.Drawing.Point(0, 0)
        Me.dgvMarcas.Name = "dgvMarcas"
        Me.dgvMarcas.ReadOnly = True
        Me.dgvMarcas.Size = New System.Drawing.Size(826, 217)
        Me.dgvMarcas.TabIndex = 4
        '
        'tbpRubros
        '
        Me.tbpRubros.Controls.Add(Me.StatusStrip1)
        Me.tbpRubros.Controls.Add(Me.dgvRubros)
        Me.tbpRubros.Location = New System.Drawing.Point(4, 22)
        Me.tbpRubros.Name = "tbpRubros"
        Me.tbpRubros.Size = New System.Drawing.Size(826, 217)
        Me.tbpRubros.TabIndex = 13
        Me.tbpRubros.Text = "Rubros"
        Me.tbpRubros.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 195)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(826, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "statusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(747, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 24)
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(64, 17)
        Me.ToolStripStatusLabel2.Text = "0 Registros"
        '
        'dgvRubros
        '
        Me.dgvRubros.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRubros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRubros.Location = New System.Drawing.Point(0, 0)
        Me.dgvRubros.Name = "dgvRubros"
        Me.dgvRubros.ReadOnly = True
        Me.dgvRubros.Size = New System.Drawing.Size(826, 217)
        Me.dgvRubros.TabIndex = 5
        '
        'tbpProductos
        '
        Me.tbpProductos.Controls.Add(Me.rdbProductosSoloTamaniosKG)
        Me.tbpProductos.Controls.Add(Me.lblProductos)
        Me.tbpProductos.Controls.Add(Me.rdbProductos)
        Me.tbpProductos.Controls.Add(Me.rdbProductosYRelacionados)
        Me.tbpProductos.Controls.Add(Me.stsEstadoProductos)
        Me.tbpProductos.Controls.Add(Me.dgvProductos)
        Me.tbpProductos.Location = New System.Drawing.Point(4, 22)
        Me.tbpProductos.Name = "tbpProductos"
        Me.tbpProductos.Size = New System.Drawing.Size(826, 217)
        Me.tbpProductos.TabIndex = 6
        Me.tbpProductos.Text = "Productos"
        Me.tbpProductos.UseVisualStyleBackColor = True
        '
        'rdbProductosSoloTamaniosKG
        '
        Me.rdbProductosSoloTamaniosKG.AutoSize = True
        Me.rdbProductosSoloTamaniosKG.Location = New System.Drawing.Point(335, 172)
        Me.rdbProductosSoloTamaniosKG.Name = "rdbProductosSoloTamaniosKG"
        Me.rdbProductosSoloTamaniosKG.Size = New System.Drawing.Size(110, 17)
        Me.rdbProductosSoloTamaniosKG.TabIndex = 16
        Me.rdbProductosSoloTamaniosKG.Text = "Solo Tamaño/UM"
        Me.rdbProductosSoloTamaniosKG.UseVisualStyleBackColor = True
        '
        'lblProductos
        '
        Me.lblProductos.AutoSize = True
        Me.lblProductos.Location = New System.Drawing.Point(2, 174)
        Me.lblProductos.Name = "lblProductos"
        Me.lblProductos.Size = New System.Drawing.Size(39, 13)
        Me.lblProductos.TabIndex = 15
        Me.lblProductos.Text = "Migrar:"
        '
        'rdbProductos
        '
        Me.rdbProductos.AutoSize = True
        Me.rdbProductos.Location = New System.Drawing.Point(219, 172)
        Me.rdbProductos.Name = "rdbProductos"
        Me.rdbProductos.Size = New System.Drawing.Size(97, 17)
        Me.rdbProductos.TabIndex = 13
        Me.rdbProductos.Text = "Solo Productos"
        Me.rdbProductos.UseVisualStyleBackColor = True
        '
        'rdbProductosYRelacionados
        '
        Me.rdbProductosYRelacionados.AutoSize = True
        Me.rdbProductosYRelacionados.Checked = True
        Me.rdbProductosYRelacionados.Location = New System.Drawing.Point(45, 172)
        Me.rdbProductosYRelacionados.Name = "rdbProductosYRelacionados"
        Me.rdbProductosYRelacionados.Size = New System.Drawing.Size(150, 17)
        Me.rdbProductosYRelacionados.TabIndex = 14
        Me.rdbProductosYRelacionados.TabStop = True
        Me.rdbProductosYRelacionados.Text = "Todo: Productos y Precios"
        Me.rdbProductosYRelacionados.UseVisualStyleBackColor = True
        '
        'stsEstadoProductos
        '
        Me.stsEstadoProductos.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.stsEstadoProductos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoProductos, Me.tspBarraProductos, Me.tssRegistrosProductos})
        Me.stsEstadoProductos.Location = New System.Drawing.Point(0, 195)
        Me.stsEstadoProductos.Name = "stsEstadoProductos"
        Me.stsEstadoProductos.Size = New System.Drawing.Size(826, 22)
        Me.stsEstadoProductos.TabIndex = 9
        Me.stsEstadoProductos.Text = "statusStrip1"
        '
        'tssInfoProductos
        '
        Me.tssInfoProductos.Name = "tssInfoProductos"
        Me.tssInfoProductos.Size = New System.Drawing.Size(747, 17)
        Me.tssInfoProductos.Spring = True
        '
        'tspBarraProductos
        '
        Me.tspBarraProductos.Name = "tspBarraProductos"
        Me.tspBarraProductos.Size = New System.Drawing.Size(100, 24)
        Me.tspBarraProductos.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraProductos.Visible = False
        '
        'tssRegistrosProductos
        '
        Me.tssRegistrosProductos.Name = "tssRegistrosProductos"
        Me.tssRegistrosProductos.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosProductos.Text = "0 Registros"
        '
        'dgvProductos
        '
        Me.dgvProductos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProductos.Location = New System.Drawing.Point(3, 3)
        Me.dgvProductos.Name = "dgvProductos"
        Me.dgvProductos.ReadOnly = True
        Me.dgvProductos.Size = New System.Drawing.Size(820, 165)
        Me.dgvProductos.TabIndex = 3
        '
        'tbpClientes
        '
        Me.tbpClientes.Controls.Add(Me.stsEstadoClientes)
        Me.tbpClientes.Controls.Add(Me.dgvClientes)
        Me.tbpClientes.Location = New System.Drawing.Point(4, 22)
        Me.tbpClientes.Name = "tbpClientes"
        Me.tbpClientes.Size = New System.Drawing.Size(826, 217)
        Me.tbpClientes.TabIndex = 11
        Me.tbpClientes.Text = "Clientes"
        Me.tbpClientes.UseVisualStyleBackColor = True
        '
        'stsEstadoClientes
        '
        Me.stsEstadoClientes.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.stsEstadoClientes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssInfoClientes, Me.tspBarraClientes, Me.tssRegistrosClientes})
        Me.stsEstadoClientes.Location = New System.Drawing.Point(0, 195)
        Me.stsEstadoClientes.Name = "stsEstadoClientes"
        Me.stsEstadoClientes.Size = New System.Drawing.Size(826, 22)
        Me.stsEstadoClientes.TabIndex = 10
        Me.stsEstadoClientes.Text = "statusStrip1"
        '
        'tssInfoClientes
        '
        Me.tssInfoClientes.Name = "tssInfoClientes"
        Me.tssInfoClientes.Size = New System.Drawing.Size(747, 17)
        Me.tssInfoClientes.Spring = True
        '
        'tspBarraClientes
        '
        Me.tspBarraClientes.Name = "tspBarraClientes"
        Me.tspBarraClientes.Size = New System.Drawing.Size(100, 24)
        Me.tspBarraClientes.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.tspBarraClientes.Visible = False
        '
        'tssRegistrosClientes
        '
        Me.tssRegistrosClientes.Name = "tssRegistrosClientes"
        Me.tssRegistrosClientes.Size = New System.Drawing.Size(64, 17)
        Me.tssRegistrosClientes.Text = "0 Registros"
        '
        'dgvClientes
        '
        Me.dgvClientes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClientes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvClientes.Location = New System.Drawing.Point(0, 0)
        Me.dgvClientes.Name = "dgvClientes"
        Me.dgvClientes.ReadOnly = True
        Me.dgvClientes.Size = New System.Drawing.Size(826, 217)
        Me.dgvClientes.TabIndex = 4
        '
        'txtClaveODBC
        '
        Me.txtClaveODBC.Location = New System.Drawing.Point(227, 65)
        Me.txtClaveODBC.Name = "txtClaveODBC"
        Me.txtClaveODBC.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtClaveODBC.Size = New System.Drawing.Size(85, 20)
        Me.txtClaveODBC.TabIndex = 3
        Me.txtClaveODBC.Text = "<clave>"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(188, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "Clave"
        '
        'txtUsuarioODBC
        '
        Me.txtUsuarioODBC.Location = New System.Drawing.Point(111, 65)
        Me.txtUsuarioODBC.Name = "txtUsuarioODBC"
        Me.txtUsuarioODBC.Size = New System.Drawing.Size(72, 20)
        Me.txtUsuarioODBC.TabIndex = 2
        Me.txtUsuarioODBC.Text = "root"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(22, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Usuario"
        '
        'btnTestSQL
        '
        Me.btnTestSQL.Location = New System.Drawing.Point(602, 64)
        Me.btnTestSQL.Name = "btnTestSQL"
        Me.btnTestSQL.Size = New System.Drawing.Size(57, 23)
        Me.btnTestSQL.TabIndex = 14
        Me.btnTestSQL.Text = "Test conexión"
        Me.btnTestSQL.UseVisualStyleBackColor = True
        '
        'btnTestODBC
        '
        Me.btnTestODBC.Location = New System.Drawing.Point(318, 64)
        Me.btnTestODBC.Name = "btnTestODBC"
        Me.btnTestODBC.Size = New System.Drawing.Size(57, 23)
        Me.btnTestODBC.TabIndex = 4
        Me.btnTestODBC.Text = "Test conexión"
        Me.btnTestODBC.UseVisualStyleBackColor = True
        '
        'grbModulos
        '
        Me.grbModulos.Controls.Add(Me.chbClientes)
        Me.grbModulos.Controls.Add(Me.chbProveedores)
        Me.grbModulos.Controls.Add(Me.chbTransportistas)
        Me.grbModulos.Controls.Add(Me.chbEmpleados)
        Me.grbModulos.Controls.Add(Me.chbProductos)
        Me.grbModulos.Controls.Add(Me.chbMarcas)
        Me.grbModulos.Controls.Add(Me.chbRubros)
        Me.grbModulos.Controls.Add(Me.chbUsuarios)
        Me.grbModulos.Controls.Add(Me.chbVentas)
        Me.grbModulos.Controls.Add(Me.grbVentas)
        Me.grbModulos.Controls.Add(Me.chbVarias)
        Me.grbModulos.Location = New System.Drawing.Point(15, 118)
        Me.grbModulos.Name = "grbModulos"
        Me.grbModulos.Size = New System.Drawing.Size(825, 41)
        Me.grbModulos.TabIndex = 19
        Me.grbModulos.TabStop = False
        Me.grbModulos.Text = "Datos a Migrar"
        '
        'chbClientes
        '
        Me.chbClientes.AutoSize = True
        Me.chbClientes.Location = New System.Drawing.Point(498, 18)
        Me.chbClientes.Name = "chbClientes"
        Me.chbClientes.Size = New System.Drawing.Size(63, 17)
        Me.chbClientes.TabIndex = 3
        Me.chbClientes.Text = "Clientes"
        Me.chbClientes.UseVisualStyleBackColor = True
        '
        'chbProveedores
        '
        Me.chbProveedores.AutoSize = True
        Me.chbProveedores.Location = New System.Drawing.Point(604, 18)
        Me.chbProveedores.Name = "chbProveedores"
        Me.chbProveedores.Size = New System.Drawing.Size(86, 17)
        Me.chbProveedores.TabIndex = 3
        Me.chbProveedores.Text = "Proveedores"
        Me.chbProveedores.UseVisualStyleBackColor = True
        Me.chbProveedores.Visible = False
        '
        'chbTransportistas
        '
        Me.chbTransportistas.AutoSize = True
        Me.chbTransportistas.Location = New System.Drawing.Point(351, 142)
        Me.chbTransportistas.Name = "chbTransportistas"
        Me.chbTransportistas.Size = New System.Drawing.Size(92, 17)
        Me.chbTransportistas.TabIndex = 3
        Me.chbTransportistas.Text = "Transportistas"
        Me.chbTransportistas.UseVisualStyleBackColor = True
        Me.chbTransportistas.Visible = False
        '
        'chbEmpleados
        '
        Me.chbEmpleados.AutoSize = True
        Me.chbEmpleados.Location = New System.Drawing.Point(351, 119)
        Me.chbEmpleados.Name = "chbEmpleados"
        Me.chbEmpleados.Size = New System.Drawing.Size(78, 17)
        Me.chbEmpleados.TabIndex = 3
        Me.chbEmpleados.Text = "Empleados"
        Me.chbEmpleados.UseVisualStyleBackColor = True
        Me.chbEmpleados.Visible = False
        '
        'chbProductos
        '
        Me.chbProductos.AutoSize = True
        Me.chbProductos.Location = New System.Drawing.Point(418, 18)
        Me.chbProductos.Name = "chbProductos"
        Me.chbProductos.Size = New System.Drawing.Size(74, 17)
        Me.chbProductos.TabIndex = 3
        Me.chbProductos.Text = "Productos"
        Me.chbProductos.UseVisualStyleBackColor = True
        '
        'chbMarcas
        '
        Me.chbMarcas.AutoSize = True
        Me.chbMarcas.Location = New System.Drawing.Point(351, 18)
        Me.chbMarcas.Name = "chbMarcas"
        Me.chbMarcas.Size = New System.Drawing.Size(61, 17)
        Me.chbMarcas.TabIndex = 3
        Me.chbMarcas.Text = "Marcas"
        Me.chbMarcas.UseVisualStyleBackColor = True
        '
        'chbRubros
        '
        Me.chbRubros.AutoSize = True
        Me.chbRubros.Location = New System.Drawing.Point(284, 18)
        Me.chbRubros.Name = "chbRubros"
        Me.chbRubros.Size = New System.Drawing.Size(60, 17)
        Me.chbRubros.TabIndex = 3
        Me.chbRubros.Text = "Rubros"
        Me.chbRubros.UseVisualStyleBackColor = True
        '
        'chbUsuarios
        '
        Me.chbUsuarios.AutoSize = True
        Me.chbUsuarios.Location = New System.Drawing.Point(352, 96)
        Me.chbUsuarios.Name = "chbUsuarios"
        Me.chbUsuarios.Size = New System.Drawing.Size(67, 17)
        Me.chbUsuarios.TabIndex = 3
        Me.chbUsuarios.Text = "Usuarios"
        Me.chbUsuarios.UseVisualStyleBackColor = True
        Me.chbUsuarios.Visible = False
        '
        'chbVentas
        '
        Me.chbVentas.AutoSize = True
        Me.chbVentas.Enabled = False
        Me.chbVentas.Location = New System.Drawing.Point(352, 73)
        Me.chbVentas.Name = "chbVentas"
        Me.chbVentas.Size = New System.Drawing.Size(59, 17)
        Me.chbVentas.TabIndex = 2
        Me.chbVentas.Tag = ""
        Me.chbVentas.Text = "Ventas"
        Me.chbVentas.UseVisualStyleBackColor = True
        Me.chbVentas.Visible = False
        '
        'grbVentas
        '
        Me.grbVentas.Controls.Add(Me.lnkUltima)
        Me.grbVentas.Controls.Add(Me.lnkPrimera)
        Me.grbVentas.Controls.Add(Me.dtpVentasHasta)
        Me.grbVentas.Controls.Add(Me.dtpVentasDesde)
        Me.grbVentas.Controls.Add(Me.lblVentasHasta)
        Me.grbVentas.Controls.Add(Me.lblVentasDesde)
        Me.grbVentas.Location = New System.Drawing.Point(447, 52)
        Me.grbVentas.Name = "grbVentas"
        Me.grbVentas.Size = New System.Drawing.Size(224, 74)
        Me.grbVentas.TabIndex = 0
        Me.grbVentas.TabStop = False
        Me.grbVentas.Text = "Ventas"
        Me.grbVentas.Visible = False
        '
        'lnkUltima
        '
        Me.lnkUltima.AutoSize = True
        Me.lnkUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkUltima.Location = New System.Drawing.Point(178, 21)
        Me.lnkUltima.Name = "lnkUltima"
        Me.lnkUltima.Size = New System.Drawing.Size(34, 13)
        Me.lnkUltima.TabIndex = 5
        Me.lnkUltima.TabStop = True
        Me.lnkUltima.Text = "ultima"
        '
        'lnkPrimera
        '
        Me.lnkPrimera.AutoSize = True
        Me.lnkPrimera.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkPrimera.Location = New System.Drawing.Point(66, 21)
        Me.lnkPrimera.Name = "lnkPrimera"
        Me.lnkPrimera.Size = New System.Drawing.Size(41, 13)
        Me.lnkPrimera.TabIndex = 3
        Me.lnkPrimera.TabStop = True
        Me.lnkPrimera.Text = "primera"
        '
        'dtpVentasHasta
        '
        Me.dtpVentasHasta.CustomFormat = "dd/MM/yyyy"
        Me.dtpVentasHasta.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVentasHasta.Location = New System.Drawing.Point(116, 37)
        Me.dtpVentasHasta.Name = "dtpVentasHasta"
        Me.dtpVentasHasta.Size = New System.Drawing.Size(96, 20)
        Me.dtpVentasHasta.TabIndex = 1
        '
        'dtpVentasDesde
        '
        Me.dtpVentasDesde.CustomFormat = "dd/MM/yyyy"
        Me.dtpVentasDesde.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVentasDesde.Location = New System.Drawing.Point(9, 37)
        Me.dtpVentasDesde.Name = "dtpVentasDesde"
        Me.dtpVentasDesde.Size = New System.Drawing.Size(96, 20)
        Me.dtpVentasDesde.TabIndex = 0
        '
        'lblVentasHasta
        '
        Me.lblVentasHasta.AutoSize = True
        Me.lblVentasHasta.Location = New System.Drawing.Point(113, 20)
        Me.lblVentasHasta.Name = "lblVentasHasta"
        Me.lblVentasHasta.Size = New System.Drawing.Size(35, 13)
        Me.lblVentasHasta.TabIndex = 4
        Me.lblVentasHasta.Text = "Hasta"
        '
        'lblVentasDesde
        '
        Me.lblVentasDesde.AutoSize = True
        Me.lblVentasDesde.Location = New System.Drawing.Point(14, 21)
        Me.lblVentasDesde.Name = "lblVentasDesde"
        Me.lblVentasDesde.Size = New System.Drawing.Size(38, 13)
        Me.lblVentasDesde.TabIndex = 2
        Me.lblVentasDesde.Text = "Desde"
        '
        'chbVarias
        '
        Me.chbVarias.AutoSize = True
        Me.chbVarias.Checked = True
        Me.chbVarias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbVarias.Location = New System.Drawing.Point(6, 18)
        Me.chbVarias.Name = "chbVarias"
        Me.chbVarias.Size = New System.Drawing.Size(257, 17)
        Me.chbVarias.TabIndex = 0
        Me.chbVarias.Tag = ""
        Me.chbVarias.Text = "Varias (Rubros, Marcas, Productos, Clientes,  ....)"
        Me.chbVarias.UseVisualStyleBackColor = True
        '
        'txtBaseFinal
        '
        Me.txtBaseFinal.Location = New System.Drawing.Point(476, 65)
        Me.txtBaseFinal.Name = "txtBaseFinal"
        Me.txtBaseFinal.Size = New System.Drawing.Size(120, 20)
        Me.txtBaseFinal.TabIndex = 13
        Me.txtBaseFinal.Text = "SIGA"
        '
        'lblBaseFinal
        '
        Me.lblBaseFinal.AutoSize = True
        Me.lblBaseFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblBaseFinal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBaseFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBaseFinal.Location = New System.Drawing.Point(397, 69)
        Me.lblBaseFinal.Name = "lblBaseFinal"
        Me.lblBaseFinal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBaseFinal.Size = New System.Drawing.Size(56, 13)
        Me.lblBaseFinal.TabIndex = 17
        Me.lblBaseFinal.Text = "Base Final"
        '
        'optMigrarFoxSQLServer
        '
        Me.optMigrarFoxSQLServer.AutoSize = True
        Me.optMigrarFoxSQLServer.Checked = True
        Me.optMigrarFoxSQLServer.Location = New System.Drawing.Point(111, 93)
        Me.optMigrarFoxSQLServer.Name = "optMigrarFoxSQLServer"
        Me.optMigrarFoxSQLServer.Size = New System.Drawing.Size(185, 17)
        Me.optMigrarFoxSQLServer.TabIndex = 9
        Me.optMigrarFoxSQLServer.TabStop = True
        Me.optMigrarFoxSQLServer.Text = "General (de MySQL a SQLServer)"
        Me.optMigrarFoxSQLServer.UseVisualStyleBackColor = True
        '
        'lblTipoMigracion
        '
        Me.lblTipoMigracion.AutoSize = True
        Me.lblTipoMigracion.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoMigracion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTipoMigracion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoMigracion.Location = New System.Drawing.Point(22, 94)
        Me.lblTipoMigracion.Name = "lblTipoMigracion"
        Me.lblTipoMigracion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTipoMigracion.Size = New System.Drawing.Size(77, 13)
        Me.lblTipoMigracion.TabIndex = 8
        Me.lblTipoMigracion.Text = "Tipo Migracion"
        '
        'txtOdbcOrigen
        '
        Me.txtOdbcOrigen.Location = New System.Drawing.Point(111, 13)
        Me.txtOdbcOrigen.Name = "txtOdbcOrigen"
        Me.txtOdbcOrigen.Size = New System.Drawing.Size(118, 20)
        Me.txtOdbcOrigen.TabIndex = 0
        Me.txtOdbcOrigen.Text = "db_alnevel"
        '
        'lblOdbcOrigen
        '
        Me.lblOdbcOrigen.AutoSize = True
        Me.lblOdbcOrigen.BackColor = System.Drawing.SystemColors.Control
        Me.lblOdbcOrigen.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOdbcOrigen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOdbcOrigen.Location = New System.Drawing.Point(22, 17)
        Me.lblOdbcOrigen.Name = "lblOdbcOrigen"
        Me.lblOdbcOrigen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOdbcOrigen.Size = New System.Drawing.Size(71, 13)
        Me.lblOdbcOrigen.TabIndex = 5
        Me.lblOdbcOrigen.Text = "ODBC Origen"
        '
        'rtbInfo
        '
        Me.rtbInfo.Location = New System.Drawing.Point(279, 182)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.Size = New System.Drawing.Size(164, 167)
        Me.rtbInfo.TabIndex = 98
        Me.rtbInfo.Text = ""
        Me.rtbInfo.Visible = False
        '
        'sstPie
        '
        Me.sstPie.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslPie, Me.tssTiempo})
        Me.sstPie.Location = New System.Drawing.Point(0, 535)
        Me.sstPie.Name = "sstPie"
        Me.sstPie.Size = New System.Drawing.Size(870, 22)
        Me.sstPie.TabIndex = 5
        Me.sstPie.Text = "StatusStrip1"
        '
        'tslPie
        '
        Me.tslPie.Name = "tslPie"
        Me.tslPie.Size = New System.Drawing.Size(821, 17)
        Me.tslPie.Spring = True
        '
        'tssTiempo
        '
        Me.tssTiempo.Name = "tssTiempo"
        Me.tssTiempo.Size = New System.Drawing.Size(34, 17)
        Me.tssTiempo.Text = "00:00"
        '
        'tmrTiempo
        '
        Me.tmrTiempo.Interval = 1000
        '
        'btnDatosSQLServer
        '
        Me.btnDatosSQLServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDatosSQLServer.BackColor = System.Drawing.SystemColors.Control
        Me.btnDatosSQLServer.BackgroundImage = CType(resources.GetObject("btnDatosSQLServer.BackgroundImage"), System.Drawing.Image)
        Me.btnDatosSQLServer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDatosSQLServer.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDatosSQLServer.Enabled = False
        Me.btnDatosSQLServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDatosSQLServer.Location = New System.Drawing.Point(12, 477)
        Me.btnDatosSQLServer.Name = "btnDatosSQLServer"
        Me.btnDatosSQLServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDatosSQLServer.Size = New System.Drawing.Size(131, 55)
        Me.btnDatosSQLServer.TabIndex = 4
        Me.btnDatosSQLServer.Text = "&Iniciar Datos"
        Me.btnDatosSQLServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDatosSQLServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDatosSQLServer.UseVisualStyleBackColor = False
        '
        'btnSalir
        '
        Me.btnSalir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSalir.BackColor = System.Drawing.SystemColors.Control
        Me.btnSalir.BackgroundImage = My.Resources.Resources.close_b_48
        Me.btnSalir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSalir.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSalir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSalir.Location = New System.Drawing.Point(737, 477)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSalir.Size = New System.Drawing.Size(121, 55)
        Me.btnSalir.TabIndex = 3
        Me.btnSalir.Text = "   &Salir"
        Me.btnSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSalir.UseVisualStyleBackColor = False
        '
        'frmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(870, 557)
        Me.ControlBox = False
        Me.Controls.Add(Me.sstPie)
        Me.Controls.Add(Me.btnDatosSQLServer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ALNEVEL - Migración de datos"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tbcPrincipal.ResumeLayout(False)
        Me.tbpMarcas.ResumeLayout(False)
        Me.tbpMarcas.PerformLayout()
        Me.stsEstadoMarcas.ResumeLayout(False)
        Me.stsEstadoMarcas.PerformLayout()
        CType(Me.dgvMarcas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpRubros.ResumeLayout(False)
        Me.tbpRubros.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.dgvRubros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpProductos.ResumeLayout(False)
        Me.tbpProductos.PerformLayout()
        Me.stsEstadoProductos.ResumeLayout(False)
        Me.stsEstadoProductos.PerformLayout()
        CType(Me.dgvProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpClientes.ResumeLayout(False)
        Me.tbpClientes.PerformLayout()
        Me.stsEstadoClientes.ResumeLayout(False)
        Me.stsEstadoClientes.PerformLayout()
        CType(Me.dgvClientes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbModulos.ResumeLayout(False)
        Me.grbModulos.PerformLayout()
        Me.grbVentas.ResumeLayout(False)
        Me.grbVentas.PerformLayout()
        Me.sstPie.ResumeLayout(False)
        Me.sstPie.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
