' Main window of a scale-management program: it loads the saved scale controls at startup, shows
' them in a flow panel filtered by branch, and lets the user add, edit, delete, import, export and
' save them. A voucher-reader loop, started from a button, repeatedly walks the enabled scales
' that match the filter. For each one it reads pending vouchers, turns each voucher into an order
' note in the database, and deletes the voucher from the scale only after the note succeeds. The
' Estado property is the state machine that gates that loop and locks the editing controls while
' it runs. Two background tasks, one for the database connection status and one for the progress
' bar, poll a cancellation token that is cancelled when the form closes. A timer keeps the
' counters and the panel in step with the Balanzas list.
Imports System.IO
Imports ObriTor
Imports PeldarexUtilesCSharp

Public Class FrmMenuPrincipal


#Region "Propiedades"

    ''' <summary>
    ''' Shown in the window title when the form loads.
    ''' </summary>
    Public version As String = "Beta19"
    ''' <summary>
    ''' Reads the scale list once in Load, and writes it on closing and right after each added
    ''' scale. Edits made from a scale card are only written by those saves.
    ''' </summary>
    Public Persistencia As New PersistenciaLocal(New ScaleControlSerializer)
    ''' <summary>
    ''' Master list of every scale. The panel shows only the subset that matches the branch filter.
    ''' Import replaces this list with a new instance, so anything holding the old reference keeps
    ''' the old scales.
    ''' </summary>
    Public Balanzas As New List(Of ScaleControl)
    ''' <summary>
    ''' Stored by FlowPanelBalanzasCantidad, whose label text uses the panel's live control count
    ''' rather than this value.
    ''' </summary>
    Private _flowPanelBalanzasCantidad As Integer = 0
    ''' <summary>
    ''' Size of Balanzas at the last sync. The monitor timer compares it with Balanzas.Count to
    ''' notice additions and removals and then rebuild the panel.
    ''' </summary>
    Private _balanzasCantidad = 0
    Private _balanzasCantidadHabilitada As Integer
    Private _balanzasCantidadDeshabilitada As Integer
    Private _capturadorValesActivo As Boolean
    ''' <summary>
    ''' Cancelled in Closing. Both background loops stop at their next check after that.
    ''' </summary>
    Private cancellationTokenSource As New Threading.CancellationTokenSource
    ''' <summary>
    ''' Copied from the source in Load. Both loop lambdas read this field on every pass, so they see
    ''' the live token once Load has run.
    ''' </summary>
    Private cancellationToken As Threading.CancellationToken
    ''' <summary>
    ''' Also acts as a busy flag: each dialog-opening click handler does nothing while this is True
    ''' or the bar is still visible, so only one of those dialogs opens at a time.
    ''' </summary>
    Private showProgressBar As Boolean = False
    ''' <summary>
    ''' Shown value of the bar. It grows by 5 each second and is reset at 100, so the shown values
    ''' run 0, 5, … 95 and then start over. Because of that reset a Byte never overflows.
    ''' </summary>
    Private progressBarValue As Byte = 0
    ''' <summary>
    ''' The button text doubles as the reader state that the click handler reads to choose between
    ''' starting and stopping. Both constants must match what Estado writes to the button.
    ''' </summary>
    Const activar As String = "Activar lector de vales"
    Const desactivar As String = "Desactivar lector de vales"
    ''' <summary>
    ''' Created unstarted. ActivateProgressBar starts it on its first call, except under a debugger,
    ''' and it then runs until the form closes.
    ''' </summary>
    Public TaskProgressBarLoop As New Task(Sub()
                                               ActualizarProgressBar()
                                           End Sub, cancellationToken)
    ''' <summary>
    ''' Checks the database every 5 seconds. The check runs on this task's thread, so a server that is
    ''' slow to answer never holds the window; only its result is posted to the UI thread with
    ''' BeginInvoke (under Mono, Invoke runs it on this task's thread while the form's handle is still
    ''' being created). Errors, such as posting to a closed form, are swallowed and the loop tries again.
    ''' </summary>
    Public TaskActualizarEstadoConexion As New Task(Sub()
                                                        Do Until cancellationToken.IsCancellationRequested
                                                            Try
                                                                ' The check runs here on the task's thread; only the
                                                                ' Boolean result crosses to the UI.
                                                                Dim conexionOk = Utiles.ValidarConexion(My.Settings.CadenaConexion)
                                                                Me.BeginInvoke(Sub()
                                                                              ConexionBdOk = conexionOk
                                                                          End Sub)
                                                            Catch ex As Exception

                                                            End Try
                                                            System.Threading.Thread.Sleep(5000)
                                                        Loop
                                                    End Sub, cancellationToken)
    ''' <summary>
    ''' Activando and Desactivando are transitional: while either is set, clicks on the reader
    ''' button are ignored and the button is disabled.
    ''' </summary>
    Public Enum enumEstadoLectorVales
        Activando
        Activado
        Desactivando
        Desactivado
    End Enum
    ''' <summary>
    ''' The setter's UI work only happens when Estado is assigned, so Load assigns Desactivado
    ''' explicitly to bring the buttons and labels into that state.
    ''' </summary>
    Private _estado As enumEstadoLectorVales = enumEstadoLectorVales.Desactivado
    ''' <summary>
    ''' The reader loop reads this on every step. Setting Desactivando from anywhere makes the loop
    ''' leave at its next check, and the loop then sets Desactivado itself, which re-enables
    ''' everything.
    ''' </summary>
    Public Property Estado As enumEstadoLectorVales
        Get
            Return _estado
        End Get
        Set(value As enumEstadoLectorVales)
            _estado = value

            ' Activando locks configuration, adding, importing, the branch filter and every scale's
            ' card (edits and deletion), because the loop walks Balanzas and reads the filter on
            ' every pass. Exporting, mass PLU and the SQL save stay available. Activado and
            ' Desactivando leave those buttons as they were.
            Select Case value
                Case enumEstadoLectorVales.Activando
                    btnActivarLectorVales.Enabled = False
                    ' Applies to every scale in the list, including those hidden by the filter.
                    Balanzas.ForEach(Sub(x) x.HabilitarTodo(False))
                    lblLectorVales.Text = "Lector vales: Activandose"

                    btnConfiguracion.Enabled = False
                    btnAgregaBalanza.Enabled = False
                    btnCargaPluMasivo.Enabled = True
                    btnBalanzasImportar.Enabled = False
                    btnBalanzasExportar.Enabled = True
                    btnGuardarBalanzasMsSql.Enabled = True
                    cmbBalanzasFiltroSucursales.Enabled = False

                    MasterLog.Notificar("Activando bucle lector de vales.")
                Case enumEstadoLectorVales.Activado
                    ' Flips the button text so the next click takes the stop branch of the click
                    ' handler.
                    btnActivarLectorVales.Text = desactivar
                    btnActivarLectorVales.Enabled = True
                    lblLectorVales.Text = "Lector vales: Activado"

                    MasterLog.Notificar("Bucle lector de vales activado exitosamente.")
                Case enumEstadoLectorVales.Desactivando
                    ' Stays disabled until the loop finishes its current step and sets
                    ' Desactivado.
                    btnActivarLectorVales.Enabled = False
                    lblLectorVales.Text = "Lector vales: Desactivandose"
                    MasterLog.Notificar("Desactivando bucle lector de vales. Espere.")
                Case enumEstadoLectorVales.Desactivado
                    btnActivarLectorVales.Text = activar
                    btnActivarLectorVales.Enabled = True
                    lblLectorVales.Text = "Lector vales: Desactivado"

                    ' Re-enables the cards of all scales, matching the lock applied when
                    ' activating.
                    Balanzas.ForEach(Sub(x) x.HabilitarTodo(True))

                    btnConfiguracion.Enabled = True
                    btnAgregaBalanza.Enabled = True
                    btnCargaPluMasivo.Enabled = True
                    btnBalanzasExportar.Enabled = True
                    btnBalanzasImportar.Enabled = True
                    btnGuardarBalanzasMsSql.Enabled = True
                    cmbBalanzasFiltroSucursales.Enabled = True

                    MasterLog.Notificar("Bucle lector de vales desactivado completamente.")
            End Select
        End Set
    End Property

    Public Property CapturadorValesActivo As Boolean
        Get
            Return _capturadorValesActivo
        End Get
        Set(value As Boolean)
            _capturadorValesActivo = value
        End Set
    End Property

    ''' <summary>
    ''' The label shows visible over total, for example "3/7" when a branch filter hides four of
    ''' seven scales. It reads the panel count directly, not the assigned value.
    ''' </summary>
    Public Property FlowPanelBalanzasCantidad As Integer
        Get
            Return _flowPanelBalanzasCantidad
        End Get
        Set(value As Integer)
            _flowPanelBalanzasCantidad = value
            lblCantBalanzas.Text = $"Cant. balanzas:                {flowPanelBalanzas.Controls.Count}/{BalanzasCantidad}"
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it holds an Object. The setter rewrites the same label as
    ''' FlowPanelBalanzasCantidad, so either property refreshes it.
    ''' </summary>
    Public Property BalanzasCantidad
        Get
            Return _balanzasCantidad
        End Get
        Set(value)
            _balanzasCantidad = value
            lblCantBalanzas.Text = $"Cant. balanzas:                {flowPanelBalanzas.Controls.Count}/{value}"
        End Set
    End Property

    ''' <summary>
    ''' Set from two places with different scopes. The timer counts only the cards shown in the
    ''' panel, while Habilitar_Change counts the whole list, so the label can differ under a filter
    ''' until the next tick.
    ''' </summary>
    Public Property BalanzasCantidadHabilitada As Integer
        Get
            Return _balanzasCantidadHabilitada
        End Get
        Set(value As Integer)
            _balanzasCantidadHabilitada = value
            lblCantBalanzasHabilitadas.Text = $"Cant. balanzas habilitadas:    {value}"
        End Set
    End Property

    Public Property BalanzasCantidadDeshabilitada As Integer
        Get
            Return _balanzasCantidadDeshabilitada
        End Get
        Set(value As Integer)
            _balanzasCantidadDeshabilitada = value
            lblCantBalanzasDeshabilitadas.Text = $"Cant. balanzas deshabilitadas: {value}"
        End Set
    End Property

    Private _ConexionBdOk As Boolean

    ''' <summary>
    ''' Only the connection task assigns this. When that task is not started (debugger attached),
    ''' the label keeps its designer text.
    ''' </summary>
    Public Property ConexionBdOk As Boolean
        Get
            Return _ConexionBdOk
        End Get
        Set(value As Boolean)
            _ConexionBdOk = value
            If value = True Then
                lblConexion.Text = "Conexión: Ok"
                lblConexion.ForeColor = Color.Blue
            Else
                lblConexion.Text = "Conexión: Error"
                lblConexion.ForeColor = Color.Red

            End If
        End Set
    End Property
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Tareas de inicio del máster.
    ''' </summary>
    Private Sub FrmMenuPrincipal_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = $"AlveRa ({version})"
        ' Must happen before the connection task starts, since its loop tests this field for
        ' cancellation.
        cancellationToken = cancellationTokenSource.Token
        ' Subscribed before reading the saved scales so that a read error reaches the notification
        ' box.
        AddHandler MasterLog.Notificaciones, AddressOf Notificaciones
        Dim mensajeError As String = ""
        ' A failed read is only logged; startup continues with the list as it stands.
        If Not Persistencia.LeerBalanzas(Balanzas, mensajeError) Then MasterLog.Notificar(mensajeError)
        ' Set before the timer starts, so the first tick sees matching counts and does not rebuild
        ' the panel again.
        BalanzasCantidad = Balanzas.Count
        ' The combo must be filled first because BalanzaActualizarVista reads its SelectedValue.
        ' Index 0, "(TODAS)", makes the first view show every scale.
        CargarComboSucursales(Balanzas)
        BalanzaActualizarVista(flowPanelBalanzas, Balanzas, cmbBalanzasFiltroSucursales)

        ' Card events are wired after the view is built; the timer and import re-wire them
        ' whenever the list changes.
        BalanzaAsociarEventos(Balanzas)
        timerMonitorPrincipal.Start()
        btnActivarLectorVales.Text = activar
        ActualizarDatosEstaticos()
        ' Started at most once, and never under a debugger.
        If Debugger.IsAttached = False And TaskActualizarEstadoConexion.Status = TaskStatus.Created Then
            TaskActualizarEstadoConexion.Start()
        End If
        ' Applies the stopped-state UI: button text, label and enabled buttons.
        Estado = enumEstadoLectorVales.Desactivado
        ' Attached only now, so that filling the combo during Load does not trigger extra
        ' rebuilds.
        AddHandler cmbBalanzasFiltroSucursales.SelectedIndexChanged, AddressOf cmbBalanzasFiltroSucursales_SelectedIndexChanged

        ' The button text was set to activar above, so the simulated click enters the Activando
        ' branch and starts the loop.
        If My.Settings.InicioAutomatico Then btnActivarLectorVales.PerformClick()
    End Sub
    ''' <summary>
    ''' Rebuilds the panel for the chosen branch. While the reader is active the combo is disabled,
    ''' so the filter the loop reads cannot change mid-run.
    ''' </summary>
    Private Sub cmbBalanzasFiltroSucursales_SelectedIndexChanged(sender As Object, e As EventArgs)
        BalanzaActualizarVista(flowPanelBalanzas, Balanzas, cmbBalanzasFiltroSucursales)
    End Sub
    ''' <summary>
    ''' Builds one entry per distinct branch code, with key 0 reserved for all branches. The first
    ''' scale with a given code supplies its description. Example: scales with codes 5, 5 and 7 give
    ''' the entries 0, 5 and 7. A scale whose code is 0 falls under "(TODAS)" and gets no entry of
    ''' its own.
    ''' </summary>
    Private Sub CargarComboSucursales(listaBalanzas As List(Of ScaleControl))
        Try
            Dim codigosEnCombo As New Dictionary(Of Integer, String)
            codigosEnCombo.Add(0, "(TODAS)")
            Dim balanza As ScaleControl
            For Each balanza In listaBalanzas
                If codigosEnCombo.ContainsKey(balanza.SucursalCodigo) = False Then
                    codigosEnCombo.Add(balanza.SucursalCodigo, balanza.SucursalCodigo.ToString & " - " & balanza.SucursalDescripcion)
                End If
            Next
            With cmbBalanzasFiltroSucursales
                ' A BindingSource over a dictionary exposes KeyValuePair items, which is why the
                ' display and value members are "Value" and "Key".
                .DataSource = New BindingSource(codigosEnCombo, Nothing)
                .DisplayMember = "Value"
                .ValueMember = "Key"
            End With
        Catch ex As Exception
            ' On any failure the combo falls back to the single "(TODAS)" entry, so filtering
            ' still works and shows everything.
            cmbBalanzasFiltroSucursales.DataSource = New BindingSource(New Dictionary(Of Integer, String) From {{0, "(TODAS)"}}, Nothing)
            cmbBalanzasFiltroSucursales.DisplayMember = "Value"
            cmbBalanzasFiltroSucursales.ValueMember = "Key"
        Finally
            ' Runs on success and on failure, so each reload resets the filter to all branches.
            ' Once the change handler is attached, this can trigger a panel rebuild.
            cmbBalanzasFiltroSucursales.SelectedIndex = 0
        End Try
    End Sub
    ''' <summary>
    ''' MasterLog may raise this from a background thread. BeginInvoke posts the append to the UI
    ''' thread without waiting for it.
    ''' </summary>
    Private Sub Notificaciones(sender As Object, e As MasterLogArgs)
        Me.BeginInvoke(MasterLog.MostrarEnRichTextBox, rtbNotificaciones, "- " & e.Mensaje)
    End Sub
    ''' <summary>
    ''' Background loops are cancelled first. A running reader is only asked to stop; the local save
    ''' runs either way, and a failed save is shown.
    ''' </summary>
    Private Sub FrmMenuPrincipal_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim mensajeError As String = ""
        ' Cancelled first so the connection and progress-bar loops stop before the save runs.
        cancellationTokenSource.Cancel()
        If Estado = enumEstadoLectorVales.Activado Or Estado = enumEstadoLectorVales.Activando Then
            Estado = enumEstadoLectorVales.Desactivando
        End If
        ' A failed save only shows a message; the close is not cancelled.
        If Not Persistencia.GuardarBalanzas(Balanzas, mensajeError) Then MessageBox.Show(mensajeError, "Error al guardar balanzas.", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Validates a new scale: it checks for a duplicate IP, then a duplicate ID, then pings the
    ''' scale. At each step the user may abort or continue. The scale is not put in the panel here;
    ''' the next timer tick sees the new count and rebuilds the view and its handlers.
    ''' </summary>
    Private Sub btnAgregaBalanza_Click(sender As Object, e As EventArgs) Handles btnAgregaBalanza.Click
        Dim balanzaIngresada As New ScaleControl
        Try
            If FrmAgregarBalanza.ShowDialog(balanzaIngresada, My.Settings.CadenaConexion) Then
                MasterLog.Notificar("Validando datos ingresados...")
                ' Lets the log line paint before the checks, which block the UI thread.
                My.Application.DoEvents()

                ' Any exception thrown in this block ends in the Catch below, so nothing is added
                ' or saved.
                If IsNothing(balanzaIngresada) Then Throw New Exception("Error. El valor devuelto no es válido. Comunique al administrador.")

                'Ip
                If Balanzas.Exists(Function(x) x.Ip.Equals(balanzaIngresada.Ip)) Then
                    ' Answering No continues with a repeated IP; only Yes aborts.
                    Dim errormsg As String = "La ip introducida ya existe." & vbCrLf
                    errormsg += "¿Desea abortar?"
                    Dim result As DialogResult = MessageBox.Show(errormsg, "Asistente", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Throw New Exception("Error. Ip de balanza ya existe. Proceso abortado.")
                    End If
                End If

                'IdBalanza
                If Balanzas.Exists(Function(x) x.IdBalanza.Equals(balanzaIngresada.IdBalanza)) Then
                    ' As with the IP, No keeps going with a repeated ID.
                    Dim errormsg As String = "El ID introducido ya existe." & vbCrLf
                    errormsg += "¿Desea abortar?"
                    Dim result As DialogResult = MessageBox.Show(errormsg, "Asistente", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Throw New Exception("Error. Identificador de balanza ya existe. Proceso abortado.")
                    End If
                End If

                MasterLog.Notificar("Validación. Haciendo ping a la balanza.")
                My.Application.DoEvents()
                Dim errorPing As String = ""
                ' A failed ping only aborts on Yes. Otherwise the scale is added marked not Ok,
                ' with a time-stamped error text.
                If ObriTor.Helpers.CheckIpConnection.Check(balanzaIngresada.Ip.ToString, errorPing) = False Then
                    balanzaIngresada.Ok = False
                    balanzaIngresada.UltimoError = $"{Now()} Error de ping, revise la red. " & errorPing
                    Dim errormsg As String = "Error de ping, revise la red. " & errorPing
                    errormsg += "¿Desea abortar?"
                    Dim result As DialogResult = MessageBox.Show(errormsg, "Asistente", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Throw New Exception("Error al conectar con la balanza. Proceso abortado.")
                    End If
                End If
                ' Changing the count here is what makes the monitor timer render and wire the new
                ' card.
                Balanzas.Add(balanzaIngresada)
                Dim mensajeError As String = ""
                ' Saved immediately, so the addition survives even if the program later ends
                ' without a clean close.
                If Not Persistencia.GuardarBalanzas(Balanzas, mensajeError) Then MessageBox.Show(mensajeError, "Error al guardar balanzas.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al agregar balanza.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MasterLog.Notificar("Error al agregar balanza. " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Metodos"
    ''' <summary>
    ''' Activa el progress bar (barra de procesando..)
    ''' </summary>
    ''' <param name="activate">True=Activado</param>
    ''' <param name="delay">Tiempo de espera para activarse</param>
    Private Sub ActivateProgressBar(activate As Boolean, Optional delay As Integer = 0)
        ' Sets the flag that the progress-bar loop copies into the bar's visibility about once a
        ' second. Under a debugger the loop is never started, so only the flag changes.
        showProgressBar = activate
        If Debugger.IsAttached = False And TaskProgressBarLoop.Status = TaskStatus.Created Then
            TaskProgressBarLoop.Start()
        End If
    End Sub

    Private Sub ActualizarDatosEstaticos()
        ' Any failure while reading or formatting settings is logged instead of stopping the
        ' caller, which is both Load and the dialogs that change settings.
        Try
            lblCodBod.Text = $"Bodega:     {My.Settings.codbod} {My.Settings.bodegaDescripcion.Truncate(28)}"
            lblCodLoc.Text = $"Local:      {My.Settings.codloc} {My.Settings.localDescripcion.Truncate(28)}"
            lblUniNeg.Text = $"U. Negocio: {My.Settings.unineg} {My.Settings.UniNegDescripcion.Truncate(28)}"
            lblLogin.Text = $"Login:      {My.Settings.login}"
            lblBaseDatos.Text = $"Base Datos: {My.Settings.ConexionMaestraInitialCatalog}"
            lblDataSource.Text = $"D. Source:  {My.Settings.ConexionMaestraDataSource.Truncate(28)}"
        Catch ex As Exception
            MasterLog.Notificar("Error al cargar datos estaticos: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Monitores"

    <DebuggerStepThrough>
    Private Sub timerMonitorPrincipal_Tick(sender As Object, e As EventArgs) Handles timerMonitorPrincipal.Tick
        'Monitorea cantidad de balanzas(controles) en flowlayoutpanel
        If BalanzasCantidad <> Balanzas.Count Then
            ' The order is rebuild, re-wire, reload combo. Reloading the combo resets the filter
            ' to all branches, which may rebuild the view once more through its change handler.
            BalanzaActualizarVista(flowPanelBalanzas, Balanzas, cmbBalanzasFiltroSucursales)
            BalanzaAsociarEventos(Balanzas)
            CargarComboSucursales(Balanzas)
            BalanzasCantidad = Balanzas.Count
        End If

        'Monitorea cantidad de balanzas(controles) en flowlayoutpanel
        Me.FlowPanelBalanzasCantidad = flowPanelBalanzas.Controls.Count

        'Monitorea cantidad de balanza habilitadas y deshabilitadas
        Dim habilitados As Integer = 0
        Dim deshabilitados As Integer = 0
        Dim objeto As Object
        ' Counts only the cards currently in the panel, so under a branch filter the totals cover
        ' that branch alone.
        For Each objeto In flowPanelBalanzas.Controls
            If TypeOf objeto Is ScaleControl Then
                If CType(objeto, ScaleControl).Habilitado Then
                    habilitados += 1
                Else
                    deshabilitados += 1
                End If
            End If
        Next
        Me.BalanzasCantidadHabilitada = habilitados
        Me.BalanzasCantidadDeshabilitada = deshabilitados
    End Sub

#End Region

#Region "Metodos para las Balanzas"

    ''' <summary>
    ''' Actualiza los controles en el flow panel
    ''' </summary>
    ''' <param name="flowPanel">FlowPanel destino de los controles</param>
    ''' <param name="balanzas">List de balanzas a renderizar</param>
    ''' <param name="cmbFiltro">Combo seccionador de renderizado</param>
    Public Sub BalanzaActualizarVista(ByRef flowPanel As FlowLayoutPanel, ByRef balanzas As List(Of ScaleControl), ByRef cmbFiltro As ComboBox)
        ' The panel is cleared and the same ScaleControl instances are added back. Each scale's
        ' state therefore survives filtering, and only the controls move in and out of the panel.
        ' Every added card logs a line.
        flowPanel.Controls.Clear()
        For Each objeto In balanzas
            ' A SelectedValue of 0 means all branches. Example: with 7 selected, only scales whose
            ' branch code is 7 are shown.
            If cmbFiltro.SelectedValue = 0 Or cmbFiltro.SelectedValue = objeto.SucursalCodigo Then
                flowPanel.Controls.Add(objeto)
                MasterLog.Notificar($"Se agregó exitosamente la balanza '{objeto.Ip}'.")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Asocia los eventos de ScaleControl al Menu Principal para la aplicacion.
    ''' </summary>
    ''' <param name="balanzas"> Lista de las balanzas(control) (ScaleControl User Control)</param>
    Public Sub BalanzaAsociarEventos(balanzas As List(Of ScaleControl))
        ' Removing before adding leaves exactly one subscription per event. This method runs again
        ' after every list change, and without the removal one click would open the same dialog
        ' several times.
        For Each objeto As ScaleControl In balanzas
            RemoveHandler objeto.Eliminar_Click, AddressOf Eliminar_Click
            AddHandler objeto.Eliminar_Click, AddressOf Eliminar_Click
            RemoveHandler objeto.Habilitar_Change, AddressOf Habilitar_Change
            AddHandler objeto.Habilitar_Change, AddressOf Habilitar_Change
            RemoveHandler objeto.Vendedores_Click, AddressOf Vendedores_Click
            AddHandler objeto.Vendedores_Click, AddressOf Vendedores_Click
            RemoveHandler objeto.Departamentos_Click, AddressOf Departamentos_Click
            AddHandler objeto.Departamentos_Click, AddressOf Departamentos_Click
            RemoveHandler objeto.Grupos_Click, AddressOf Grupos_Click
            AddHandler objeto.Grupos_Click, AddressOf Grupos_Click
            RemoveHandler objeto.Plus_Click, AddressOf Plus_Click
            AddHandler objeto.Plus_Click, AddressOf Plus_Click
            RemoveHandler objeto.Teclas_Click, AddressOf Teclas_Click
            AddHandler objeto.Teclas_Click, AddressOf Teclas_Click
            ' A click on the card's picture opens the vouchers dialog.
            RemoveHandler objeto.PictureBox_Click, AddressOf Vales_Click
            AddHandler objeto.PictureBox_Click, AddressOf Vales_Click
            RemoveHandler objeto.Ip_DoubleClick, AddressOf Ip_DoubleClick
            AddHandler objeto.Ip_DoubleClick, AddressOf Ip_DoubleClick
            RemoveHandler objeto.Id_DoubleClick, AddressOf Id_DoubleClick
            AddHandler objeto.Id_DoubleClick, AddressOf Id_DoubleClick
            RemoveHandler objeto.Sucursal_DoubleClick, AddressOf Sucursal_DoubleClick
            AddHandler objeto.Sucursal_DoubleClick, AddressOf Sucursal_DoubleClick
        Next
    End Sub
    ''' <summary>
    ''' Removes the first scale with that IP. The panel and counters catch up on the next timer
    ''' tick, and the removal is persisted by the next save.
    ''' </summary>
    Public Sub BalanzaEliminar(ip As System.Net.IPAddress)
        Dim balanza = Balanzas.FirstOrDefault(Function(x) x.Ip.Equals(ip))
        If IsNothing(balanza) = False Then
            Balanzas.Remove(balanza)
            MasterLog.Notificar($"Se ha removido exitosamente la balanza '{balanza.Ip}'.")
        End If
    End Sub
#End Region

#Region "Controlador de Eventos Control Balanza"
    Private Sub Ip_DoubleClick(control As ScaleControl)
        Dim respuesta = InputBox("Introduzca nueva IP. Use el siguiente formato <192.168.1.2>", "Asistente")
        Try
            If IsNothing(respuesta) Then Throw New Exception("El valor introducido no es válido.")
            Dim newIp As System.Net.IPAddress = Nothing
            If System.Net.IPAddress.TryParse(respuesta, newIp) = False Then
                Throw New Exception("El valor introducido no es válido. Use el siguiente formato <192.168.1.2>")
            End If

            ' The check also covers the scale being edited, so re-entering its own IP asks too. No
            ' continues, and the loop stops at the first match.
            For Each balanza As ScaleControl In Balanzas
                If balanza.Ip.Equals(newIp) Then
                    Dim errormsg As String = $"La nueva IP ({newIp}) ya existe."
                    errormsg += "¿Desea abortar?"
                    Dim result As DialogResult = MessageBox.Show(errormsg, "Asistente", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Throw New Exception("Operación abortada. Nueva IP ya existía.")
                    End If
                    Exit For
                End If
            Next

            ' Applied straight to the control; it is written to disk by the next local save.
            control.Ip = newIp
        Catch ex As Exception
            MessageBox.Show(ex.Message, "")
        End Try
    End Sub
    Private Sub Sucursal_DoubleClick(control As ScaleControl)
        Try
            ' Checked first so that an unreachable database gives a clear message instead of an
            ' empty lookup.
            If Utiles.ValidarConexion(My.Settings.CadenaConexion) = False Then
                Throw New Exception("Error al conectarse con base de datos. Revisé datos de conexión.")
            End If
            Dim consulta As String = "SELECT codsuc as Codigo, UPPER(nomsuc) AS Descripcion FROM priSucursales"
            ' Lookup over the branch table, keyed on Codigo, with a fixed dialog size.
            Dim ayuda = New PeldarexAyudantes.AyuUniversal1(My.Settings.CadenaConexion, consulta, New String() {"Codigo"}, "", 490, 370, "No hay datos para esta categoria")
            Dim dataRowSeleccionado As DataRow = Nothing
            If ayuda.isClosed = False Then
                dataRowSeleccionado = ayuda.ShowDialog()
            End If

            ' A cancelled lookup or an empty code ends as "operation aborted" and leaves the scale
            ' unchanged.
            If IsNothing(dataRowSeleccionado) = False AndAlso String.IsNullOrEmpty(dataRowSeleccionado.Item("Codigo")) = False Then
                control.SucursalCodigo = dataRowSeleccionado.Item("Codigo")
                control.SucursalDescripcion = dataRowSeleccionado.Item("Descripcion").ToString
                ' Reloaded because the new branch may not be in the combo yet. This also resets
                ' the filter to all branches.
                CargarComboSucursales(Balanzas)
            Else
                Throw New Exception("Operación abortada. Datos inválidos.")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts only whole numbers from 1 to 99. For example "3.5" passes IsNumeric but fails
    ''' TryParse, and "0" and "100" fail the range check.
    ''' </summary>
    Private Sub Id_DoubleClick(control As ScaleControl)
        Dim respuesta = InputBox("Introduzca nuevo ID. (Solo números)", "Asistente")
        Try
            If IsNothing(respuesta) OrElse IsNumeric(respuesta) = False Then Throw New Exception("El valor introducido no es válido. Solo se aceptan numeros positivos.")
            Dim nuevoId As Integer = Nothing
            If Integer.TryParse(respuesta, nuevoId) = False Then
                Throw New Exception("El valor introducido no es válido. Solo se aceptan números positivos.")
            End If
            If nuevoId < 1 OrElse nuevoId > 99 Then Throw New Exception("El valor introducido no es válido. Solo se aceptan números positivos [1-99].")


            For Each balanza As ScaleControl In Balanzas
                ' The comparison is done as text against the new number's string form; a match
                ' includes the scale being edited.
                If balanza.IdBalanza.Equals(nuevoId.ToString()) Then
                    Dim errormsg As String = $"El nuevo ID ya existe."
                    errormsg += "¿Desea abortar?"
                    Dim result As DialogResult = MessageBox.Show(errormsg, "Asistente", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Throw New Exception("Operación abortada. Nuevo ID ya existía.")
                    End If
                    Exit For
                End If
            Next

            control.IdBalanza = nuevoId
        Catch ex As Exception
            MessageBox.Show(ex.Message, "")
        End Try
    End Sub

    Private Sub Eliminar_Click(control As ScaleControl)
        Dim pregunta As String = $"Estas seguro que deseas eliminar la balanza con el identificador ({control.IdBalanza})."
        ' The second button, No, is the default, so pressing Enter does not delete.
        Dim dialog As DialogResult = MessageBox.Show(pregunta, "Asistente", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If dialog = Windows.Forms.DialogResult.Yes Then
            ' Removal goes by IP, so BalanzaEliminar removes the first scale that has this card's
            ' IP.
            BalanzaEliminar(control.Ip)
        End If
    End Sub

    Private Sub Habilitar_Change(control As ScaleControl)
        ' Counts the whole list, unlike the timer, which counts only the visible cards.
        BalanzasCantidadHabilitada = Balanzas.FindAll(Function(x) x.Habilitado = True).Count
        BalanzasCantidadDeshabilitada = Balanzas.FindAll(Function(x) x.Habilitado = False).Count
    End Sub

#Region "PROCEDIMIENTOS CONTROLES PORTALES"
    ''' <summary>
    ''' Each dialog handler has the same shape: a busy guard, show the bar, wait, build a connection
    ''' from the settings, open the modal dialog for this scale, and hide the bar in Finally
    ''' whatever happens.
    ''' </summary>
    Private Async Sub Vendedores_Click(control As ScaleControl)
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                ' The bar loop ticks once a second, so a two-second wait lets the bar appear
                ' before the modal dialog takes over the UI.
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                Dim formVendedores As New FrmVendedores(conexion, control.Ip, control.Modelo, control.UserFtp, control.PassFtp, New EvteTia.Seller, New BraleNo.Seller80, New BraleNo.Seller60)
                ' The dialog is shown only if the form has not marked itself closed while being
                ' built.
                If formVendedores.IsClosed = False Then
                    formVendedores.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Runs on error too, which frees the busy guard for the next click.
                ActivateProgressBar(False)
            End Try
        End If
    End Sub

    Private Async Sub Departamentos_Click(control As ScaleControl)
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                Dim formDepartamentos As New FrmDepartamentos(conexion, control.Ip, New EvteTia.Department, New BraleNo.Department80, New BraleNo.Department60, control.Modelo, control.UserFtp, control.PassFtp)
                ' This handler hides the bar before the dialog opens. In the other handlers the
                ' bar keeps animating behind the dialog until Finally.
                ActivateProgressBar(False)
                If formDepartamentos.IsClosed = False Then
                    formDepartamentos.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ActivateProgressBar(False)
            End Try
        End If
    End Sub

    Private Async Sub Grupos_Click(control As ScaleControl)
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                Dim formGrupos As New FrmGrupos(conexion, control.Ip, control.Modelo, control.UserFtp, control.PassFtp, New EvteTia.Group, New BraleNo.Group80, New BraleNo.Group60)
                If formGrupos.IsClosed = False Then
                    formGrupos.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ActivateProgressBar(False)
            End Try
        End If
    End Sub

    Private Async Sub Plus_Click(control As ScaleControl)
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                Dim formPlus As New FrmPlus(conexion, control.Ip, control.Modelo, control.UserFtp, control.PassFtp, New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60)
                If formPlus.IsClosed = False Then
                    formPlus.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ActivateProgressBar(False)
            End Try
        End If
    End Sub

    Private Async Sub Teclas_Click(control As ScaleControl)
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                Dim formTeclas As New FrmTeclas(conexion, control.Ip, control.Modelo, control.UserFtp, control.PassFtp, New EvteTia.Key, New BraleNo.Key80, New BraleNo.Key60)
                If formTeclas.IsClosed = False Then
                    formTeclas.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ActivateProgressBar(False)
            End Try
        End If
    End Sub

    Private Async Sub Vales_Click(control As ScaleControl)
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                ' This dialog receives the whole scale control rather than its separate address
                ' and credential values.
                Dim formVales As New FrmVales(conexion, control, New EvteTia.Voucher, New BraleNo.Voucher80, New BraleNo.Voucher60)
                If formVales.IsClosed = False Then
                    formVales.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ActivateProgressBar(False)
            End Try
        End If
    End Sub
#End Region

#End Region

#Region "Botones Secundarios"
    Private Sub btnConfiguracion_Click(sender As Object, e As EventArgs) Handles btnConfiguracion.Click
        Dim formParametros As New FrmParametros(Me)
        ' The dialog is modal, so the static labels are refreshed only after it closes, reflecting
        ' any settings it changed.
        formParametros.ShowDialog()
        ActualizarDatosEstaticos()
    End Sub

    Private Async Sub btnCargaPluMasivo_Click(sender As Object, e As EventArgs) Handles btnCargaPluMasivo.Click
        If showProgressBar = False And ProgressBarX1.Visible = False Then
            Try
                ActivateProgressBar(True)
                Await Task.Delay(2000)
                Dim mensajeError As String = ""
                Dim conexion As New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, mensajeError)
                ' Receives the whole scale list, so the dialog works across every scale rather
                ' than a single card.
                Dim formPlusMasivos As New FrmPlusMasivos(conexion, Balanzas, New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60)
                If formPlusMasivos.IsClosed = False Then
                    formPlusMasivos.ShowDialog()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ActivateProgressBar(False)
            End Try
        End If
    End Sub

    Private Sub btnBalanzasExportar_Click(sender As Object, e As EventArgs) Handles btnBalanzasExportar.Click
        Dim mensajeError As String = ""
        Dim filePath As String = ""
        Try
            Dim fbd As New FolderBrowserDialog
            fbd.Description = "Selecciona la Carpeta donde desea guardar el archivo."
            fbd.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            If fbd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Trims the text, strips characters that Windows forbids in file names, and also
                ' strips '-'. The importer splits each name part on '-', so a '-' inside a
                ' description would shift the fields. The result is cut to 5 characters, and empty
                ' or null input gives an empty string.
                Dim RemoveUnnecessaryStuff As Func(Of String, String) =
                    Function(dataIn As String) As String
                        Dim dataOut As String = ""
                        Try
                            If String.IsNullOrEmpty(dataIn) = False Then
                                dataIn = dataIn.Trim
                                dataIn = dataIn.Replace("\", "")
                                dataIn = dataIn.Replace(":", "")
                                dataIn = dataIn.Replace("*", "")
                                dataIn = dataIn.Replace("?", "")
                                dataIn = dataIn.Replace("""", "")
                                dataIn = dataIn.Replace("/", "")
                                dataIn = dataIn.Replace("<", "")
                                dataIn = dataIn.Replace(">", "")
                                dataIn = dataIn.Replace("|", "")
                                dataIn = dataIn.Replace("-", "")
                                If dataIn.Length > 5 Then dataIn = dataIn.Substring(0, 5)
                                dataOut = dataIn
                            End If
                        Catch ex As Exception
                        End Try
                        Return dataOut
                    End Function
                Dim serializador = New ScaleControlSerializer
                Dim separador = "|"
                Dim uniNegDescripcion = RemoveUnnecessaryStuff(My.Settings.UniNegDescripcion)
                Dim localDescripcion = RemoveUnnecessaryStuff(My.Settings.localDescripcion)
                Dim bodegaDescripcion = RemoveUnnecessaryStuff(My.Settings.bodegaDescripcion)
                ' Example: unineg 1, codloc 20 and codbod 3 give
                ' "1-Retai_20-Centr_3-Bodeg_.peldarex". Split on '_', this yields exactly four
                ' parts, which the importer requires before offering the static data. An '_' in a
                ' description changes that count.
                filePath = Path.Combine(fbd.SelectedPath, $"{My.Settings.unineg}-{uniNegDescripcion}_{My.Settings.codloc}-{localDescripcion}_{My.Settings.codbod}-{bodegaDescripcion}_.peldarex")
                ' Each scale is followed by "|", so the file ends with a separator. The importer
                ' skips the empty piece that this leaves.
                Dim output As String = ""
                For Each scale As ScaleControl In Balanzas
                    output += serializador.Serialize(scale, mensajeError) & separador
                    ' The first serializer error aborts the export before any file is written.
                    If String.IsNullOrEmpty(mensajeError) = False Then Throw New Exception(mensajeError)
                Next
                File.WriteAllText(filePath, output)
            Else
                ' Cancelling the folder dialog ends up as an error message rather than a silent
                ' return.
                Throw New Exception("Error. No se seleccionò un destino valido.")
            End If
        Catch ex As Exception
            mensajeError = $"Error. {ex.Message}"
        End Try

        If String.IsNullOrEmpty(mensajeError) Then
            MessageBox.Show($"Listo, archivo creado con exitosamente. Destino: {filePath}")
        Else
            MessageBox.Show(mensajeError, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnBalanzasImportar_Click(sender As Object, e As EventArgs) Handles btnBalanzasImportar.Click
        Dim mensajeError As String = ""
        Try
            Dim op As New OpenFileDialog()
            op.Filter = "Peldarex Scale (*.peldarex)|*.peldarex"
            op.Title = "Seleccione archivo .peldarex"
            Dim resultPreDialog As Integer = op.ShowDialog()
            ' Cancelling the dialog returns without a message.
            If op.CheckPathExists = False Or resultPreDialog = Windows.Forms.DialogResult.Cancel Then
                op.Dispose()
                Exit Sub
            End If
            ' A file named as the export names it splits on '_' into four parts; a renamed file
            ' skips the static-data offer and only its scales are imported.
            Dim values = Path.GetFileName(op.FileName).Split("_")
            If values.Length = 4 Then
                Dim respuesta As DialogResult = MessageBox.Show("¿Desea importar datos estáticos tambien?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If respuesta = Windows.Forms.DialogResult.Yes Then
                    Try
                        Dim inputUniNeg = values(0)
                        Dim inputCodloc = values(1)
                        Dim inputCodBod = values(2)
                        ' Each part has the form "code-description", for example "1-Retai" gives
                        ' code 1 and description "Retai". A part is applied only when its code is
                        ' numeric.
                        If IsNumeric(inputUniNeg.Split("-")(0)) Then
                            My.Settings.unineg = inputUniNeg.Split("-")(0)
                            My.Settings.UniNegDescripcion = inputUniNeg.Split("-")(1)
                        End If
                        If IsNumeric(inputCodloc.Split("-")(0)) Then
                            My.Settings.codloc = inputCodloc.Split("-")(0)
                            My.Settings.localDescripcion = inputCodloc.Split("-")(1)
                        End If
                        If IsNumeric(inputCodBod.Split("-")(0)) Then
                            My.Settings.codbod = inputCodBod.Split("-")(0)
                            My.Settings.bodegaDescripcion = inputCodBod.Split("-")(1)
                        End If
                    Catch ex As Exception

                    Finally
                        ActualizarDatosEstaticos()
                        My.Settings.Save()
                    End Try
                End If
            End If

            Dim textInFile = File.ReadAllText(op.FileName)
            ' An empty file aborts before any parsing.
            If String.IsNullOrEmpty(textInFile) Then Throw New Exception("Error. Archivo corrupto. Por favor, genere un nuevo archivo.")
            Dim balanzasLeidas As New List(Of ScaleControl)
            Dim arrayOfInput() As String = textInFile.Split("|")
            Dim serializador = New ScaleControlSerializer
            For Each textoBalanza As String In arrayOfInput
                If String.IsNullOrEmpty(textoBalanza) Then Continue For
                ' The error string is shared with the outer handler, so the first scale that fails
                ' to parse aborts the whole import.
                Dim balanzaIngresada As ScaleControl = serializador.Unserialize(textoBalanza, mensajeError)
                If String.IsNullOrEmpty(mensajeError) = False Then Throw New Exception(mensajeError)
                ' Scales with an IP already read from the file are dropped; the first one with a
                ' given IP wins.
                If balanzasLeidas.Exists(Function(x) x.Ip.Equals(balanzaIngresada.Ip)) = False Then
                    balanzasLeidas.Add(balanzaIngresada)
                End If
            Next
            If balanzasLeidas.Count < 1 Then Throw New Exception("Error. No se pudo leer archivo. Es probable que no contega datos.")
            ' Replaced only when the whole file parsed; any error leaves the current list
            ' untouched. Counts follow through the monitor timer; the branch combo is reloaded below,
            ' since the new list may hold other branches in the same number of scales.
            Balanzas = New List(Of ScaleControl)(balanzasLeidas)
        Catch ex As Exception
            mensajeError = "Error. No se pudo leer balanzas. " & ex.Message
        End Try

        If String.IsNullOrEmpty(mensajeError) Then
            ' Done here because the monitor timer cannot see a replacement that has the same
            ' number of scales.
            CargarComboSucursales(Balanzas)
            BalanzaActualizarVista(flowPanelBalanzas, Balanzas, cmbBalanzasFiltroSucursales)
            BalanzaAsociarEventos(Balanzas)
        Else
            MessageBox.Show(mensajeError, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Async Sub btnActivarLectorVales_Click(sender As Object, e As EventArgs) Handles btnActivarLectorVales.Click
        ' Clicks during a transition are ignored. A stop request is only served once the loop
        ' reaches one of its state checks.
        If Estado = enumEstadoLectorVales.Activando Or Estado = enumEstadoLectorVales.Desactivando Then Exit Sub
        If btnActivarLectorVales.Text = activar Then Estado = enumEstadoLectorVales.Activando
        If btnActivarLectorVales.Text = desactivar Then
            ' Only asks the running loop to end; that loop sets Desactivado when it leaves.
            Estado = enumEstadoLectorVales.Desactivando
            Exit Sub
        End If

        ' The loop runs on the UI thread. Each Await gives control back, so the window stays
        ' responsive and a stop click can set Desactivando between steps.
        Do While Estado = enumEstadoLectorVales.Activando Or Estado = enumEstadoLectorVales.Activado
            'Limpia buffer vales balanzas candidatas.
            If Estado = enumEstadoLectorVales.Activando Then
                ' Only enabled scales of the one model checked below, and inside the current
                ' branch filter, get their buffers cleared, and only once per activation.
                Dim balanzasBorrarBuffer As New List(Of ScaleControl)
                For Each balanza As ScaleControl In Balanzas
                    If balanza.Modelo <> EnumScalesModel.DI_15p Or balanza.Habilitado = False Or Not (cmbBalanzasFiltroSucursales.SelectedValue = 0 OrElse cmbBalanzasFiltroSucursales.SelectedValue = balanza.SucursalCodigo) Then
                        Continue For
                    End If
                    balanzasBorrarBuffer.Add(balanza)
                Next
                ' All clear results are logged together, and only then does the state become
                ' Activado.
                Dim mensajes As List(Of String) = Await BalanzasLimpiarBuffer(balanzasBorrarBuffer, New EvteTia.Buffer)
                MasterLog.Notificar(mensajes)
                Estado = enumEstadoLectorVales.Activado
            End If

            'Loop capturador Vales.
            For Each balanza As ScaleControl In Balanzas
                'Si condicionales vacios no se cumplen.
                If cmbBalanzasFiltroSucursales.SelectedValue = 0 OrElse
                    cmbBalanzasFiltroSucursales.SelectedValue = balanza.SucursalCodigo Then
                Else
                    Continue For
                End If

                ' Checked for each scale, so a stop request ends the pass at the next scale.
                If Estado <> enumEstadoLectorVales.Activado Then Exit For

                'Busca vales
                If balanza.Habilitado = True Then
                    ' A new reader is built for every scale on every pass.
                    Dim balanzaClaseLectora As New ValesBalanzaLector(New EvteTia.Voucher, New BraleNo.Voucher80, balanza.UserFtp, balanza.PassFtp, balanza.Ip, balanza.Modelo)
                    ' Two models use the CSV path, which needs the FTP credentials both to read
                    ' and to delete. Every other model takes the other path.
                    If balanza.Modelo = EnumScalesModel.DIGI_SM_120 Or balanza.Modelo = EnumScalesModel.DIGI_SM_60 Then
                        Dim lectura = Await balanzaClaseLectora.LeerCsvAsync()
                        ' A missing result skips the scale without changing its Ok flag.
                        If IsNothing(lectura) OrElse IsNothing(lectura.Item1) Then
                            MasterLog.Notificar($"Balanza ({balanza.Ip}): Error interno de interoperador.")
                            Continue For
                        End If

                        ' Depends on this exact message prefix: it means nothing is pending, and
                        ' the scale is marked Ok.
                        If String.IsNullOrEmpty(lectura.Item2) = False AndAlso lectura.Item2.StartsWith("Datos de entrada indican que la balanza no tiene voucher") Then
                            balanza.Ok = True
                            MasterLog.Notificar($"Balanza ({balanza.Ip}): No tiene vales pendientes.")
                            Continue For
                        End If

                        ' Any other message marks the scale not Ok, but the vouchers in Item1 are
                        ' still processed.
                        If String.IsNullOrEmpty(lectura.Item2) = False Then
                            MasterLog.Notificar($"Error lectura vales balanza ({balanza.Ip}).")
                            MasterLog.Notificar($"{lectura.Item2}.")
                            balanza.Ok = False
                            balanza.UltimoError = $"{Now()} Error al leer vales balanza. {lectura.Item2}."
                        End If

                        If Estado <> enumEstadoLectorVales.Activado Then Exit For

                        ' A voucher is deleted from the scale only after its order note is
                        ' created. A failed insert leaves the voucher on the scale, so it is read
                        ' again on the next pass.
                        For Each vale In lectura.Item1
                            If Estado <> enumEstadoLectorVales.Activado Then Exit For
                            Try
                                '' EN PRUEBAS
                                Dim valeRegistroDataTable As New ValesCsvPeldarexConvertidorEnDataTable(vale, balanza.Ip, My.Settings.codloc, My.Settings.codbod, My.Settings.unineg, My.Settings.login, balanza.IdBalanza)

                                Dim valesGestorBd As New ValesPeldarexGestorBd(My.Settings.CadenaConexion)
                                Dim tupla = Await valesGestorBd.CrearNotaPedidoCsv(valeRegistroDataTable)
                                MasterLog.Notificar(tupla.Item2)

                                If tupla.Item1 Then
                                    Dim valesBalanzaEliminador As New ValesCsvBalanzaEliminador(balanza.Ip, balanza.UserFtp, balanza.PassFtp, vale)
                                    tupla = Await valesBalanzaEliminador.EliminarAsync
                                    If tupla.Item1 Then
                                        MasterLog.Notificar($"Se ha eliminado exitosamente el vale ({vale.Header.NroVale}) de la balanza ({balanza.Ip}).")
                                    Else
                                        MasterLog.Notificar($"Error al eliminar el vale ({vale.Header.NroVale}) de la balanza ({balanza.Ip}).")
                                        balanza.Ok = False
                                        balanza.UltimoError = $"{Now()} Error al eliminar el vale ({vale.Header.NroVale})."
                                    End If
                                End If
                            Catch ex As Exception
                                ' Caught per voucher, so one bad voucher marks the scale not Ok
                                ' without stopping the rest.
                                Dim errorCatch As String = ex.Message
                                MasterLog.Notificar($"Error, al crear Nota de Pedido de la balanza {balanza.Ip}.")
                                MasterLog.Notificar($"{errorCatch}.")
                                balanza.Ok = False
                                balanza.UltimoError = $"{Now()} Error, al crear Nota de Pedido de la balanza. {errorCatch}."
                            End Try

                        Next
                    Else
                        ' Mirrors the CSV path, using the plain converter, CrearNotaPedido and an
                        ' eliminator that needs only the IP and the voucher.
                        Dim lectura = Await balanzaClaseLectora.LeerAsync()
                        If IsNothing(lectura) OrElse IsNothing(lectura.Item1) Then
                            MasterLog.Notificar($"Balanza ({balanza.Ip}): Error interno de interoperador.")
                            Continue For
                        End If

                        If String.IsNullOrEmpty(lectura.Item2) = False AndAlso lectura.Item2.StartsWith("Datos de entrada indican que la balanza no tiene voucher") Then
                            balanza.Ok = True
                            MasterLog.Notificar($"Balanza ({balanza.Ip}): No tiene vales pendientes.")
                            Continue For
                        End If

                        If String.IsNullOrEmpty(lectura.Item2) = False Then
                            MasterLog.Notificar($"Error lectura vales balanza ({balanza.Ip}).")
                            MasterLog.Notificar($"{lectura.Item2}.")
                            balanza.Ok = False
                            balanza.UltimoError = $"{Now()} Error al leer vales balanza. {lectura.Item2}."
                        End If

                        If Estado <> enumEstadoLectorVales.Activado Then Exit For

                        For Each vale In lectura.Item1
                            If Estado <> enumEstadoLectorVales.Activado Then Exit For
                            Try
                                '' EN PRUEBAS
                                Dim valeRegistroDataTable As New ValesPeldarexConvertidorEnDataTable(vale, balanza.Ip, My.Settings.codloc, My.Settings.codbod, My.Settings.unineg, My.Settings.login, balanza.IdBalanza)

                                Dim valesGestorBd As New ValesPeldarexGestorBd(My.Settings.CadenaConexion)
                                Dim tupla = Await valesGestorBd.CrearNotaPedido(valeRegistroDataTable)
                                MasterLog.Notificar(tupla.Item2)

                                If tupla.Item1 Then
                                    Dim valesBalanzaEliminador As New ValesBalanzaEliminador(balanza.Ip, vale)
                                    tupla = Await valesBalanzaEliminador.EliminarAsync
                                    If tupla.Item1 Then
                                        MasterLog.Notificar($"Se ha eliminado exitosamente el vale ({vale.Header.NroVale}) de la balanza ({balanza.Ip}).")
                                    Else
                                        MasterLog.Notificar($"Error al eliminar el vale ({vale.Header.NroVale}) de la balanza ({balanza.Ip}).")
                                        balanza.Ok = False
                                        balanza.UltimoError = $"{Now()} Error al eliminar el vale ({vale.Header.NroVale})."
                                    End If
                                End If
                            Catch ex As Exception
                                Dim errorCatch As String = ex.Message
                                MasterLog.Notificar($"Error, al crear Nota de Pedido de la balanza {balanza.Ip}.")
                                MasterLog.Notificar($"{errorCatch}.")
                                balanza.Ok = False
                                balanza.UltimoError = $"{Now()} Error, al crear Nota de Pedido de la balanza. {errorCatch}."
                            End Try
                        Next
                    End If
                End If
            Next

            ' Waits only while still active, so a stop request during the pass skips the pause.
            If Estado = enumEstadoLectorVales.Activado Then
                Await Task.Delay(4000)
            End If

        Loop

        ' Reached after a stop request. This restores the buttons, labels and scale cards.
        Estado = enumEstadoLectorVales.Desactivado
    End Sub
#End Region

#Region "Proceso capturad or vales."
    ''' <summary>
    ''' Handles the scales one after another, clearing F92 and then F82 on each, with a timeout
    ''' argument of 10000. A failure or exception on one scale only adds a message; the rest are
    ''' still cleared.
    ''' </summary>
    Private Async Function BalanzasLimpiarBuffer(listaBalanzas As List(Of ScaleControl), buffer As EvteTia.Buffer) As Task(Of List(Of String))
        Dim mensajes As New List(Of String)
        For Each balanza In listaBalanzas
            Try
                Dim tupla = Await buffer.ClearF92Async(balanza.Ip, 10000)
                If tupla.Item1 Then
                    mensajes.Add($"Buffer F92 borrado exitosamente. Balanza '{balanza.Ip}'.")
                Else
                    mensajes.Add($"Buffer F92 error de borrado. Balanza '{balanza.Ip}'. {tupla.Item2}.")
                End If

                ' Attempted even when F92 failed, as long as no exception was thrown.
                tupla = Await buffer.ClearF82Async(balanza.Ip, 10000)
                If tupla.Item1 Then
                    mensajes.Add($"Buffer F82 borrado exitosamente. Balanza '{balanza.Ip}'.")
                Else
                    mensajes.Add($"Buffer F82 error de borrado. Balanza '{balanza.Ip}'. {tupla.Item2}.")
                End If
            Catch ex As Exception
                mensajes.Add(ex.Message)
            End Try
        Next
        Return mensajes
    End Function

    ''' <summary>   
    ''' Actualiza los valores de la progressbar en intervalos de un segundo.
    ''' </summary>
    <DebuggerNonUserCode, DebuggerStepThrough>
    Private Sub ActualizarProgressBar()
        ' Runs on the task's thread. Invoke waits for the UI update, and errors are swallowed, for
        ' example when the form is gone, so the loop just tries again a second later.
        Do Until cancellationToken.IsCancellationRequested
            Try
                Me.Invoke(Sub()
                              ProgressBarX1.Visible = showProgressBar
                              ProgressBarX1.Value = progressBarValue
                              ' Example: with the value at 95, the bar shows 95, the value becomes
                              ' 100, and it resets to 0. Hiding the bar also resets it, so the
                              ' next display starts empty.
                              progressBarValue += 5
                              If progressBarValue >= 100 Or showProgressBar = False Then
                                  progressBarValue = 0
                              End If
                          End Sub)
            Catch ex As Exception

            End Try
            System.Threading.Thread.Sleep(1000)
        Loop
    End Sub

#End Region

#Region "Balanzas import export ms sql."

    Private Sub btnGuardarBalanzasMsSql_Click(sender As Object, e As EventArgs) Handles btnGuardarBalanzasMsSql.Click
        Dim mensajeError As String = ""
        Dim mensaje = "Esta acción sobreescribirá las balanzas en base de datos. Si esta seguro de realizar esta acción, introduzca clave de administrador:"
        ' Cancelling the InputBox returns an empty string, which never equals the key, so it
        ' counts as a cancel.
        Dim result As Boolean = InputBox(mensaje, "Asistente").Equals("2410")
        If result Then
            Try
                Dim scaleSerializer = New ScaleControlSerializer
                'Conexion
                Dim conn = New PeldarexUtiles.Conexion(My.Settings.CadenaConexion, "")
                Dim persistenciaSql As New PersistenciaMsSql(scaleSerializer, conn)
                ' Errors come back through mensajeError, and exceptions are appended to the same
                ' text, so one message reports both.
                persistenciaSql.GuardarBalanzas(My.Settings.login, Balanzas, mensajeError)
            Catch ex As Exception
                mensajeError += ex.Message
            End Try

            If mensajeError = "" Then
                MessageBox.Show("Guardado exitoso.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Error al guardar. " & mensajeError, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("Operación cancelada.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

End Class
