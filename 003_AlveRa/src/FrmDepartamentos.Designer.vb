<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmDepartamentos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCargar = New System.Windows.Forms.Button()
        Me.dgvDetalle = New System.Windows.Forms.DataGridView()
        Me.dgvDetalleSeleccion = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvDetalleCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStripMarcarTodos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemMarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDesmarcarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBarX1 = New System.Windows.Forms.ProgressBar()
        Me.btnLeerBalanza = New System.Windows.Forms.Button()
        Me.btnFiltrar = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.paDataGridView = New System.Windows.Forms.Panel()
        Me.paHeader = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanel_FiltroGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFiltro = New System.Windows.Forms.TextBox()
        Me.paFooter = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnLimpiar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripMarcarTodos.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.paDataGridView.SuspendLayout()
        Me.paHeader.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel_FiltroGeneral.SuspendLayout()
        Me.paFooter.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCargar
        '
        Me.btnCargar.Location = New System.Drawing.Point(218, 16)
        Me.btnCargar.Name = "btnCargar"
        Me.btnCargar.Size = New System.Drawing.Size(100, 30)
        Me.btnCargar.TabIndex = 1
        Me.btnCargar.TabStop = False
        Me.btnCargar.Text = "Cargar"
        Me.ToolTip1.SetToolTip(Me.btnCargar, "Cargar los datos seleccionados a la balanza." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnCargar.UseVisualStyleBackColor = True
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
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvDetalleSeleccion, Me.dgvDetalleCodigo, Me.dgvDetalleDescripcion})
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
        Me.dgvDetalle.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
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
        Me.dgvDetalle.Size = New System.Drawing.Size(791, 242)
        Me.dgvDetalle.TabIndex = 4
        '
        'dgvDetalleSeleccion
        '
        Me.dgvDetalleSeleccion.HeaderText = "Sel."
        Me.dgvDetalleSeleccion.MinimumWidth = 6
        Me.dgvDetalleSeleccion.Name = "dgvDetalleSeleccion"
        Me.dgvDetalleSeleccion.Width = 30
        '
        'dgvDetalleCodigo
        '
        Me.dgvDetalleCodigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvDetalleCodigo.DataPropertyName = "coddep"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dgvDetalleCodigo.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDetalleCodigo.HeaderText = "Código"
        Me.dgvDetalleCodigo.MinimumWidth = 6
        Me.dgvDetalleCodigo.Name = "dgvDetalleCodigo"
        Me.dgvDetalleCodigo.ReadOnly = True
        Me.dgvDetalleCodigo.Width = 65
        '
        'dgvDetalleDescripcion
        '
        Me.dgvDetalleDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvDetalleDescripcion.DataPropertyName = "nomdep"
        Me.dgvDetalleDescripcion.HeaderText = "Descripción"
        Me.dgvDetalleDescripcion.MinimumWidth = 6
        Me.dgvDetalleDescripcion.Name = "dgvDetalleDescripcion"
        Me.dgvDetalleDescripcion.ReadOnly = True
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
        Me.ProgressBarX1.Location = New System.Drawing.Point(4, 64)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(791, 11)
        Me.ProgressBarX1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarX1.TabIndex = 56
        Me.ProgressBarX1.Text = "ProgressBarX1"
        Me.ProgressBarX1.Visible = False
        '
        'btnLeerBalanza
        '
        Me.btnLeerBalanza.AutoSize = True
        Me.btnLeerBalanza.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnLeerBalanza.Location = New System.Drawing.Point(112, 16)
        Me.btnLeerBalanza.Name = "btnLeerBalanza"
        Me.btnLeerBalanza.Size = New System.Drawing.Size(100, 30)
        Me.btnLeerBalanza.TabIndex = 50
        Me.btnLeerBalanza.TabStop = False
        Me.btnLeerBalanza.Text = "Leer"
        Me.ToolTip1.SetToolTip(Me.btnLeerBalanza, "Permite ver los departamentos contenidos en la balanza.")
        Me.btnLeerBalanza.UseVisualStyleBackColor = True
        '
        'btnFiltrar
        '
        Me.btnFiltrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFiltrar.AutoSize = True
        Me.btnFiltrar.BackgroundImage = My.Resources.Resources.Search16
        Me.btnFiltrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFiltrar.Location = New System.Drawing.Point(205, 17)
        Me.btnFiltrar.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.Size = New System.Drawing.Size(18, 18)
        Me.btnFiltrar.TabIndex = 3
        Me.btnFiltrar.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoEllipsis = True
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(4, 44)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(791, 20)
        Me.lblInfo.TabIndex = 59
        Me.lblInfo.Text = "..."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Panel1.Size = New System.Drawing.Size(799, 405)
        Me.Panel1.TabIndex = 72
        '
        'paDataGridView
        '
        Me.paDataGridView.Controls.Add(Me.dgvDetalle)
        Me.paDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paDataGridView.Location = New System.Drawing.Point(0, 76)
        Me.paDataGridView.Margin = New System.Windows.Forms.Padding(2)
        Me.paDataGridView.Name = "paDataGridView"
        Me.paDataGridView.Padding = New System.Windows.Forms.Padding(4)
        Me.paDataGridView.Size = New System.Drawing.Size(799, 250)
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
        Me.paHeader.Size = New System.Drawing.Size(799, 76)
        Me.paHeader.TabIndex = 72
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel_FiltroGeneral)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(4, 15)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(791, 57)
        Me.FlowLayoutPanel1.TabIndex = 72
        '
        'TableLayoutPanel_FiltroGeneral
        '
        Me.TableLayoutPanel_FiltroGeneral.ColumnCount = 2
        Me.TableLayoutPanel_FiltroGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_FiltroGeneral.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel_FiltroGeneral.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel_FiltroGeneral.Controls.Add(Me.txtFiltro, 0, 1)
        Me.TableLayoutPanel_FiltroGeneral.Controls.Add(Me.btnFiltrar, 1, 1)
        Me.TableLayoutPanel_FiltroGeneral.Location = New System.Drawing.Point(2, 2)
        Me.TableLayoutPanel_FiltroGeneral.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel_FiltroGeneral.Name = "TableLayoutPanel_FiltroGeneral"
        Me.TableLayoutPanel_FiltroGeneral.RowCount = 2
        Me.TableLayoutPanel_FiltroGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel_FiltroGeneral.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_FiltroGeneral.Size = New System.Drawing.Size(225, 41)
        Me.TableLayoutPanel_FiltroGeneral.TabIndex = 74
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
        'txtFiltro
        '
        Me.txtFiltro.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFiltro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.txtFiltro.Location = New System.Drawing.Point(2, 17)
        Me.txtFiltro.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFiltro.Name = "txtFiltro"
        Me.txtFiltro.Size = New System.Drawing.Size(199, 20)
        Me.txtFiltro.TabIndex = 2
        '
        'paFooter
        '
        Me.paFooter.Controls.Add(Me.GroupBox1)
        Me.paFooter.Controls.Add(Me.lblInfo)
        Me.paFooter.Controls.Add(Me.ProgressBarX1)
        Me.paFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paFooter.Location = New System.Drawing.Point(0, 326)
        Me.paFooter.Margin = New System.Windows.Forms.Padding(2)
        Me.paFooter.Name = "paFooter"
        Me.paFooter.Padding = New System.Windows.Forms.Padding(4)
        Me.paFooter.Size = New System.Drawing.Size(799, 79)
        Me.paFooter.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.paFooter, " ")
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnLimpiar)
        Me.GroupBox1.Controls.Add(Me.btnCargar)
        Me.GroupBox1.Controls.Add(Me.btnLeerBalanza)
        Me.GroupBox1.Location = New System.Drawing.Point(466, 6)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(323, 52)
        Me.GroupBox1.TabIndex = 60
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Balanza"
        '
        'btnLimpiar
        '
        Me.btnLimpiar.AutoSize = True
        Me.btnLimpiar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnLimpiar.Location = New System.Drawing.Point(5, 16)
        Me.btnLimpiar.Name = "btnLimpiar"
        Me.btnLimpiar.Size = New System.Drawing.Size(100, 30)
        Me.btnLimpiar.TabIndex = 50
        Me.btnLimpiar.TabStop = False
        Me.btnLimpiar.Text = "Limpiar"
        Me.btnLimpiar.UseVisualStyleBackColor = True
        '
        'FrmDepartamentos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(799, 405)
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(659, 424)
        Me.Name = "FrmDepartamentos"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Departamentos"
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripMarcarTodos.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.paDataGridView.ResumeLayout(False)
        Me.paHeader.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel_FiltroGeneral.ResumeLayout(False)
        Me.TableLayoutPanel_FiltroGeneral.PerformLayout()
        Me.paFooter.ResumeLayout(False)
        Me.paFooter.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCargar As Button
    Friend WithEvents dgvDetalle As DataGridView
    Friend WithEvents ProgressBarX1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnLeerBalanza As Button
    Friend WithEvents btnFiltrar As Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripMarcarTodos As ContextMenuStrip
    Friend WithEvents ToolStripMenuItemMarcarTodo As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDesmarcarTodo As ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents paFooter As System.Windows.Forms.Panel
    Friend WithEvents paHeader As System.Windows.Forms.Panel
    Friend WithEvents paDataGridView As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtFiltro As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents dgvDetalleSeleccion As DataGridViewCheckBoxColumn
    Friend WithEvents dgvDetalleCodigo As DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents btnLimpiar As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TableLayoutPanel_FiltroGeneral As TableLayoutPanel
    Friend WithEvents Label3 As Label
End Class
