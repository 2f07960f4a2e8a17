<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScaleControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblIp = New System.Windows.Forms.Label()
        Me.lblId = New System.Windows.Forms.Label()
        Me.lblSucursal = New System.Windows.Forms.Label()
        Me.lblModelo = New System.Windows.Forms.Label()
        Me.chkHabilitado = New System.Windows.Forms.CheckBox()
        Me.lblEstado = New System.Windows.Forms.Label()
        Me.picVales = New System.Windows.Forms.PictureBox()
        Me.btnVendedores = New System.Windows.Forms.Button()
        Me.btnDepartamentos = New System.Windows.Forms.Button()
        Me.btnGrupos = New System.Windows.Forms.Button()
        Me.btnPlus = New System.Windows.Forms.Button()
        Me.btnTeclas = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.picVales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIp
        '
        Me.lblIp.AutoEllipsis = True
        Me.lblIp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblIp.Location = New System.Drawing.Point(6, 6)
        Me.lblIp.Name = "lblIp"
        Me.lblIp.Size = New System.Drawing.Size(150, 17)
        Me.lblIp.Text = "IP:"
        '
        'lblId
        '
        Me.lblId.AutoEllipsis = True
        Me.lblId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblId.Location = New System.Drawing.Point(160, 6)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(80, 17)
        Me.lblId.Text = "ID:"
        '
        'lblSucursal
        '
        Me.lblSucursal.AutoEllipsis = True
        Me.lblSucursal.Location = New System.Drawing.Point(6, 27)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(234, 17)
        Me.lblSucursal.Text = "Sucursal:"
        '
        'lblModelo
        '
        Me.lblModelo.AutoEllipsis = True
        Me.lblModelo.Location = New System.Drawing.Point(6, 48)
        Me.lblModelo.Name = "lblModelo"
        Me.lblModelo.Size = New System.Drawing.Size(234, 17)
        Me.lblModelo.Text = "Modelo:"
        '
        'chkHabilitado
        '
        Me.chkHabilitado.Checked = True
        Me.chkHabilitado.Location = New System.Drawing.Point(6, 69)
        Me.chkHabilitado.Name = "chkHabilitado"
        Me.chkHabilitado.Size = New System.Drawing.Size(100, 21)
        Me.chkHabilitado.Text = "Habilitada"
        '
        'lblEstado
        '
        Me.lblEstado.AutoEllipsis = True
        Me.lblEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEstado.ForeColor = System.Drawing.Color.Green
        Me.lblEstado.Location = New System.Drawing.Point(112, 71)
        Me.lblEstado.Name = "lblEstado"
        Me.lblEstado.Size = New System.Drawing.Size(60, 17)
        Me.lblEstado.Text = "Ok"
        '
        'picVales
        '
        Me.picVales.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVales.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.picVales, "Vales")
        Me.picVales.Location = New System.Drawing.Point(184, 66)
        Me.picVales.Name = "picVales"
        Me.picVales.Size = New System.Drawing.Size(56, 56)
        '
        'btnVendedores
        '
        Me.btnVendedores.Location = New System.Drawing.Point(6, 96)
        Me.btnVendedores.Name = "btnVendedores"
        Me.btnVendedores.Size = New System.Drawing.Size(86, 26)
        Me.btnVendedores.Text = "Vendedores"
        Me.btnVendedores.UseVisualStyleBackColor = True
        '
        'btnDepartamentos
        '
        Me.btnDepartamentos.Location = New System.Drawing.Point(94, 96)
        Me.btnDepartamentos.Name = "btnDepartamentos"
        Me.btnDepartamentos.Size = New System.Drawing.Size(86, 26)
        Me.btnDepartamentos.Text = "Deptos."
        Me.btnDepartamentos.UseVisualStyleBackColor = True
        '
        'btnGrupos
        '
        Me.btnGrupos.Location = New System.Drawing.Point(6, 124)
        Me.btnGrupos.Name = "btnGrupos"
        Me.btnGrupos.Size = New System.Drawing.Size(86, 26)
        Me.btnGrupos.Text = "Grupos"
        Me.btnGrupos.UseVisualStyleBackColor = True
        '
        'btnPlus
        '
        Me.btnPlus.Location = New System.Drawing.Point(94, 124)
        Me.btnPlus.Name = "btnPlus"
        Me.btnPlus.Size = New System.Drawing.Size(86, 26)
        Me.btnPlus.Text = "PLUs"
        Me.btnPlus.UseVisualStyleBackColor = True
        '
        'btnTeclas
        '
        Me.btnTeclas.Location = New System.Drawing.Point(6, 152)
        Me.btnTeclas.Name = "btnTeclas"
        Me.btnTeclas.Size = New System.Drawing.Size(86, 26)
        Me.btnTeclas.Text = "Teclas"
        Me.btnTeclas.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Location = New System.Drawing.Point(94, 152)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(86, 26)
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'ScaleControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblIp)
        Me.Controls.Add(Me.lblId)
        Me.Controls.Add(Me.lblSucursal)
        Me.Controls.Add(Me.lblModelo)
        Me.Controls.Add(Me.chkHabilitado)
        Me.Controls.Add(Me.lblEstado)
        Me.Controls.Add(Me.picVales)
        Me.Controls.Add(Me.btnVendedores)
        Me.Controls.Add(Me.btnDepartamentos)
        Me.Controls.Add(Me.btnGrupos)
        Me.Controls.Add(Me.btnPlus)
        Me.Controls.Add(Me.btnTeclas)
        Me.Controls.Add(Me.btnEliminar)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ScaleControl"
        Me.Size = New System.Drawing.Size(246, 184)
        CType(Me.picVales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblIp As Label
    Friend WithEvents lblId As Label
    Friend WithEvents lblSucursal As Label
    Friend WithEvents lblModelo As Label
    Friend WithEvents chkHabilitado As CheckBox
    Friend WithEvents lblEstado As Label
    Friend WithEvents picVales As PictureBox
    Friend WithEvents btnVendedores As Button
    Friend WithEvents btnDepartamentos As Button
    Friend WithEvents btnGrupos As Button
    Friend WithEvents btnPlus As Button
    Friend WithEvents btnTeclas As Button
    Friend WithEvents btnEliminar As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
