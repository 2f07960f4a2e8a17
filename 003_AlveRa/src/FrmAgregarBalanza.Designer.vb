<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAgregarBalanza
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtIp = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudId = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSucursal = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbModelo = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtUserFtp = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPassFtp = New System.Windows.Forms.TextBox()
        Me.btnSucursal = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        CType(Me.nudId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ip"
        '
        'txtIp
        '
        Me.txtIp.Location = New System.Drawing.Point(110, 12)
        Me.txtIp.Name = "txtIp"
        Me.txtIp.Size = New System.Drawing.Size(180, 20)
        Me.txtIp.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ID (1-99)"
        '
        'nudId
        '
        Me.nudId.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudId.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudId.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudId.Location = New System.Drawing.Point(110, 40)
        Me.nudId.Name = "nudId"
        Me.nudId.Size = New System.Drawing.Size(180, 20)
        Me.nudId.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sucursal (F4)"
        '
        'txtSucursal
        '
        Me.txtSucursal.ReadOnly = True
        Me.txtSucursal.Location = New System.Drawing.Point(110, 68)
        Me.txtSucursal.Name = "txtSucursal"
        Me.txtSucursal.Size = New System.Drawing.Size(150, 20)
        Me.txtSucursal.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Modelo"
        '
        'cmbModelo
        '
        Me.cmbModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModelo.Location = New System.Drawing.Point(110, 96)
        Me.cmbModelo.Name = "cmbModelo"
        Me.cmbModelo.Size = New System.Drawing.Size(180, 20)
        Me.cmbModelo.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Usuario FTP"
        '
        'txtUserFtp
        '
        Me.txtUserFtp.Location = New System.Drawing.Point(110, 124)
        Me.txtUserFtp.Name = "txtUserFtp"
        Me.txtUserFtp.Size = New System.Drawing.Size(180, 20)
        Me.txtUserFtp.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Clave FTP"
        '
        'txtPassFtp
        '
        Me.txtPassFtp.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassFtp.Location = New System.Drawing.Point(110, 152)
        Me.txtPassFtp.Name = "txtPassFtp"
        Me.txtPassFtp.Size = New System.Drawing.Size(180, 20)
        Me.txtPassFtp.TabIndex = 11
        '
        'btnSucursal
        '
        Me.btnSucursal.Location = New System.Drawing.Point(264, 68)
        Me.btnSucursal.Name = "btnSucursal"
        Me.btnSucursal.Size = New System.Drawing.Size(26, 21)
        Me.btnSucursal.TabIndex = 20
        Me.btnSucursal.Text = "..."
        Me.btnSucursal.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(134, 188)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 25)
        Me.btnAceptar.TabIndex = 21
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(215, 188)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 25)
        Me.btnCancelar.TabIndex = 22
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'FrmAgregarBalanza
        '
        Me.AcceptButton = Me.btnAceptar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New System.Drawing.Size(304, 224)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtIp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nudId)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSucursal)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbModelo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtUserFtp)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPassFtp)
        Me.Controls.Add(Me.btnSucursal)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAgregarBalanza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Agregar balanza"
        CType(Me.nudId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtIp As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents nudId As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents txtSucursal As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbModelo As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtUserFtp As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtPassFtp As TextBox
    Friend WithEvents btnSucursal As Button
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button
End Class
