Partial Public Class FrmPlus
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPlus))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.btnBalanzaCargar = New System.Windows.Forms.Button()
        Me.dgvDetalle = New System.Windows.Forms.DataGridView()
        Me.dgvDetalleSeleccion = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvDetallePlu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleCodbus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleCodigoBarras = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleTypeCodbar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleEAN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleUltimaModificacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleCodigoFamlia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleNombreFamilia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleCodigoSubFamilia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleSubFamiliaDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleCodGrupo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetallePesable = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetallePrecio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStripMarcarTodos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemMarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDesmarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBarX1 = New System.Windows.Forms.ProgressBar()
        Me.btnBalanzaLeer = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.paDataGridView = New System.Windows.Forms.Panel()
        Me.paHeader = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanel_ListaPrecios = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbListaPrecios = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel_FiltroGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFiltroGeneral = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnFiltrar = New System.Windows.Forms.Button()
        Me.paFooter = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFamiliaCodigo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSubFamiliaCodigo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtArticuloCodigo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TxtFamiliaDescripcion = New System.Windows.Forms.TextBox()
        Me.txtSubFamiliaDescripcion = New System.Windows.Forms.TextBox()
        Me.cmbArticuloTipoBusqueda = New System.Windows.Forms.ComboBox()
        Me.btnFiltrosExactos = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBalanzaLimpiar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripMarcarTodos.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.paDataGridView.SuspendLayout()
        Me.paHeader.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel_ListaPrecios.SuspendLayout()
        Me.TableLayoutPanel_FiltroGeneral.SuspendLayout()
        Me.paFooter.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'btnBalanzaCargar
        '
        Me.btnBalanzaCargar.Location = New System.Drawing.Point(172, 25)
        Me.btnBalanzaCargar.Name = "btnBalanzaCargar"
        Me.btnBalanzaCargar.Size = New System.Drawing.Size(76, 30)
        Me.btnBalanzaCargar.TabIndex = 1
        Me.btnBalanzaCargar.TabStop = False
        Me.btnBalanzaCargar.Text = "Cargar"
        Me.ToolTip1.SetToolTip(Me.btnBalanzaCargar, "Cargar los datos seleccionados a la balanza.")
        Me.btnBalanzaCargar.UseVisualStyleBackColor = True
        '
        'dgvDetalle
        '
        Me.dgvDetalle.AllowUserToAddRows = False
        Me.dgvDetalle.AllowUserToDeleteRows = False
        Me.dgvDetalle.AllowUserToResizeColumns = False
        Me.dgvDetalle.AllowUserToResizeRows = False
        Me.dgvDetalle.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvDetalleSeleccion, Me.dgvDetallePlu, Me.dgvDetalleCodbus, Me.dgvDetalleDescripcion, Me.dgvDetalleCodigoBarras, Me.dgvDetalleTypeCodbar, Me.dgvDetalleEAN, Me.dgvDetalleUltimaModificacion, Me.dgvDetalleCodigoFamlia, Me.dgvDetalleNombreFamilia, Me.dgvDetalleCodigoSubFamilia, Me.dgvDetalleSubFamiliaDescripcion, Me.dgvDetalleCodGrupo, Me.dgvDetallePesable, Me.dgvDetallePrecio})
        Me.dgvDetalle.ContextMenuStrip = Me.ContextMenuStripMarcarTodos
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetalle.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetalle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDetalle.EnableHeadersVisualStyles = False
        Me.dgvDetalle.GridColor = System.Drawing.Color.FromArgb(208, 215, 229)
        Me.dgvDetalle.Location = New System.Drawing.Point(4, 4)
        Me.dgvDetalle.Name = "dgvDetalle"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDetalle.RowHeadersVisible = False
        Me.dgvDetalle.RowHeadersWidth = 51
        Me.dgvDetalle.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDetalle.Size = New System.Drawing.Size(956, 320)
        Me.dgvDetalle.TabIndex = 4
        '
        'dgvDetalleSeleccion
        '
        Me.dgvDetalleSeleccion.HeaderText = "Sel."
        Me.dgvDetalleSeleccion.MinimumWidth = 6
        Me.dgvDetalleSeleccion.Name = "dgvDetalleSeleccion"
        Me.dgvDetalleSeleccion.Width = 35
        '
        'dgvDetallePlu
        '
        Me.dgvDetallePlu.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvDetallePlu.DataPropertyName = "codalt"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetallePlu.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDetallePlu.HeaderText = "Plu (codalt)"
        Me.dgvDetallePlu.MinimumWidth = 60
        Me.dgvDetallePlu.Name = "dgvDetallePlu"
        Me.dgvDetallePlu.ReadOnly = True
        Me.dgvDetallePlu.Width = 60
        '
        'dgvDetalleCodbus
        '
        Me.dgvDetalleCodbus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleCodbus.DataPropertyName = "codbus"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetalleCodbus.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvDetalleCodbus.HeaderText = "Codbus"
        Me.dgvDetalleCodbus.MinimumWidth = 6
        Me.dgvDetalleCodbus.Name = "dgvDetalleCodbus"
        Me.dgvDetalleCodbus.ReadOnly = True
        Me.dgvDetalleCodbus.Width = 68
        '
        'dgvDetalleDescripcion
        '
        Me.dgvDetalleDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvDetalleDescripcion.DataPropertyName = "nomart"
        Me.dgvDetalleDescripcion.HeaderText = "Descripción"
        Me.dgvDetalleDescripcion.MinimumWidth = 6
        Me.dgvDetalleDescripcion.Name = "dgvDetalleDescripcion"
        Me.dgvDetalleDescripcion.ReadOnly = True
        '
        'dgvDetalleCodigoBarras
        '
        Me.dgvDetalleCodigoBarras.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleCodigoBarras.DataPropertyName = "codbar"
        Me.dgvDetalleCodigoBarras.HeaderText = "Cod. barras"
        Me.dgvDetalleCodigoBarras.MinimumWidth = 6
        Me.dgvDetalleCodigoBarras.Name = "dgvDetalleCodigoBarras"
        Me.dgvDetalleCodigoBarras.ReadOnly = True
        Me.dgvDetalleCodigoBarras.Width = 79
        '
        'dgvDetalleTypeCodbar
        '
        Me.dgvDetalleTypeCodbar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleTypeCodbar.DataPropertyName = "codbarType"
        Me.dgvDetalleTypeCodbar.HeaderText = "Tipo EAN"
        Me.dgvDetalleTypeCodbar.Name = "dgvDetalleTypeCodbar"
        Me.dgvDetalleTypeCodbar.ReadOnly = True
        Me.dgvDetalleTypeCodbar.Visible = False
        '
        'dgvDetalleEAN
        '
        Me.dgvDetalleEAN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleEAN.DataPropertyName = "EAN"
        Me.dgvDetalleEAN.HeaderText = "EAN"
        Me.dgvDetalleEAN.Name = "dgvDetalleEAN"
        Me.dgvDetalleEAN.ReadOnly = True
        Me.dgvDetalleEAN.Width = 54
        '
        'dgvDetalleUltimaModificacion
        '
        Me.dgvDetalleUltimaModificacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleUltimaModificacion.DataPropertyName = "fecmod"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dgvDetalleUltimaModificacion.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvDetalleUltimaModificacion.HeaderText = "Ult. Modificación"
        Me.dgvDetalleUltimaModificacion.MinimumWidth = 6
        Me.dgvDetalleUltimaModificacion.Name = "dgvDetalleUltimaModificacion"
        Me.dgvDetalleUltimaModificacion.ReadOnly = True
        Me.dgvDetalleUltimaModificacion.Width = 102
        '
        'dgvDetalleCodigoFamlia
        '
        Me.dgvDetalleCodigoFamlia.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleCodigoFamlia.DataPropertyName = "codfam"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetalleCodigoFamlia.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvDetalleCodigoFamlia.HeaderText = "Cod. Familia"
        Me.dgvDetalleCodigoFamlia.MinimumWidth = 6
        Me.dgvDetalleCodigoFamlia.Name = "dgvDetalleCodigoFamlia"
        Me.dgvDetalleCodigoFamlia.ReadOnly = True
        Me.dgvDetalleCodigoFamlia.Width = 82
        '
        'dgvDetalleNombreFamilia
        '
        Me.dgvDetalleNombreFamilia.DataPropertyName = "nomfam"
        Me.dgvDetalleNombreFamilia.HeaderText = "N. Familia"
        Me.dgvDetalleNombreFamilia.MinimumWidth = 6
        Me.dgvDetalleNombreFamilia.Name = "dgvDetalleNombreFamilia"
        Me.dgvDetalleNombreFamilia.ReadOnly = True
        Me.dgvDetalleNombreFamilia.Visible = False
        Me.dgvDetalleNombreFamilia.Width = 125
        '
        'dgvDetalleCodigoSubFamilia
        '
        Me.dgvDetalleCodigoSubFamilia.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleCodigoSubFamilia.DataPropertyName = "codsub"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetalleCodigoSubFamilia.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvDetalleCodigoSubFamilia.HeaderText = "Cod. Sub-Familia"
        Me.dgvDetalleCodigoSubFamilia.MinimumWidth = 6
        Me.dgvDetalleCodigoSubFamilia.Name = "dgvDetalleCodigoSubFamilia"
        Me.dgvDetalleCodigoSubFamilia.ReadOnly = True
        Me.dgvDetalleCodigoSubFamilia.Width = 102
        '
        'dgvDetalleSubFamiliaDescripcion
        '
        Me.dgvDetalleSubFamiliaDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvDetalleSubFamiliaDescripcion.DataPropertyName = "nomsub"
        Me.dgvDetalleSubFamiliaDescripcion.HeaderText = "Sub-Familia"
        Me.dgvDetalleSubFamiliaDescripcion.MinimumWidth = 6
        Me.dgvDetalleSubFamiliaDescripcion.Name = "dgvDetalleSubFamiliaDescripcion"
        Me.dgvDetalleSubFamiliaDescripcion.ReadOnly = True
        Me.dgvDetalleSubFamiliaDescripcion.Visible = False
        '
        'dgvDetalleCodGrupo
        '
        Me.dgvDetalleCodGrupo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvDetalleCodGrupo.DataPropertyName = "codGrupo"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetalleCodGrupo.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvDetalleCodGrupo.HeaderText = "Cod. grupo"
        Me.dgvDetalleCodGrupo.MinimumWidth = 60
        Me.dgvDetalleCodGrupo.Name = "dgvDetalleCodGrupo"
        Me.dgvDetalleCodGrupo.ReadOnly = True
        Me.dgvDetalleCodGrupo.Width = 60
        '
        'dgvDetallePesable
        '
        Me.dgvDetallePesable.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvDetallePesable.DataPropertyName = "pesable"
        Me.dgvDetallePesable.HeaderText = "Pesable"
        Me.dgvDetallePesable.MinimumWidth = 60
        Me.dgvDetallePesable.Name = "dgvDetallePesable"
        Me.dgvDetallePesable.ReadOnly = True
        Me.dgvDetallePesable.Width = 60
        '
        'dgvDetallePrecio
        '
        Me.dgvDetallePrecio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetallePrecio.DataPropertyName = "valorBruto1"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetallePrecio.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvDetallePrecio.HeaderText = "Precio"
        Me.dgvDetallePrecio.MinimumWidth = 6
        Me.dgvDetallePrecio.Name = "dgvDetallePrecio"
        Me.dgvDetallePrecio.ReadOnly = True
        Me.dgvDetallePrecio.Width = 62
        '
        'ContextMenuStripMarcarTodos
        '
        Me.ContextMenuStripMarcarTodos.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripMarcarTodos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMarcarTodo, Me.ToolStripMenuItemDesmarcarTodo})
        Me.ContextMenuStripMarcarTodos.Name = "ContextMenuStrip1"
        Me.ContextMenuStripMarcarTodos.Size = New System.Drawing.Size(165, 48)
        Me.ContextMenuStripMarcarTodos.Text = "Seleccione"
        '
        'ToolStripMenuItemMarcarTodo
        '
        Me.ToolStripMenuItemMarcarTodo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItemMarcarTodo.Name = "ToolStripMenuItemMarcarTodo"
        Me.ToolStripMenuItemMarcarTodo.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItemMarcarTodo.Text = "Marcar Todo"
        '
        'ToolStripMenuItemDesmarcarTodo
        '
        Me.ToolStripMenuItemDesmarcarTodo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItemDesmarcarTodo.Name = "ToolStripMenuItemDesmarcarTodo"
        Me.ToolStripMenuItemDesmarcarTodo.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItemDesmarcarTodo.Text = "Desmarcar Todo"
        '
        'ProgressBarX1
        '
        Me.ProgressBarX1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBarX1.Location = New System.Drawing.Point(4, 150)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(956, 11)
        Me.ProgressBarX1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarX1.TabIndex = 56
        Me.ProgressBarX1.Text = "ProgressBarX1"
        Me.ProgressBarX1.Visible = False
        '
        'btnBalanzaLeer
        '
        Me.btnBalanzaLeer.AutoSize = True
        Me.btnBalanzaLeer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBalanzaLeer.Location = New System.Drawing.Point(91, 24)
        Me.btnBalanzaLeer.Name = "btnBalanzaLeer"
        Me.btnBalanzaLeer.Size = New System.Drawing.Size(76, 30)
        Me.btnBalanzaLeer.TabIndex = 50
        Me.btnBalanzaLeer.TabStop = False
        Me.btnBalanzaLeer.Text = "Leer"
        Me.ToolTip1.SetToolTip(Me.btnBalanzaLeer, "Permite ver los vendedores contenido en la balanza.")
        Me.btnBalanzaLeer.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoEllipsis = True
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(4, 130)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(956, 20)
        Me.lblInfo.TabIndex = 59
        Me.lblInfo.Text = "..."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Codigo"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 125
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = "Descripción"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.HeaderText = "Descripción"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.paDataGridView)
        Me.Panel1.Controls.Add(Me.paHeader)
        Me.Panel1.Controls.Add(Me.paFooter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(964, 560)
        Me.Panel1.TabIndex = 72
        '
        'paDataGridView
        '
        Me.paDataGridView.Controls.Add(Me.dgvDetalle)
        Me.paDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paDataGridView.Location = New System.Drawing.Point(0, 67)
        Me.paDataGridView.Margin = New System.Windows.Forms.Padding(2)
        Me.paDataGridView.Name = "paDataGridView"
        Me.paDataGridView.Padding = New System.Windows.Forms.Padding(4)
        Me.paDataGridView.Size = New System.Drawing.Size(964, 328)
        Me.paDataGridView.TabIndex = 74
        '
        'paHeader
        '
        Me.paHeader.Controls.Add(Me.FlowLayoutPanel1)
        Me.paHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.paHeader.Location = New System.Drawing.Point(0, 0)
        Me.paHeader.Margin = New System.Windows.Forms.Padding(2)
        Me.paHeader.Name = "paHeader"
        Me.paHeader.Padding = New System.Windows.Forms.Padding(4)
        Me.paHeader.Size = New System.Drawing.Size(964, 67)
        Me.paHeader.TabIndex = 72
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel_ListaPrecios)
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel_FiltroGeneral)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(4, 12)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(956, 51)
        Me.FlowLayoutPanel1.TabIndex = 72
        '
        'TableLayoutPanel_ListaPrecios
        '
        Me.TableLayoutPanel_ListaPrecios.ColumnCount = 1
        Me.TableLayoutPanel_ListaPrecios.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_ListaPrecios.Controls.Add(Me.cmbListaPrecios, 0, 1)
        Me.TableLayoutPanel_ListaPrecios.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel_ListaPrecios.Location = New System.Drawing.Point(2, 2)
        Me.TableLayoutPanel_ListaPrecios.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel_ListaPrecios.Name = "TableLayoutPanel_ListaPrecios"
        Me.TableLayoutPanel_ListaPrecios.RowCount = 2
        Me.TableLayoutPanel_ListaPrecios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel_ListaPrecios.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_ListaPrecios.Size = New System.Drawing.Size(225, 41)
        Me.TableLayoutPanel_ListaPrecios.TabIndex = 73
        '
        'cmbListaPrecios
        '
        Me.cmbListaPrecios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbListaPrecios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbListaPrecios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmbListaPrecios.FormattingEnabled = True
        Me.cmbListaPrecios.Location = New System.Drawing.Point(2, 17)
        Me.cmbListaPrecios.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbListaPrecios.Name = "cmbListaPrecios"
        Me.cmbListaPrecios.Size = New System.Drawing.Size(221, 21)
        Me.cmbListaPrecios.TabIndex = 1
        Me.cmbListaPrecios.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 2)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Lista de precios"
        '
        'TableLayoutPanel_FiltroGeneral
        '
        Me.TableLayoutPanel_FiltroGeneral.ColumnCount = 2
        Me.TableLayoutPanel_FiltroGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_FiltroGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel_FiltroGeneral.Controls.Add(Me.txtFiltroGeneral, 0, 1)
        Me.TableLayoutPanel_FiltroGeneral.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel_FiltroGeneral.Controls.Add(Me.btnFiltrar, 1, 1)
        Me.TableLayoutPanel_FiltroGeneral.Location = New System.Drawing.Point(231, 2)
        Me.TableLayoutPanel_FiltroGeneral.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel_FiltroGeneral.Name = "TableLayoutPanel_FiltroGeneral"
        Me.TableLayoutPanel_FiltroGeneral.RowCount = 2
        Me.TableLayoutPanel_FiltroGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel_FiltroGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_FiltroGeneral.Size = New System.Drawing.Size(225, 41)
        Me.TableLayoutPanel_FiltroGeneral.TabIndex = 73
        '
        'txtFiltroGeneral
        '
        Me.txtFiltroGeneral.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFiltroGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFiltroGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.txtFiltroGeneral.Location = New System.Drawing.Point(2, 17)
        Me.txtFiltroGeneral.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFiltroGeneral.Name = "txtFiltroGeneral"
        Me.txtFiltroGeneral.Size = New System.Drawing.Size(199, 20)
        Me.txtFiltroGeneral.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 2)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Filtro general"
        '
        'btnFiltrar
        '
        Me.btnFiltrar.AutoSize = True
        Me.btnFiltrar.BackgroundImage = My.Resources.Search16
        Me.btnFiltrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFiltrar.Location = New System.Drawing.Point(205, 17)
        Me.btnFiltrar.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.Size = New System.Drawing.Size(18, 20)
        Me.btnFiltrar.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnFiltrar, "Carga la grilla filtrando los datos.")
        Me.btnFiltrar.UseVisualStyleBackColor = True
        '
        'paFooter
        '
        Me.paFooter.Controls.Add(Me.Panel2)
        Me.paFooter.Controls.Add(Me.GroupBox1)
        Me.paFooter.Controls.Add(Me.lblInfo)
        Me.paFooter.Controls.Add(Me.ProgressBarX1)
        Me.paFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paFooter.Location = New System.Drawing.Point(0, 395)
        Me.paFooter.Margin = New System.Windows.Forms.Padding(2)
        Me.paFooter.Name = "paFooter"
        Me.paFooter.Padding = New System.Windows.Forms.Padding(4)
        Me.paFooter.Size = New System.Drawing.Size(964, 165)
        Me.paFooter.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.paFooter, " ")
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel2.Controls.Add(Me.btnFiltrosExactos)
        Me.Panel2.Location = New System.Drawing.Point(4, 6)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(438, 116)
        Me.Panel2.TabIndex = 74
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.47803!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 54.52197!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFamiliaCodigo, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSubFamiliaCodigo, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtArticuloCodigo, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtFamiliaDescripcion, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSubFamiliaDescripcion, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbArticuloTipoBusqueda, 1, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 2)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(372, 102)
        Me.TableLayoutPanel1.TabIndex = 73
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 2)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Filtros exactos"
        '
        'txtFamiliaCodigo
        '
        Me.txtFamiliaCodigo.Border.Class = "TextBoxBorder"
        Me.txtFamiliaCodigo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtFamiliaCodigo.ButtonCustom.Image = My.Resources.Search16
        Me.txtFamiliaCodigo.ButtonCustom.Shortcut = DevComponents.DotNetBar.eShortcut.F4
        Me.txtFamiliaCodigo.ButtonCustom.Visible = True
        Me.txtFamiliaCodigo.ButtonCustom2.Image = CType(resources.GetObject("txtFamiliaCodigo.ButtonCustom2.Image"), System.Drawing.Image)
        Me.txtFamiliaCodigo.ButtonCustom2.Visible = True
        Me.txtFamiliaCodigo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFamiliaCodigo.Location = New System.Drawing.Point(85, 18)
        Me.txtFamiliaCodigo.Name = "txtFamiliaCodigo"
        Me.txtFamiliaCodigo.ReadOnly = True
        Me.txtFamiliaCodigo.Size = New System.Drawing.Size(125, 22)
        Me.txtFamiliaCodigo.TabIndex = 45
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(0, 22)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Familia"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 50)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Sub-Familia"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(0, 80)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Articulo"
        '
        'txtSubFamiliaCodigo
        '
        Me.txtSubFamiliaCodigo.Border.Class = "TextBoxBorder"
        Me.txtSubFamiliaCodigo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtSubFamiliaCodigo.ButtonCustom.Image = My.Resources.Search16
        Me.txtSubFamiliaCodigo.ButtonCustom.Shortcut = DevComponents.DotNetBar.eShortcut.F4
        Me.txtSubFamiliaCodigo.ButtonCustom.Visible = True
        Me.txtSubFamiliaCodigo.ButtonCustom2.Image = CType(resources.GetObject("txtSubFamiliaCodigo.ButtonCustom2.Image"), System.Drawing.Image)
        Me.txtSubFamiliaCodigo.ButtonCustom2.Visible = True
        Me.txtSubFamiliaCodigo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSubFamiliaCodigo.Location = New System.Drawing.Point(85, 46)
        Me.txtSubFamiliaCodigo.Name = "txtSubFamiliaCodigo"
        Me.txtSubFamiliaCodigo.ReadOnly = True
        Me.txtSubFamiliaCodigo.Size = New System.Drawing.Size(125, 22)
        Me.txtSubFamiliaCodigo.TabIndex = 45
        '
        'txtArticuloCodigo
        '
        Me.txtArticuloCodigo.Border.Class = "TextBoxBorder"
        Me.txtArticuloCodigo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtArticuloCodigo.ButtonCustom.Image = My.Resources.Search16
        Me.txtArticuloCodigo.ButtonCustom.Shortcut = DevComponents.DotNetBar.eShortcut.F4
        Me.txtArticuloCodigo.ButtonCustom.Visible = True
        Me.txtArticuloCodigo.ButtonCustom2.Image = CType(resources.GetObject("txtArticuloCodigo.ButtonCustom2.Image"), System.Drawing.Image)
        Me.txtArticuloCodigo.ButtonCustom2.Visible = True
        Me.txtArticuloCodigo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtArticuloCodigo.Location = New System.Drawing.Point(216, 74)
        Me.txtArticuloCodigo.Name = "txtArticuloCodigo"
        Me.txtArticuloCodigo.ReadOnly = True
        Me.txtArticuloCodigo.Size = New System.Drawing.Size(153, 22)
        Me.txtArticuloCodigo.TabIndex = 45
        '
        'TxtFamiliaDescripcion
        '
        Me.TxtFamiliaDescripcion.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtFamiliaDescripcion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtFamiliaDescripcion.Location = New System.Drawing.Point(216, 18)
        Me.TxtFamiliaDescripcion.Name = "TxtFamiliaDescripcion"
        Me.TxtFamiliaDescripcion.ReadOnly = True
        Me.TxtFamiliaDescripcion.Size = New System.Drawing.Size(153, 20)
        Me.TxtFamiliaDescripcion.TabIndex = 46
        '
        'txtSubFamiliaDescripcion
        '
        Me.txtSubFamiliaDescripcion.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSubFamiliaDescripcion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSubFamiliaDescripcion.Location = New System.Drawing.Point(216, 46)
        Me.txtSubFamiliaDescripcion.Name = "txtSubFamiliaDescripcion"
        Me.txtSubFamiliaDescripcion.ReadOnly = True
        Me.txtSubFamiliaDescripcion.Size = New System.Drawing.Size(153, 20)
        Me.txtSubFamiliaDescripcion.TabIndex = 46
        '
        'cmbArticuloTipoBusqueda
        '
        Me.cmbArticuloTipoBusqueda.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbArticuloTipoBusqueda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbArticuloTipoBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbArticuloTipoBusqueda.FormattingEnabled = True
        Me.cmbArticuloTipoBusqueda.Items.AddRange(New Object() {"TODOS ", "CODIGO ARTICULO", "CODIGO DE BARRAS", "PLU", "NOMBRE DE ARTICULO"})
        Me.cmbArticuloTipoBusqueda.Location = New System.Drawing.Point(85, 74)
        Me.cmbArticuloTipoBusqueda.Name = "cmbArticuloTipoBusqueda"
        Me.cmbArticuloTipoBusqueda.Size = New System.Drawing.Size(125, 21)
        Me.cmbArticuloTipoBusqueda.TabIndex = 48
        '
        'btnFiltrosExactos
        '
        Me.btnFiltrosExactos.AutoSize = True
        Me.btnFiltrosExactos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnFiltrosExactos.Location = New System.Drawing.Point(380, 15)
        Me.btnFiltrosExactos.Name = "btnFiltrosExactos"
        Me.btnFiltrosExactos.Size = New System.Drawing.Size(51, 80)
        Me.btnFiltrosExactos.TabIndex = 74
        Me.btnFiltrosExactos.TabStop = False
        Me.btnFiltrosExactos.Text = "Filtrar"
        Me.ToolTip1.SetToolTip(Me.btnFiltrosExactos, "Carga la grilla filtrando los datos.")
        Me.btnFiltrosExactos.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnBalanzaLimpiar)
        Me.GroupBox1.Controls.Add(Me.btnBalanzaCargar)
        Me.GroupBox1.Controls.Add(Me.btnBalanzaLeer)
        Me.GroupBox1.Location = New System.Drawing.Point(695, 6)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(260, 67)
        Me.GroupBox1.TabIndex = 60
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Balanza"
        '
        'btnBalanzaLimpiar
        '
        Me.btnBalanzaLimpiar.AutoSize = True
        Me.btnBalanzaLimpiar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBalanzaLimpiar.Location = New System.Drawing.Point(9, 24)
        Me.btnBalanzaLimpiar.Name = "btnBalanzaLimpiar"
        Me.btnBalanzaLimpiar.Size = New System.Drawing.Size(76, 30)
        Me.btnBalanzaLimpiar.TabIndex = 50
        Me.btnBalanzaLimpiar.TabStop = False
        Me.btnBalanzaLimpiar.Text = "Limpiar"
        Me.ToolTip1.SetToolTip(Me.btnBalanzaLimpiar, "Permite limpiar el buffer de la balanza.")
        Me.btnBalanzaLimpiar.UseVisualStyleBackColor = True
        '
        'FrmPlus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(194, 217, 247)
        Me.ClientSize = New System.Drawing.Size(964, 560)
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(942, 599)
        Me.Name = "FrmPlus"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plu"
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripMarcarTodos.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.paDataGridView.ResumeLayout(False)
        Me.paHeader.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel_ListaPrecios.ResumeLayout(False)
        Me.TableLayoutPanel_ListaPrecios.PerformLayout()
        Me.TableLayoutPanel_FiltroGeneral.ResumeLayout(False)
        Me.TableLayoutPanel_FiltroGeneral.PerformLayout()
        Me.paFooter.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
