Partial Class FrmPlusMasivos
    Inherits System.Windows.Forms.Form

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnBalanzaCargar As System.Windows.Forms.Button
    Friend WithEvents ProgressBarX1 As System.Windows.Forms.ProgressBar
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripDgvDetalleMarcarTodos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemMarcarTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDesmarcarTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents paFooter As System.Windows.Forms.Panel
    Friend WithEvents paHeader As System.Windows.Forms.Panel
    Friend WithEvents paDataGridView As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtFiltroGeneral As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnBalanzaLimpiar As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel_ListaPrecios As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbListaPrecios As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel_FiltroGeneral As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents paFiltros As System.Windows.Forms.Panel
    Friend WithEvents btnFiltrosExactos As System.Windows.Forms.Button
    Friend WithEvents btnFiltrar As System.Windows.Forms.Button
    Friend WithEvents txtFamiliaCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtSubFamiliaCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtArticuloCodigo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TxtFamiliaDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents txtSubFamiliaDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents cmbArticuloTipoBusqueda As System.Windows.Forms.ComboBox
    Friend WithEvents dgvBalanzas As System.Windows.Forms.DataGridView
    Friend WithEvents cmbBalanzaFiltroSucursal As System.Windows.Forms.ComboBox
    Friend WithEvents paFooterIzq As System.Windows.Forms.Panel
    Friend WithEvents dgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents paFooterFill As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ExpandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents ExpandableSplitter2 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents ContextMenuStripDgvBalanzas As ContextMenuStrip
    Friend WithEvents ToolStripMenuItemDgvBalanzasMarcarTodo As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDgvBalanzasDesmarcarTodo As ToolStripMenuItem
    Friend WithEvents dgvBalanzasSeleccion As DataGridViewCheckBoxColumn
    Friend WithEvents dgvBalanzasCodLocal As DataGridViewTextBoxColumn
    Friend WithEvents dgvBalanzasLocalDesc As DataGridViewTextBoxColumn
    Friend WithEvents dgvBalanzasIdentificador As DataGridViewTextBoxColumn
    Friend WithEvents dgvBalanzasIp As DataGridViewTextBoxColumn
    Friend WithEvents dgvBalanzasModelo As DataGridViewTextBoxColumn
    Friend WithEvents dgvBalanzasEstado As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleSeleccion As DataGridViewCheckBoxColumn

    'Requerido por el Diseñador de Windows Forms
    'Se puede modificar usando el Diseñador de Windows Forms.
    'No lo modifique con el editor de código.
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPlusMasivos))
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
        Me.ContextMenuStripDgvDetalleMarcarTodos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemMarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDesmarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBarX1 = New System.Windows.Forms.ProgressBar()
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
        Me.paFooterIzq = New System.Windows.Forms.Panel()
        Me.paFiltros = New System.Windows.Forms.Panel()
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
        Me.ExpandableSplitter1 = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.ExpandableSplitter2 = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.paFooterFill = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbBalanzaFiltroSucursal = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnBalanzaLimpiar = New System.Windows.Forms.Button()
        Me.dgvBalanzas = New System.Windows.Forms.DataGridView()
        Me.dgvBalanzasSeleccion = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvBalanzasCodLocal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvBalanzasLocalDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvBalanzasIdentificador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvBalanzasIp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvBalanzasModelo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvBalanzasEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStripDgvBalanzas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemDgvBalanzasMarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDgvBalanzasDesmarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBalanzas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripDgvDetalleMarcarTodos.SuspendLayout()
        Me.ContextMenuStripDgvBalanzas.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.paDataGridView.SuspendLayout()
        Me.paHeader.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel_ListaPrecios.SuspendLayout()
        Me.TableLayoutPanel_FiltroGeneral.SuspendLayout()
        Me.paFooter.SuspendLayout()
        Me.paFooterIzq.SuspendLayout()
        Me.paFiltros.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.paFooterFill.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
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
        Me.dgvDetalle.ContextMenuStrip = Me.ContextMenuStripDgvDetalleMarcarTodos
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
        'ContextMenuStripDgvDetalleMarcarTodos
        '
        Me.ContextMenuStripDgvDetalleMarcarTodos.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripDgvDetalleMarcarTodos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMarcarTodo, Me.ToolStripMenuItemDesmarcarTodo})
        Me.ContextMenuStripDgvDetalleMarcarTodos.Name = "ContextMenuStrip1"
        Me.ContextMenuStripDgvDetalleMarcarTodos.Size = New System.Drawing.Size(165, 48)
        Me.ContextMenuStripDgvDetalleMarcarTodos.Text = "Seleccione"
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
        '
        'btnBalanzaCargar
        '
        Me.btnBalanzaCargar.Location = New System.Drawing.Point(8, 8)
        Me.btnBalanzaCargar.Name = "btnBalanzaCargar"
        Me.btnBalanzaCargar.Size = New System.Drawing.Size(76, 30)
        Me.btnBalanzaCargar.TabIndex = 1
        Me.btnBalanzaCargar.TabStop = False
        Me.btnBalanzaCargar.Text = "Cargar"
        Me.ToolTip1.SetToolTip(Me.btnBalanzaCargar, "Cargar los PLUs seleccionados a las balanzas seleccionadas.")
        Me.btnBalanzaCargar.UseVisualStyleBackColor = True
        '
        'btnBalanzaLimpiar
        '
        Me.btnBalanzaLimpiar.Location = New System.Drawing.Point(8, 44)
        Me.btnBalanzaLimpiar.Name = "btnBalanzaLimpiar"
        Me.btnBalanzaLimpiar.Size = New System.Drawing.Size(76, 30)
        Me.btnBalanzaLimpiar.TabIndex = 2
        Me.btnBalanzaLimpiar.TabStop = False
        Me.btnBalanzaLimpiar.Text = "Limpiar"
        Me.ToolTip1.SetToolTip(Me.btnBalanzaLimpiar, "Permite limpiar los PLUs de las balanzas seleccionadas.")
        Me.btnBalanzaLimpiar.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.paDataGridView)
        Me.Panel1.Controls.Add(Me.ExpandableSplitter2)
        Me.Panel1.Controls.Add(Me.paHeader)
        Me.Panel1.Controls.Add(Me.paFooter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1100, 680)
        Me.Panel1.TabIndex = 72
        '
        'ExpandableSplitter2
        '
        Me.ExpandableSplitter2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExpandableSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ExpandableSplitter2.ExpandableControl = Me.paFooter
        Me.ExpandableSplitter2.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter2.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter2.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.ExpandableSplitter2.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter2.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter2.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter2.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter2.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter2.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter2.Location = New System.Drawing.Point(0, 400)
        Me.ExpandableSplitter2.Name = "ExpandableSplitter2"
        Me.ExpandableSplitter2.Size = New System.Drawing.Size(1100, 8)
        Me.ExpandableSplitter2.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter2.TabIndex = 75
        '
        'paFooter
        '
        Me.paFooter.Controls.Add(Me.paFooterFill)
        Me.paFooter.Controls.Add(Me.ExpandableSplitter1)
        Me.paFooter.Controls.Add(Me.paFooterIzq)
        Me.paFooter.Controls.Add(Me.lblInfo)
        Me.paFooter.Controls.Add(Me.ProgressBarX1)
        Me.paFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paFooter.Location = New System.Drawing.Point(0, 408)
        Me.paFooter.Margin = New System.Windows.Forms.Padding(2)
        Me.paFooter.Name = "paFooter"
        Me.paFooter.Padding = New System.Windows.Forms.Padding(4)
        Me.paFooter.Size = New System.Drawing.Size(1100, 272)
        Me.paFooter.TabIndex = 73
        '
        'paFooterIzq
        '
        Me.paFooterIzq.Controls.Add(Me.paFiltros)
        Me.paFooterIzq.Dock = System.Windows.Forms.DockStyle.Left
        Me.paFooterIzq.Location = New System.Drawing.Point(4, 4)
        Me.paFooterIzq.Name = "paFooterIzq"
        Me.paFooterIzq.Size = New System.Drawing.Size(446, 233)
        Me.paFooterIzq.TabIndex = 0
        '
        'paFiltros
        '
        Me.paFiltros.Controls.Add(Me.Panel2)
        Me.paFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paFiltros.Location = New System.Drawing.Point(0, 0)
        Me.paFiltros.Name = "paFiltros"
        Me.paFiltros.Size = New System.Drawing.Size(446, 233)
        Me.paFiltros.TabIndex = 0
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
        'ExpandableSplitter1
        '
        Me.ExpandableSplitter1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExpandableSplitter1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ExpandableSplitter1.ExpandableControl = Me.paFooterIzq
        Me.ExpandableSplitter1.ExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.ExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.ExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.ExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.GripDarkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.GripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.GripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter1.GripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter1.HotBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.ExpandableSplitter1.HotBackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ExpandableSplitter1.HotBackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2
        Me.ExpandableSplitter1.HotBackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground
        Me.ExpandableSplitter1.HotExpandFillColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.HotExpandFillColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.HotExpandLineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExpandableSplitter1.HotExpandLineColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandableSplitter1.HotGripDarkColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.HotGripDarkColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.HotGripLightColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ExpandableSplitter1.HotGripLightColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandableSplitter1.Location = New System.Drawing.Point(450, 4)
        Me.ExpandableSplitter1.Name = "ExpandableSplitter1"
        Me.ExpandableSplitter1.Size = New System.Drawing.Size(8, 233)
        Me.ExpandableSplitter1.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter1.TabIndex = 1
        '
        'paFooterFill
        '
        Me.paFooterFill.Controls.Add(Me.dgvBalanzas)
        Me.paFooterFill.Controls.Add(Me.Panel4)
        Me.paFooterFill.Controls.Add(Me.Panel3)
        Me.paFooterFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paFooterFill.Location = New System.Drawing.Point(458, 4)
        Me.paFooterFill.Name = "paFooterFill"
        Me.paFooterFill.Size = New System.Drawing.Size(638, 233)
        Me.paFooterFill.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmbBalanzaFiltroSucursal)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(638, 28)
        Me.Panel3.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(2, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Balanzas - Sucursal"
        '
        'cmbBalanzaFiltroSucursal
        '
        Me.cmbBalanzaFiltroSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBalanzaFiltroSucursal.FormattingEnabled = True
        Me.cmbBalanzaFiltroSucursal.Location = New System.Drawing.Point(115, 3)
        Me.cmbBalanzaFiltroSucursal.Name = "cmbBalanzaFiltroSucursal"
        Me.cmbBalanzaFiltroSucursal.Size = New System.Drawing.Size(221, 21)
        Me.cmbBalanzaFiltroSucursal.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnBalanzaCargar)
        Me.Panel4.Controls.Add(Me.btnBalanzaLimpiar)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(546, 28)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(92, 205)
        Me.Panel4.TabIndex = 2
        '
        'dgvBalanzas
        '
        Me.dgvBalanzas.AllowUserToAddRows = False
        Me.dgvBalanzas.AllowUserToDeleteRows = False
        Me.dgvBalanzas.AllowUserToResizeRows = False
        Me.dgvBalanzas.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBalanzas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvBalanzas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBalanzas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvBalanzasSeleccion, Me.dgvBalanzasCodLocal, Me.dgvBalanzasLocalDesc, Me.dgvBalanzasIdentificador, Me.dgvBalanzasIp, Me.dgvBalanzasModelo, Me.dgvBalanzasEstado})
        Me.dgvBalanzas.ContextMenuStrip = Me.ContextMenuStripDgvBalanzas
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBalanzas.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvBalanzas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBalanzas.EnableHeadersVisualStyles = False
        Me.dgvBalanzas.GridColor = System.Drawing.Color.FromArgb(208, 215, 229)
        Me.dgvBalanzas.Location = New System.Drawing.Point(0, 28)
        Me.dgvBalanzas.Name = "dgvBalanzas"
        Me.dgvBalanzas.RowHeadersVisible = False
        Me.dgvBalanzas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBalanzas.Size = New System.Drawing.Size(546, 205)
        Me.dgvBalanzas.TabIndex = 1
        '
        'dgvBalanzasSeleccion
        '
        Me.dgvBalanzasSeleccion.HeaderText = "Sel."
        Me.dgvBalanzasSeleccion.MinimumWidth = 6
        Me.dgvBalanzasSeleccion.Name = "dgvBalanzasSeleccion"
        Me.dgvBalanzasSeleccion.Width = 35
        '
        'dgvBalanzasCodLocal
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvBalanzasCodLocal.DefaultCellStyle = DataGridViewCellStyle13
        Me.dgvBalanzasCodLocal.ReadOnly = True
        Me.dgvBalanzasCodLocal.HeaderText = "Cod. Local"
        Me.dgvBalanzasCodLocal.MinimumWidth = 6
        Me.dgvBalanzasCodLocal.Name = "dgvBalanzasCodLocal"
        Me.dgvBalanzasCodLocal.Width = 60
        '
        'dgvBalanzasLocalDesc
        '
        Me.dgvBalanzasLocalDesc.ReadOnly = True
        Me.dgvBalanzasLocalDesc.HeaderText = "Local"
        Me.dgvBalanzasLocalDesc.MinimumWidth = 6
        Me.dgvBalanzasLocalDesc.Name = "dgvBalanzasLocalDesc"
        Me.dgvBalanzasLocalDesc.Width = 130
        '
        'dgvBalanzasIdentificador
        '
        Me.dgvBalanzasIdentificador.ReadOnly = True
        Me.dgvBalanzasIdentificador.HeaderText = "Id"
        Me.dgvBalanzasIdentificador.MinimumWidth = 6
        Me.dgvBalanzasIdentificador.Name = "dgvBalanzasIdentificador"
        Me.dgvBalanzasIdentificador.Width = 40
        '
        'dgvBalanzasIp
        '
        Me.dgvBalanzasIp.ReadOnly = True
        Me.dgvBalanzasIp.HeaderText = "Ip"
        Me.dgvBalanzasIp.MinimumWidth = 6
        Me.dgvBalanzasIp.Name = "dgvBalanzasIp"
        Me.dgvBalanzasIp.Width = 95
        '
        'dgvBalanzasModelo
        '
        Me.dgvBalanzasModelo.ReadOnly = True
        Me.dgvBalanzasModelo.HeaderText = "Modelo"
        Me.dgvBalanzasModelo.MinimumWidth = 6
        Me.dgvBalanzasModelo.Name = "dgvBalanzasModelo"
        Me.dgvBalanzasModelo.Width = 90
        '
        'dgvBalanzasEstado
        '
        Me.dgvBalanzasEstado.ReadOnly = True
        Me.dgvBalanzasEstado.HeaderText = "Estado"
        Me.dgvBalanzasEstado.MinimumWidth = 6
        Me.dgvBalanzasEstado.Name = "dgvBalanzasEstado"
        Me.dgvBalanzasEstado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'ContextMenuStripDgvBalanzas
        '
        Me.ContextMenuStripDgvBalanzas.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripDgvBalanzas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemDgvBalanzasMarcarTodo, Me.ToolStripMenuItemDgvBalanzasDesmarcarTodo})
        Me.ContextMenuStripDgvBalanzas.Name = "ContextMenuStripDgvBalanzas"
        Me.ContextMenuStripDgvBalanzas.Size = New System.Drawing.Size(165, 48)
        Me.ContextMenuStripDgvBalanzas.Text = "Seleccione"
        '
        'ToolStripMenuItemDgvBalanzasMarcarTodo
        '
        Me.ToolStripMenuItemDgvBalanzasMarcarTodo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItemDgvBalanzasMarcarTodo.Name = "ToolStripMenuItemDgvBalanzasMarcarTodo"
        Me.ToolStripMenuItemDgvBalanzasMarcarTodo.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItemDgvBalanzasMarcarTodo.Text = "Marcar Todo"
        '
        'ToolStripMenuItemDgvBalanzasDesmarcarTodo
        '
        Me.ToolStripMenuItemDgvBalanzasDesmarcarTodo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItemDgvBalanzasDesmarcarTodo.Name = "ToolStripMenuItemDgvBalanzasDesmarcarTodo"
        Me.ToolStripMenuItemDgvBalanzasDesmarcarTodo.Size = New System.Drawing.Size(164, 22)
        Me.ToolStripMenuItemDgvBalanzasDesmarcarTodo.Text = "Desmarcar Todo"
        '
        'FrmPlusMasivos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(194, 217, 247)
        Me.ClientSize = New System.Drawing.Size(1100, 680)
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(942, 599)
        Me.Name = "FrmPlusMasivos"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plus masivos"
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBalanzas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripDgvDetalleMarcarTodos.ResumeLayout(False)
        Me.ContextMenuStripDgvBalanzas.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.paDataGridView.ResumeLayout(False)
        Me.paHeader.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel_ListaPrecios.ResumeLayout(False)
        Me.TableLayoutPanel_FiltroGeneral.ResumeLayout(False)
        Me.paFooter.ResumeLayout(False)
        Me.paFooterIzq.ResumeLayout(False)
        Me.paFiltros.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.paFooterFill.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
