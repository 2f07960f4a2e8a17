<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmVisorTexto
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.paRoot = New System.Windows.Forms.Panel()
        Me.paBody = New System.Windows.Forms.Panel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.paFooter = New System.Windows.Forms.Panel()
        Me.btnExportar = New System.Windows.Forms.Button()
        Me.paHeader = New System.Windows.Forms.Panel()
        Me.lblSubtitulo = New System.Windows.Forms.Label()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.paRoot.SuspendLayout()
        Me.paBody.SuspendLayout()
        Me.paFooter.SuspendLayout()
        Me.paHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'paRoot
        '
        Me.paRoot.Controls.Add(Me.paBody)
        Me.paRoot.Controls.Add(Me.paFooter)
        Me.paRoot.Controls.Add(Me.paHeader)
        Me.paRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paRoot.Location = New System.Drawing.Point(0, 0)
        Me.paRoot.Name = "paRoot"
        Me.paRoot.Padding = New System.Windows.Forms.Padding(10)
        Me.paRoot.Size = New System.Drawing.Size(810, 463)
        Me.paRoot.TabIndex = 0
        '
        'paBody
        '
        Me.paBody.Controls.Add(Me.RichTextBox1)
        Me.paBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paBody.Location = New System.Drawing.Point(10, 120)
        Me.paBody.Name = "paBody"
        Me.paBody.Size = New System.Drawing.Size(790, 267)
        Me.paBody.TabIndex = 1
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(790, 267)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.TabStop = False
        Me.RichTextBox1.Text = ""
        '
        'paFooter
        '
        Me.paFooter.Controls.Add(Me.btnExportar)
        Me.paFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paFooter.Location = New System.Drawing.Point(10, 387)
        Me.paFooter.Name = "paFooter"
        Me.paFooter.Size = New System.Drawing.Size(790, 66)
        Me.paFooter.TabIndex = 0
        Me.paFooter.Visible = False
        '
        'btnExportar
        '
        Me.btnExportar.Location = New System.Drawing.Point(358, 12)
        Me.btnExportar.Name = "btnExportar"
        Me.btnExportar.Size = New System.Drawing.Size(95, 35)
        Me.btnExportar.TabIndex = 0
        Me.btnExportar.Text = "Exportar"
        Me.btnExportar.UseVisualStyleBackColor = True
        '
        'paHeader
        '
        Me.paHeader.Controls.Add(Me.lblSubtitulo)
        Me.paHeader.Controls.Add(Me.lblTitulo)
        Me.paHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.paHeader.Location = New System.Drawing.Point(10, 10)
        Me.paHeader.Name = "paHeader"
        Me.paHeader.Size = New System.Drawing.Size(790, 110)
        Me.paHeader.TabIndex = 2
        '
        'lblSubtitulo
        '
        Me.lblSubtitulo.BackColor = System.Drawing.Color.LightGray
        Me.lblSubtitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblSubtitulo.Location = New System.Drawing.Point(0, 60)
        Me.lblSubtitulo.Name = "lblSubtitulo"
        Me.lblSubtitulo.Size = New System.Drawing.Size(790, 51)
        Me.lblSubtitulo.TabIndex = 1
        Me.lblSubtitulo.Text = "SUBTITULO"
        Me.lblSubtitulo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.LightGray
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(790, 60)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "TITULO"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'FrmVisorTexto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 463)
        Me.Controls.Add(Me.paRoot)
        Me.Name = "FrmVisorTexto"
        Me.ShowIcon = False
        Me.Text = "Visor de texto"
        Me.paRoot.ResumeLayout(False)
        Me.paBody.ResumeLayout(False)
        Me.paFooter.ResumeLayout(False)
        Me.paHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents paRoot As Panel
    Friend WithEvents paBody As Panel
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents paFooter As Panel
    Friend WithEvents paHeader As Panel
    Friend WithEvents btnExportar As Button
    Friend WithEvents lblTitulo As Label
    Friend WithEvents lblSubtitulo As Label
End Class
