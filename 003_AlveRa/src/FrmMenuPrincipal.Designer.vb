<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenuPrincipal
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenuPrincipal))
        Me.paRoot = New System.Windows.Forms.Panel()
        Me.paDerFill = New System.Windows.Forms.Panel()
        Me.paPrincipal = New System.Windows.Forms.Panel()
        Me.flowPanelBalanzas = New System.Windows.Forms.FlowLayoutPanel()
        Me.ExpandableSplitter1 = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.paStatusDinamico = New System.Windows.Forms.Panel()
        Me.rtbNotificaciones = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBarX1 = New System.Windows.Forms.ProgressBar()
        Me.paSuperior = New System.Windows.Forms.Panel()
        Me.cmbBalanzasFiltroSucursales = New System.Windows.Forms.ComboBox()
        Me.paIzqControl = New System.Windows.Forms.Panel()
        Me.btnGuardarBalanzasMsSql = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblConexion = New System.Windows.Forms.Label()
        Me.lblLectorVales = New System.Windows.Forms.Label()
        Me.lblCantBalanzas = New System.Windows.Forms.Label()
        Me.lblCantBalanzasHabilitadas = New System.Windows.Forms.Label()
        Me.lblCantBalanzasDeshabilitadas = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCodBod = New System.Windows.Forms.Label()
        Me.lblCodLoc = New System.Windows.Forms.Label()
        Me.lblUniNeg = New System.Windows.Forms.Label()
        Me.lblLogin = New System.Windows.Forms.Label()
        Me.lblBaseDatos = New System.Windows.Forms.Label()
        Me.lblDataSource = New System.Windows.Forms.Label()
        Me.btnBalanzasImportar = New System.Windows.Forms.Button()
        Me.btnBalanzasExportar = New System.Windows.Forms.Button()
        Me.btnCargaPluMasivo = New System.Windows.Forms.Button()
        Me.btnConfiguracion = New System.Windows.Forms.Button()
        Me.btnAgregaBalanza = New System.Windows.Forms.Button()
        Me.btnActivarLectorVales = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timerMonitorPrincipal = New System.Windows.Forms.Timer(Me.components)
        Me.paRoot.SuspendLayout()
        Me.paDerFill.SuspendLayout()
        Me.paPrincipal.SuspendLayout()
        Me.paStatusDinamico.SuspendLayout()
        Me.paSuperior.SuspendLayout()
        Me.paIzqControl.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'paRoot
        '
        Me.paRoot.Controls.Add(Me.paDerFill)
        Me.paRoot.Controls.Add(Me.paIzqControl)
        Me.paRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paRoot.Location = New System.Drawing.Point(0, 0)
        Me.paRoot.Name = "paRoot"
        Me.paRoot.Size = New System.Drawing.Size(1121, 676)
        Me.paRoot.TabIndex = 0
        '
        'paDerFill
        '
        Me.paDerFill.Controls.Add(Me.paPrincipal)
        Me.paDerFill.Controls.Add(Me.paStatusDinamico)
        Me.paDerFill.Controls.Add(Me.paSuperior)
        Me.paDerFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paDerFill.Location = New System.Drawing.Point(362, 0)
        Me.paDerFill.Name = "paDerFill"
        Me.paDerFill.Size = New System.Drawing.Size(759, 676)
        Me.paDerFill.TabIndex = 1
        '
        'paPrincipal
        '
        Me.paPrincipal.Controls.Add(Me.flowPanelBalanzas)
        Me.paPrincipal.Controls.Add(Me.ExpandableSplitter1)
        Me.paPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paPrincipal.Location = New System.Drawing.Point(0, 53)
        Me.paPrincipal.Name = "paPrincipal"
        Me.paPrincipal.Padding = New System.Windows.Forms.Padding(10)
        Me.paPrincipal.Size = New System.Drawing.Size(759, 321)
        Me.paPrincipal.TabIndex = 1
        '
        'flowPanelBalanzas
        '
        Me.flowPanelBalanzas.AutoScroll = True
        Me.flowPanelBalanzas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flowPanelBalanzas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowPanelBalanzas.Location = New System.Drawing.Point(10, 10)
        Me.flowPanelBalanzas.Name = "flowPanelBalanzas"
        Me.flowPanelBalanzas.Size = New System.Drawing.Size(739, 286)
        Me.flowPanelBalanzas.TabIndex = 0
        '
        'ExpandableSplitter1
        '
        Me.ExpandableSplitter1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.ExpandableSplitter1.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.ExpandableSplitter1.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.ExpandableSplitter1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExpandableSplitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ExpandableSplitter1.ExpandableControl = Me.paStatusDinamico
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
        Me.ExpandableSplitter1.Location = New System.Drawing.Point(10, 296)
        Me.ExpandableSplitter1.Name = "ExpandableSplitter1"
        Me.ExpandableSplitter1.Size = New System.Drawing.Size(739, 15)
        Me.ExpandableSplitter1.Style = DevComponents.DotNetBar.eSplitterStyle.Office2007
        Me.ExpandableSplitter1.TabIndex = 0
        Me.ExpandableSplitter1.TabStop = False
        '
        'paStatusDinamico
        '
        Me.paStatusDinamico.Controls.Add(Me.rtbNotificaciones)
        Me.paStatusDinamico.Controls.Add(Me.Label1)
        Me.paStatusDinamico.Controls.Add(Me.ProgressBarX1)
        Me.paStatusDinamico.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paStatusDinamico.Location = New System.Drawing.Point(0, 374)
        Me.paStatusDinamico.Name = "paStatusDinamico"
        Me.paStatusDinamico.Padding = New System.Windows.Forms.Padding(5)
        Me.paStatusDinamico.Size = New System.Drawing.Size(759, 302)
        Me.paStatusDinamico.TabIndex = 0
        '
        'rtbNotificaciones
        '
        Me.rtbNotificaciones.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbNotificaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbNotificaciones.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbNotificaciones.Location = New System.Drawing.Point(5, 40)
        Me.rtbNotificaciones.Name = "rtbNotificaciones"
        Me.rtbNotificaciones.ReadOnly = True
        Me.rtbNotificaciones.Size = New System.Drawing.Size(749, 244)
        Me.rtbNotificaciones.TabIndex = 1
        Me.rtbNotificaciones.TabStop = False
        Me.rtbNotificaciones.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(749, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Notificaciones"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBarX1
        '
        Me.ProgressBarX1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBarX1.Location = New System.Drawing.Point(5, 284)
        Me.ProgressBarX1.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(749, 13)
        Me.ProgressBarX1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBarX1.TabIndex = 57
        Me.ProgressBarX1.Text = "ProgressBarX1"
        Me.ProgressBarX1.Visible = False
        '
        'paSuperior
        '
        Me.paSuperior.Controls.Add(Me.cmbBalanzasFiltroSucursales)
        Me.paSuperior.Dock = System.Windows.Forms.DockStyle.Top
        Me.paSuperior.Location = New System.Drawing.Point(0, 0)
        Me.paSuperior.Name = "paSuperior"
        Me.paSuperior.Size = New System.Drawing.Size(759, 53)
        Me.paSuperior.TabIndex = 58
        '
        'cmbBalanzasFiltroSucursales
        '
        Me.cmbBalanzasFiltroSucursales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBalanzasFiltroSucursales.FormattingEnabled = True
        Me.cmbBalanzasFiltroSucursales.Items.AddRange(New Object() {"TODAS"})
        Me.cmbBalanzasFiltroSucursales.Location = New System.Drawing.Point(10, 15)
        Me.cmbBalanzasFiltroSucursales.Name = "cmbBalanzasFiltroSucursales"
        Me.cmbBalanzasFiltroSucursales.Size = New System.Drawing.Size(558, 24)
        Me.cmbBalanzasFiltroSucursales.TabIndex = 0
        '
        'paIzqControl
        '
        Me.paIzqControl.Controls.Add(Me.btnGuardarBalanzasMsSql)
        Me.paIzqControl.Controls.Add(Me.Panel1)
        Me.paIzqControl.Controls.Add(Me.btnBalanzasImportar)
        Me.paIzqControl.Controls.Add(Me.btnBalanzasExportar)
        Me.paIzqControl.Controls.Add(Me.btnCargaPluMasivo)
        Me.paIzqControl.Controls.Add(Me.btnConfiguracion)
        Me.paIzqControl.Controls.Add(Me.btnAgregaBalanza)
        Me.paIzqControl.Controls.Add(Me.btnActivarLectorVales)
        Me.paIzqControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.paIzqControl.Location = New System.Drawing.Point(0, 0)
        Me.paIzqControl.Name = "paIzqControl"
        Me.paIzqControl.Padding = New System.Windows.Forms.Padding(5)
        Me.paIzqControl.Size = New System.Drawing.Size(362, 676)
        Me.paIzqControl.TabIndex = 0
        '
        'btnGuardarBalanzasMsSql
        '
        Me.btnGuardarBalanzasMsSql.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnGuardarBalanzasMsSql.Location = New System.Drawing.Point(5, 426)
        Me.btnGuardarBalanzasMsSql.Name = "btnGuardarBalanzasMsSql"
        Me.btnGuardarBalanzasMsSql.Size = New System.Drawing.Size(352, 35)
        Me.btnGuardarBalanzasMsSql.TabIndex = 8
        Me.btnGuardarBalanzasMsSql.Text = "Guardar en SQL"
        Me.ToolTip1.SetToolTip(Me.btnGuardarBalanzasMsSql, "Permite guardar las balanzas en base de datos MsSql para disponibilizar su uso en " &
        "el formulario PLUs masivos.")
        Me.btnGuardarBalanzasMsSql.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(352, 456)
        Me.Panel1.TabIndex = 6
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoScroll = True
        Me.FlowLayoutPanel2.Controls.Add(Me.Label4)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblConexion)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblLectorVales)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblCantBalanzas)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblCantBalanzasHabilitadas)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblCantBalanzasDeshabilitadas)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label3)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblCodBod)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblCodLoc)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblUniNeg)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblLogin)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblBaseDatos)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblDataSource)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(5, 5)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(342, 381)
        Me.FlowLayoutPanel2.TabIndex = 2
        Me.FlowLayoutPanel2.WrapContents = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(3, 3)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 17)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "ESTADOS:"
        '
        'lblConexion
        '
        Me.lblConexion.AutoSize = True
        Me.lblConexion.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConexion.ForeColor = System.Drawing.Color.Blue
        Me.lblConexion.Location = New System.Drawing.Point(3, 26)
        Me.lblConexion.Margin = New System.Windows.Forms.Padding(3)
        Me.lblConexion.Name = "lblConexion"
        Me.lblConexion.Size = New System.Drawing.Size(136, 17)
        Me.lblConexion.TabIndex = 1
        Me.lblConexion.Text = "Conexión BD:  --"
        '
        'lblLectorVales
        '
        Me.lblLectorVales.AutoSize = True
        Me.lblLectorVales.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLectorVales.ForeColor = System.Drawing.Color.Blue
        Me.lblLectorVales.Location = New System.Drawing.Point(3, 49)
        Me.lblLectorVales.Margin = New System.Windows.Forms.Padding(3)
        Me.lblLectorVales.Name = "lblLectorVales"
        Me.lblLectorVales.Size = New System.Drawing.Size(208, 17)
        Me.lblLectorVales.TabIndex = 0
        Me.lblLectorVales.Text = "Lector vales: Desactivado"
        '
        'lblCantBalanzas
        '
        Me.lblCantBalanzas.AutoSize = True
        Me.lblCantBalanzas.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantBalanzas.ForeColor = System.Drawing.Color.Blue
        Me.lblCantBalanzas.Location = New System.Drawing.Point(3, 72)
        Me.lblCantBalanzas.Margin = New System.Windows.Forms.Padding(3)
        Me.lblCantBalanzas.Name = "lblCantBalanzas"
        Me.lblCantBalanzas.Size = New System.Drawing.Size(264, 17)
        Me.lblCantBalanzas.TabIndex = 1
        Me.lblCantBalanzas.Text = "Cant. balanzas:                0"
        '
        'lblCantBalanzasHabilitadas
        '
        Me.lblCantBalanzasHabilitadas.AutoSize = True
        Me.lblCantBalanzasHabilitadas.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantBalanzasHabilitadas.ForeColor = System.Drawing.Color.Blue
        Me.lblCantBalanzasHabilitadas.Location = New System.Drawing.Point(3, 95)
        Me.lblCantBalanzasHabilitadas.Margin = New System.Windows.Forms.Padding(3)
        Me.lblCantBalanzasHabilitadas.Name = "lblCantBalanzasHabilitadas"
        Me.lblCantBalanzasHabilitadas.Size = New System.Drawing.Size(264, 17)
        Me.lblCantBalanzasHabilitadas.TabIndex = 1
        Me.lblCantBalanzasHabilitadas.Text = "Cant. balanzas habilitadas:    0"
        '
        'lblCantBalanzasDeshabilitadas
        '
        Me.lblCantBalanzasDeshabilitadas.AutoSize = True
        Me.lblCantBalanzasDeshabilitadas.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantBalanzasDeshabilitadas.ForeColor = System.Drawing.Color.Blue
        Me.lblCantBalanzasDeshabilitadas.Location = New System.Drawing.Point(3, 118)
        Me.lblCantBalanzasDeshabilitadas.Margin = New System.Windows.Forms.Padding(3)
        Me.lblCantBalanzasDeshabilitadas.Name = "lblCantBalanzasDeshabilitadas"
        Me.lblCantBalanzasDeshabilitadas.Size = New System.Drawing.Size(264, 17)
        Me.lblCantBalanzasDeshabilitadas.TabIndex = 1
        Me.lblCantBalanzasDeshabilitadas.Text = "Cant. balanzas deshabilitadas: 0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(3, 141)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 17)
        Me.Label3.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(3, 164)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "DATOS ESTÁTICOS:"
        '
        'lblCodBod
        '
        Me.lblCodBod.AutoSize = True
        Me.lblCodBod.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodBod.ForeColor = System.Drawing.Color.Blue
        Me.lblCodBod.Location = New System.Drawing.Point(3, 187)
        Me.lblCodBod.Margin = New System.Windows.Forms.Padding(3)
        Me.lblCodBod.Name = "lblCodBod"
        Me.lblCodBod.Size = New System.Drawing.Size(120, 17)
        Me.lblCodBod.TabIndex = 1
        Me.lblCodBod.Text = "Bodega:     --"
        '
        'lblCodLoc
        '
        Me.lblCodLoc.AutoSize = True
        Me.lblCodLoc.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodLoc.ForeColor = System.Drawing.Color.Blue
        Me.lblCodLoc.Location = New System.Drawing.Point(3, 210)
        Me.lblCodLoc.Margin = New System.Windows.Forms.Padding(3)
        Me.lblCodLoc.Name = "lblCodLoc"
        Me.lblCodLoc.Size = New System.Drawing.Size(120, 17)
        Me.lblCodLoc.TabIndex = 1
        Me.lblCodLoc.Text = "Local:      --"
        '
        'lblUniNeg
        '
        Me.lblUniNeg.AutoSize = True
        Me.lblUniNeg.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUniNeg.ForeColor = System.Drawing.Color.Blue
        Me.lblUniNeg.Location = New System.Drawing.Point(3, 233)
        Me.lblUniNeg.Margin = New System.Windows.Forms.Padding(3)
        Me.lblUniNeg.Name = "lblUniNeg"
        Me.lblUniNeg.Size = New System.Drawing.Size(120, 17)
        Me.lblUniNeg.TabIndex = 1
        Me.lblUniNeg.Text = "U. Negocio: --"
        '
        'lblLogin
        '
        Me.lblLogin.AutoSize = True
        Me.lblLogin.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogin.ForeColor = System.Drawing.Color.Blue
        Me.lblLogin.Location = New System.Drawing.Point(3, 256)
        Me.lblLogin.Margin = New System.Windows.Forms.Padding(3)
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.Size = New System.Drawing.Size(120, 17)
        Me.lblLogin.TabIndex = 1
        Me.lblLogin.Text = "Usuario:    --"
        '
        'lblBaseDatos
        '
        Me.lblBaseDatos.AutoSize = True
        Me.lblBaseDatos.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaseDatos.ForeColor = System.Drawing.Color.Blue
        Me.lblBaseDatos.Location = New System.Drawing.Point(3, 279)
        Me.lblBaseDatos.Margin = New System.Windows.Forms.Padding(3)
        Me.lblBaseDatos.Name = "lblBaseDatos"
        Me.lblBaseDatos.Size = New System.Drawing.Size(120, 17)
        Me.lblBaseDatos.TabIndex = 1
        Me.lblBaseDatos.Text = "Base datos: --"
        '
        'lblDataSource
        '
        Me.lblDataSource.AutoSize = True
        Me.lblDataSource.Font = New System.Drawing.Font("Consolas", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataSource.ForeColor = System.Drawing.Color.Blue
        Me.lblDataSource.Location = New System.Drawing.Point(3, 302)
        Me.lblDataSource.Margin = New System.Windows.Forms.Padding(3)
        Me.lblDataSource.Name = "lblDataSource"
        Me.lblDataSource.Size = New System.Drawing.Size(120, 17)
        Me.lblDataSource.TabIndex = 1
        Me.lblDataSource.Text = "D. source:  --"
        '
        'btnBalanzasImportar
        '
        Me.btnBalanzasImportar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnBalanzasImportar.Location = New System.Drawing.Point(5, 461)
        Me.btnBalanzasImportar.Name = "btnBalanzasImportar"
        Me.btnBalanzasImportar.Size = New System.Drawing.Size(352, 35)
        Me.btnBalanzasImportar.TabIndex = 5
        Me.btnBalanzasImportar.Text = "Importar archivo a balanzas"
        Me.ToolTip1.SetToolTip(Me.btnBalanzasImportar, "Permite importar las balanzas.")
        Me.btnBalanzasImportar.UseVisualStyleBackColor = True
        '
        'btnBalanzasExportar
        '
        Me.btnBalanzasExportar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnBalanzasExportar.Location = New System.Drawing.Point(5, 496)
        Me.btnBalanzasExportar.Name = "btnBalanzasExportar"
        Me.btnBalanzasExportar.Size = New System.Drawing.Size(352, 35)
        Me.btnBalanzasExportar.TabIndex = 7
        Me.btnBalanzasExportar.Text = "Exportar balanzas a archivo"
        Me.ToolTip1.SetToolTip(Me.btnBalanzasExportar, "Permite exportar a un txt todas las balanzas.")
        Me.btnBalanzasExportar.UseVisualStyleBackColor = True
        '
        'btnCargaPluMasivo
        '
        Me.btnCargaPluMasivo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnCargaPluMasivo.Location = New System.Drawing.Point(5, 531)
        Me.btnCargaPluMasivo.Name = "btnCargaPluMasivo"
        Me.btnCargaPluMasivo.Size = New System.Drawing.Size(352, 35)
        Me.btnCargaPluMasivo.TabIndex = 4
        Me.btnCargaPluMasivo.Text = "Envio PLUs masivos"
        Me.ToolTip1.SetToolTip(Me.btnCargaPluMasivo, "Permite enviar PLUs de forma masiva.")
        Me.btnCargaPluMasivo.UseVisualStyleBackColor = True
        '
        'btnConfiguracion
        '
        Me.btnConfiguracion.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnConfiguracion.Location = New System.Drawing.Point(5, 566)
        Me.btnConfiguracion.Name = "btnConfiguracion"
        Me.btnConfiguracion.Size = New System.Drawing.Size(352, 35)
        Me.btnConfiguracion.TabIndex = 3
        Me.btnConfiguracion.Text = "Configuración"
        Me.ToolTip1.SetToolTip(Me.btnConfiguracion, "Configuración general de la aplicación.")
        Me.btnConfiguracion.UseVisualStyleBackColor = True
        '
        'btnAgregaBalanza
        '
        Me.btnAgregaBalanza.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnAgregaBalanza.Location = New System.Drawing.Point(5, 601)
        Me.btnAgregaBalanza.Name = "btnAgregaBalanza"
        Me.btnAgregaBalanza.Size = New System.Drawing.Size(352, 35)
        Me.btnAgregaBalanza.TabIndex = 2
        Me.btnAgregaBalanza.Text = "Agregar balanza"
        Me.ToolTip1.SetToolTip(Me.btnAgregaBalanza, "Agregar balanza.")
        Me.btnAgregaBalanza.UseVisualStyleBackColor = True
        '
        'btnActivarLectorVales
        '
        Me.btnActivarLectorVales.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnActivarLectorVales.Location = New System.Drawing.Point(5, 636)
        Me.btnActivarLectorVales.Name = "btnActivarLectorVales"
        Me.btnActivarLectorVales.Size = New System.Drawing.Size(352, 35)
        Me.btnActivarLectorVales.TabIndex = 1
        Me.btnActivarLectorVales.Text = "Activar lector de vales"
        Me.ToolTip1.SetToolTip(Me.btnActivarLectorVales, "Activa o desactiva lectura de vales.")
        Me.btnActivarLectorVales.UseVisualStyleBackColor = True
        '
        'timerMonitorPrincipal
        '
        Me.timerMonitorPrincipal.Interval = 3000
        '
        'FrmMenuPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1121, 676)
        Me.Controls.Add(Me.paRoot)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1139, 723)
        Me.Name = "FrmMenuPrincipal"
        Me.Text = "AlveRa"
        Me.paRoot.ResumeLayout(False)
        Me.paDerFill.ResumeLayout(False)
        Me.paPrincipal.ResumeLayout(False)
        Me.paStatusDinamico.ResumeLayout(False)
        Me.paSuperior.ResumeLayout(False)
        Me.paIzqControl.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents paRoot As System.Windows.Forms.Panel
    Friend WithEvents paDerFill As System.Windows.Forms.Panel
    Friend WithEvents paPrincipal As System.Windows.Forms.Panel
    Friend WithEvents paStatusDinamico As System.Windows.Forms.Panel
    Friend WithEvents rtbNotificaciones As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents paIzqControl As System.Windows.Forms.Panel
    Friend WithEvents flowPanelBalanzas As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCargaPluMasivo As System.Windows.Forms.Button
    Friend WithEvents btnConfiguracion As System.Windows.Forms.Button
    Friend WithEvents btnAgregaBalanza As System.Windows.Forms.Button
    Friend WithEvents btnActivarLectorVales As System.Windows.Forms.Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnBalanzasImportar As Button
    Friend WithEvents lblLectorVales As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents lblCantBalanzas As Label
    Friend WithEvents lblCantBalanzasHabilitadas As Label
    Friend WithEvents timerMonitorPrincipal As Timer
    Friend WithEvents lblCantBalanzasDeshabilitadas As Label
    Friend WithEvents ProgressBarX1 As ProgressBar
    Friend WithEvents Label2 As Label
    Friend WithEvents lblCodBod As Label
    Friend WithEvents lblCodLoc As Label
    Friend WithEvents lblUniNeg As Label
    Friend WithEvents lblLogin As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblConexion As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblBaseDatos As Label
    Friend WithEvents lblDataSource As Label
    Friend WithEvents btnBalanzasExportar As Button
    Friend WithEvents btnGuardarBalanzasMsSql As Button
    Friend WithEvents paSuperior As Panel
    Friend WithEvents cmbBalanzasFiltroSucursales As ComboBox
    Friend WithEvents ExpandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
End Class
