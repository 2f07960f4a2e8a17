<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmVales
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
        Me.dgvDetalle = New System.Windows.Forms.DataGridView()
        Me.dgvDetalleVale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleVendedor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleFecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleLineas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvDetalleMonto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProgressBarX1 = New System.Windows.Forms.ProgressBar()
        Me.btnLeerBalanza = New System.Windows.Forms.Button()
        Me.btnLimpiar = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.paDataGridView = New System.Windows.Forms.Panel()
        Me.paFooter = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paDataGridView.SuspendLayout()
        Me.paFooter.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvDetalle
        '
        Me.dgvDetalle.AllowUserToAddRows = False
        Me.dgvDetalle.AllowUserToDeleteRows = False
        Me.dgvDetalle.AllowUserToResizeRows = False
        Me.dgvDetalle.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvDetalleVale, Me.dgvDetalleVendedor, Me.dgvDetalleFecha, Me.dgvDetalleLineas, Me.dgvDetalleMonto})
        Me.dgvDetalle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDetalle.Location = New System.Drawing.Point(4, 4)
        Me.dgvDetalle.Name = "dgvDetalle"
        Me.dgvDetalle.ReadOnly = True
        Me.dgvDetalle.RowHeadersVisible = False
        Me.dgvDetalle.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDetalle.Size = New System.Drawing.Size(591, 242)
        Me.dgvDetalle.TabIndex = 4
        '
        'dgvDetalleVale
        '
        Me.dgvDetalleVale.DataPropertyName = "vale"
        Me.dgvDetalleVale.HeaderText = "Vale"
        Me.dgvDetalleVale.Name = "dgvDetalleVale"
        Me.dgvDetalleVale.ReadOnly = True
        Me.dgvDetalleVale.Width = 70
        '
        'dgvDetalleVendedor
        '
        Me.dgvDetalleVendedor.DataPropertyName = "vendedor"
        Me.dgvDetalleVendedor.HeaderText = "Vendedor"
        Me.dgvDetalleVendedor.Name = "dgvDetalleVendedor"
        Me.dgvDetalleVendedor.ReadOnly = True
        Me.dgvDetalleVendedor.Width = 70
        '
        'dgvDetalleFecha
        '
        Me.dgvDetalleFecha.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvDetalleFecha.DataPropertyName = "fecha"
        Me.dgvDetalleFecha.HeaderText = "Fecha"
        Me.dgvDetalleFecha.Name = "dgvDetalleFecha"
        Me.dgvDetalleFecha.ReadOnly = True
        '
        'dgvDetalleLineas
        '
        Me.dgvDetalleLineas.DataPropertyName = "lineas"
        Me.dgvDetalleLineas.HeaderText = "Líneas"
        Me.dgvDetalleLineas.Name = "dgvDetalleLineas"
        Me.dgvDetalleLineas.ReadOnly = True
        Me.dgvDetalleLineas.Width = 60
        '
        'dgvDetalleMonto
        '
        Me.dgvDetalleMonto.DataPropertyName = "monto"
        Me.dgvDetalleMonto.HeaderText = "Monto"
        Me.dgvDetalleMonto.Name = "dgvDetalleMonto"
        Me.dgvDetalleMonto.ReadOnly = True
        Me.dgvDetalleMonto.Width = 90
        '
        'ProgressBarX1
        '
        Me.ProgressBarX1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBarX1.Location = New System.Drawing.Point(4, 64)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(591, 11)
        Me.ProgressBarX1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarX1.TabIndex = 56
        Me.ProgressBarX1.Visible = False
        '
        'btnLeerBalanza
        '
        Me.btnLeerBalanza.Location = New System.Drawing.Point(112, 16)
        Me.btnLeerBalanza.Name = "btnLeerBalanza"
        Me.btnLeerBalanza.Size = New System.Drawing.Size(100, 30)
        Me.btnLeerBalanza.TabIndex = 50
        Me.btnLeerBalanza.TabStop = False
        Me.btnLeerBalanza.Text = "Leer"
        Me.ToolTip1.SetToolTip(Me.btnLeerBalanza, "Permite ver los vales contenidos en la balanza.")
        Me.btnLeerBalanza.UseVisualStyleBackColor = True
        '
        'btnLimpiar
        '
        Me.btnLimpiar.Location = New System.Drawing.Point(5, 16)
        Me.btnLimpiar.Name = "btnLimpiar"
        Me.btnLimpiar.Size = New System.Drawing.Size(100, 30)
        Me.btnLimpiar.TabIndex = 49
        Me.btnLimpiar.TabStop = False
        Me.btnLimpiar.Text = "Limpiar"
        Me.ToolTip1.SetToolTip(Me.btnLimpiar, "Permite borrar los vales de la balanza.")
        Me.btnLimpiar.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoEllipsis = True
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblInfo.Location = New System.Drawing.Point(4, 44)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(591, 20)
        Me.lblInfo.TabIndex = 59
        Me.lblInfo.Text = "..."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'paDataGridView
        '
        Me.paDataGridView.Controls.Add(Me.dgvDetalle)
        Me.paDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paDataGridView.Location = New System.Drawing.Point(0, 0)
        Me.paDataGridView.Name = "paDataGridView"
        Me.paDataGridView.Padding = New System.Windows.Forms.Padding(4)
        Me.paDataGridView.Size = New System.Drawing.Size(599, 250)
        Me.paDataGridView.TabIndex = 1
        '
        'paFooter
        '
        Me.paFooter.Controls.Add(Me.GroupBox1)
        Me.paFooter.Controls.Add(Me.lblInfo)
        Me.paFooter.Controls.Add(Me.ProgressBarX1)
        Me.paFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paFooter.Location = New System.Drawing.Point(0, 250)
        Me.paFooter.Name = "paFooter"
        Me.paFooter.Padding = New System.Windows.Forms.Padding(4)
        Me.paFooter.Size = New System.Drawing.Size(599, 79)
        Me.paFooter.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnLimpiar)
        Me.GroupBox1.Controls.Add(Me.btnLeerBalanza)
        Me.GroupBox1.Location = New System.Drawing.Point(372, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(217, 52)
        Me.GroupBox1.TabIndex = 60
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Balanza"
        '
        'FrmVales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(599, 329)
        Me.Controls.Add(Me.paDataGridView)
        Me.Controls.Add(Me.paFooter)
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "FrmVales"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vales"
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paDataGridView.ResumeLayout(False)
        Me.paFooter.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents dgvDetalleVale As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleVendedor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleLineas As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvDetalleMonto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProgressBarX1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnLeerBalanza As System.Windows.Forms.Button
    Friend WithEvents btnLimpiar As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents paDataGridView As System.Windows.Forms.Panel
    Friend WithEvents paFooter As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
