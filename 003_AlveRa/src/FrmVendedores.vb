' Lists sellers from the database, filtered by a branch combo and a text box, and lets the user
' tick rows and then send them to one scale, read the scale's sellers into a text viewer, or clear
' them. When EsCsv is true for the model, every scale call goes through the run-time-bound
' scaleSellerCsv object with the FTP user and password; otherwise it goes through scaleSeller.
' Each scale operation returns a tuple whose second item carries the error text when something
' failed. The first scale operation starts a background task that redraws the progress bar once a
' second from showProgressBar and progressBarValue until closing cancels its token. While an
' operation runs, showProgressBar also makes further button clicks do nothing. The Shared reading
' and clearing functions need no form instance.
Imports EvteTia
Imports PeldarexUtiles
Imports ObriTor
Imports System.Threading
Imports ObriTor.Helpers

''' <summary>
''' Seller list for one scale. It loads sellers from the database, filtered by branch and text, and
''' sends, reads or clears them on the scale at ip. DIGI_SM_120 (Seller80) and DIGI_SM_60 (Seller60) use
''' CSV over FTP; other models are reached directly.
''' </summary>
Public Class FrmVendedores
    Private ReadOnly gestorBd As IPeldarexConexion
    Private ReadOnly ip As System.Net.IPAddress
    Private modelScale As EnumScalesModel
    Private userFTP As String
    Private passFTP As String
    Private scaleSeller As Seller
    ''' <summary>
    ''' Holds either a Seller80 or a Seller60, so calls on it such as SendCsvAsync or GetCsvAsync
    ''' are resolved at run time, and both types must offer members with matching names and
    ''' arguments.
    ''' </summary>
    Private scaleSellerCsv As Object
    ''' <summary>
    ''' Cancelled only in the Closing handler, which ends the progress bar loop.
    ''' </summary>
    Private cancellationTokenSource As New CancellationTokenSource
    Private cancellationToken As CancellationToken
    Dim showProgressBar As Boolean = False
    Dim progressBarValue As Byte = 0 '(must be from 0 to 100)
    Public Property IsClosed As Boolean = False
    ''' <summary>
    ''' Created but not started here; ActivateProgressBar starts it on first use. The loop reads the
    ''' cancellationToken field on every pass, so it sees the token assigned in the constructor even
    ''' though the field is still empty when this initializer runs.
    ''' </summary>
    Public ProgressBarLoop As New Task(Sub()
                                           While Not cancellationToken.IsCancellationRequested
                                               Try
                                                   ' Control properties may only be touched on the UI
                                                   ' thread, so each tick is marshalled through Invoke.
                                                   ' If Invoke fails, for example after the form's
                                                   ' handle is gone, the outer Catch drops the error
                                                   ' and the loop goes on until cancellation.
                                                   Me.Invoke(Sub()
                                                                 Try


                                                                     ProgressBarX1.Visible = showProgressBar
                                                                     ProgressBarX1.Value = progressBarValue
                                                                     ' The bar shows 0, 5, 10 … 95; the step after 95
                                                                     ' reaches 100 and resets to 0, so one sweep takes 20
                                                                     ' ticks. While the bar is hidden, the value is reset
                                                                     ' on every tick, so the next activation starts from
                                                                     ' 0.
                                                                     progressBarValue += 5
                                                                     If progressBarValue >= 100 Or showProgressBar = False Then
                                                                         progressBarValue = 0
                                                                     End If
                                                                 Catch ex As Exception
                                                                 End Try


                                                             End Sub)

                                                   ' One tick per second, so showing or hiding the bar
                                                   ' can lag behind showProgressBar by up to a second.
                                                   Thread.Sleep(1000)
                                               Catch ex As Exception

                                               End Try
                                           End While
                                       End Sub, cancellationToken)
    ''' <summary>
    ''' The model decides which CSV object is kept: DIGI_SM_60 keeps scaleSellerCsv60, and every
    ''' other model keeps the Seller80 argument, even models that never use it.
    ''' </summary>
    Public Sub New(gestorBd As IPeldarexConexion, ip As System.Net.IPAddress, modelo As EnumScalesModel, userFtp As String, passFtp As String, scaleSeller As Seller, scaleSellerCsv As BraleNo.Seller80, scaleSellerCsv60 As BraleNo.Seller60)

        InitializeComponent()

        Me.gestorBd = gestorBd
        Me.ip = ip
        Me.scaleSeller = scaleSeller
        Me.scaleSellerCsv = If(modelo = EnumScalesModel.DIGI_SM_60, CObj(scaleSellerCsv60), scaleSellerCsv)
        modelScale = modelo
        Me.userFTP = userFtp
        Me.passFTP = passFtp

        ' On a failed connection check the constructor stops before the token is set and handlers
        ' are wired. IsClosed is set so the caller can see that the form gave up.
        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        Me.cancellationToken = cancellationTokenSource.Token

        ' The grid columns are defined in the designer, so bound DataTable columns must not add
        ' extra ones.
        dgvDetalle.AutoGenerateColumns = False
        ' The branch combo is filled, and one filter query runs, before the SelectedValueChanged
        ' handler is attached. Binding the combo therefore does not fire extra queries, and
        ' Filtrar runs once explicitly.
        CargarCmbSucursal(gestorBd)
        Filtrar(gestorBd)
        ' The password box is shown only for the CSV models, whose sends carry a password.
        ' It starts empty either way.
        If EsCsv(modelScale) Then
            LblPasswordVend.Visible = True
            TxbPasswordVend.Visible = True
            TxbPasswordVend.Text = ""
        Else
            LblPasswordVend.Visible = False
            TxbPasswordVend.Visible = False
            TxbPasswordVend.Text = ""
        End If
        AddHandler cmbSucursal.SelectedValueChanged, AddressOf cmbSucursal_SelectedValueChanged
        Me.Text = $"Vendedores - Balanza({ip.ToString()})"

    End Sub

    Private Sub FrmVendedores_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub ActivateProgressBar(activate As Boolean)
        ' A Task can be started only once and is in the Created state only before its first start.
        ' Later calls just flip the flag that the loop reads.
        If Me.ProgressBarLoop.Status = TaskStatus.Created Then Me.ProgressBarLoop.Start()
        showProgressBar = activate
    End Sub

    Private Sub CargarCmbSucursal(ByVal gestorBd As IPeldarexConexion)
        ' The extra first row with code '0' and '(TODAS)' is what lets Filtrar treat a selected
        ' value of 0 as all branches.
        Dim sql = "
SELECT '0' AS  codsuc,'(TODAS)' as nomsuc
UNION ALL
SELECT codsuc,nomsuc FROM priSucursales ORDER BY nomsuc"

        Try
            Dim dt As New DataTable
            dt.Load(gestorBd.ObtenerDatos(sql, 40))

            With cmbSucursal
                .DataSource = dt
                .DisplayMember = "nomsuc"
                .ValueMember = "codsuc"

            End With
        Catch ex As Exception
            MessageBox.Show("Error al cargar sucursales. Revise cadena conexión. " & ex.Message)
        Finally
            ' The connection is closed after every query, whether it succeeded or failed.
            gestorBd.CerrarBD()
        End Try
    End Sub

    Private Sub Filtrar(ByVal gestorBd As IPeldarexConexion)

        Dim dt = New DataTable
        ' The branch and text are written straight into the SQL, with single quotes doubled. For
        ' example, O'NEIL becomes 'O''NEIL'. With branch 0 the clause 0=0 passes every branch. An
        ' empty filter makes ''='' true, so every seller passes. A filter of only spaces fails
        ' that check, but the trimmed LIKE '%%' still matches every seller.
        Dim sql As String = $"
SELECT codven, UPPER(nomven) as nomven 
FROM  VenVendedores 
WHERE
(codloc = {cmbSucursal.SelectedValue} OR 0={cmbSucursal.SelectedValue}) 
AND (   codVen LIKE '%{txtFiltro.Text.Trim().Replace("'", "''")}%'
        OR UPPER(nomven) LIKE '%{txtFiltro.Text.Trim().Replace("'", "''")}%' 
        OR ''='{txtFiltro.Text.Replace("'", "''")}'
    )   
"
        Try
            dt.Load(gestorBd.ObtenerDatos(sql, 40))
            dgvDetalle.DataSource = dt

            lblInfo.Text = $"Se obtuvieron ({dt.Rows.Count}) registros."

        Catch ex As Exception
            ' On failure the grid is unbound, so no stale rows stay selectable for a send.
            MessageBox.Show("Error al cargar vendedores. Revise cadena de conexión. " & ex.Message)

            lblInfo.Text = "Error al cargar vendedores."
            dgvDetalle.DataSource = Nothing
        Finally
            gestorBd.CerrarBD()
        End Try
    End Sub

    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        Filtrar(gestorBd)
    End Sub


    Private Sub dgvDetalle_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDetalle.CellDoubleClick
        Try

            If Not IsNothing(e) Then
                If Not IsNothing(e.RowIndex) Then
                    ' Double-clicking toggles the row's tick. RowIndex is an Integer and never
                    ' Nothing. A header double-click gives -1, the indexer throws, and the empty
                    ' Catch ignores it.
                    dgvDetalle.Item(dgvDetalleSeleccion.Index, e.RowIndex).Value = Not dgvDetalle.Item(dgvDetalleSeleccion.Index, e.RowIndex).Value
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub ToolStripMenuItemMarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMarcarTodo.Click
        If IsNothing(dgvDetalle) Then Exit Sub
        ' Ticks every grid row; the send functions later read these same cells.
        For Each itm As DataGridViewRow In dgvDetalle.Rows
            itm.Cells(dgvDetalleSeleccion.Index).Value = True
        Next
    End Sub

    Private Sub ToolStripMenuItemDesmarcarTodo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemDesmarcarTodo.Click
        If IsNothing(dgvDetalle) Then Exit Sub
        For Each itm As DataGridViewRow In dgvDetalle.Rows
            itm.Cells(dgvDetalleSeleccion.Index).Value = False
        Next
    End Sub


    Private Sub txtFiltro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFiltro.KeyPress
        ' Enter (character 13) applies the filter; Handled stops the key from reaching the text
        ' box.
        If e.KeyChar = Chr(13) Then
            Filtrar(gestorBd)
            e.Handled = True
        End If
    End Sub

    Private Sub cmbSucursal_SelectedValueChanged(sender As Object, e As EventArgs)
        Filtrar(gestorBd)
    End Sub

    Private Sub cmbSucursal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbSucursal.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Enter in the combo moves focus to the next control by simulating Tab.
            SendKeys.Send("{TAB}")
            e.Handled = True
        End If
    End Sub


    Private Sub TxbPasswordVend_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxbPasswordVend.KeyPress
        Dim c As Char = e.KeyChar
        'El proximo If acepta solo numeros (de "0" a "9") y la tecla de retroceso.
        If Not Char.IsDigit(c) AndAlso c <> ChrW(Keys.Back) Then
            'Si no... no nos deja ingresar esta tecla. (hacemos como sino la hubieramos presionado)
            e.Handled = True
        End If
        ' The length check uses the text before the key is added. With "12345", 5+1=6 is accepted;
        ' with "123456", 7>6 is rejected. Backspace is always let through.
        Dim password As String = TxbPasswordVend.Text
        'El proximo If recibe hasta 6 numeros o la tecla de retroceso.
        If c <> ChrW(Keys.Back) And password.Length + 1 > 6 Then
            'Si no... no nos deja ingresar esta tecla. (hacemos como sino la hubieramos presionado)
            e.Handled = True
        End If
    End Sub


    Private Async Sub FrmVendedores_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The connection manager is disposed first; after this no query can run, so nothing that
        ' calls Filtrar may fire later.
        CType(gestorBd, IDisposable).Dispose()
        ' The progress loop sees the cancellation on its next check, up to a second later.
        Me.cancellationTokenSource.Cancel()
        Me.IsClosed = True
        Await Task.Delay(3000)
    End Sub

    Private Async Sub btnLeerBalanza_Click(sender As Object, e As EventArgs) Handles btnLeerBalanza.Click
        ' showProgressBar, set at once by ActivateProgressBar, is the busy mark: a click is ignored
        ' while another scale operation runs (the bar itself shows up to a second later).
        If showProgressBar Then Exit Sub
        ActivateProgressBar(True)

        ' DIGI_SM_120 and DIGI_SM_60 are reached through CSV files over FTP with the stored credentials; other
        ' models go directly through scaleSeller. An empty Item2 means success, and Item1 then
        ' holds the report text.
        If EsCsv(modelScale) Then
            Dim result = Await LeerVendedoresBalanzaCsvAsync(ip, userFTP, passFTP, scaleSellerCsv)
            If String.IsNullOrEmpty(result.Item2) Then
                Dim visor As New FrmVisorTexto("VENDEDORES", $"BALANZA '{ip.ToString}'", result.Item1)
                visor.Show()
            Else
                MessageBox.Show(result.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else

            Dim Result = Await LeerVendedoresBalanzaAsStringAsync(ip, scaleSeller)
            If String.IsNullOrEmpty(Result.Item2) Then
                Dim visor As New FrmVisorTexto("VENDEDORES", $"BALANZA '{ip.ToString}'", Result.Item1)
                visor.Show()
            Else
                MessageBox.Show(Result.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ' Always reached after either branch, which frees the busy flag for the next click.
        ActivateProgressBar(False)
    End Sub

    Private Async Sub btnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        If showProgressBar Then Exit Sub
        ActivateProgressBar(True)

        If EsCsv(modelScale) Then
            ' For the CSV path, the clear also downloads and parses the scale's current file; see
            ' LimpiarDatosCsvBalanzaAsync.
            Dim resultado = Await LimpiarDatosCsvBalanzaAsync(ip, userFTP, passFTP, scaleSellerCsv)
            ' Item1 is the success flag here, unlike the read path, where an empty Item2 means
            ' success.
            If resultado.Item1 Then
                MessageBox.Show("Eliminado exitoso", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            Dim Resultado = Await LimpiarDatosBalanzaAsync(ip, scaleSeller)
            If Resultado.Item1 Then
                MessageBox.Show("Eliminado exitoso", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(Resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ActivateProgressBar(False)

    End Sub
    Private Async Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click
        If showProgressBar Then Exit Sub
        ActivateProgressBar(True)
        If EsCsv(modelScale) Then
            ' Only the CSV models need a password. The bar is switched off before returning, or the
            ' busy check would block every later click.
            If TxbPasswordVend.Text = "" Then
                MessageBox.Show("Debe ingresar una Contraseña", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ActivateProgressBar(False)
                Return
            End If

            Dim resultado = Await Me.EnviarDatosVendedoresCsvAsync(ip, userFTP, passFTP, scaleSellerCsv)

            If resultado.Item1 Then
                MessageBox.Show("Envio exitoso", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            Dim resultado = Await Me.EnviarDatosVendedoresAsync(ip, scaleSeller)

            If resultado.Item1 Then
                MessageBox.Show("Envio exitoso", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ActivateProgressBar(False)

    End Sub




    ''' <summary>
    ''' Builds one SellerSendDataParameter per ticked row from its code, converted to Integer, and
    ''' its name. A row that throws, such as one with a non-numeric code, adds its message to
    ''' errores. Any such error cancels the whole send, so the scale never gets a partial list.
    ''' </summary>
    Private Async Function EnviarDatosVendedoresAsync(ip As System.Net.IPAddress, scaleSeller As Seller) As Task(Of (Boolean, String))

        Dim Vendedores As New List(Of SellerSendDataParameter)
        Dim errores As String = ""
        Dim resultado As (Boolean, String) = (False, "")
        For Each itm As DataGridViewRow In dgvDetalle.Rows
            Try
                If itm.Cells(dgvDetalleSeleccion.Index).Value = True Then
                    Vendedores.Add(New SellerSendDataParameter(CType(itm.Cells(dgvDetalleCodigo.Index).Value, Integer), itm.Cells(dgvDetalleDescripcion.Index).Value))
                End If
            Catch ex As Exception
                errores &= $"{ex.Message}{vbNewLine}"
            End Try
        Next
        If errores <> "" Then
            resultado.Item2 = "Errores al cargar vendedores. " & vbNewLine & errores
            Return resultado
        End If
        ' errores is always empty at this point, so only the prompt text is returned.
        If Vendedores.Count < 1 Then
            resultado.Item2 = "Seleccione al menos un vendedor. " & vbNewLine & errores
            Return resultado
        End If


        ' The tuple from SendF68Async is returned as is, so success and the message come from the
        ' scale call.
        resultado = Await scaleSeller.SendF68Async(ip, Vendedores, 10000)

        Return resultado
    End Function

    ''' <summary>
    ''' Same collection rules as EnviarDatosVendedoresAsync, but it builds
    ''' BraleNo.SellerRawDataObject records with the code as a String. All sellers get the same
    ''' numeric password from TxbPasswordVend. Its six-digit limit keeps Convert.ToInt32 within
    ''' range, and an empty box gives 0.
    ''' </summary>
    Private Async Function EnviarDatosVendedoresCsvAsync(ip As System.Net.IPAddress, userFtp As String, passFtp As String, scaleCsvSeller As Object) As Task(Of (Boolean, String))

        Dim Vendedores As New List(Of BraleNo.SellerRawDataObject)
        Dim errores As String = ""
        Dim resultado As (Boolean, String) = (False, "")
        For Each itm As DataGridViewRow In dgvDetalle.Rows
            Try
                If itm.Cells(dgvDetalleSeleccion.Index).Value = True Then

                    Dim clavePosicion As Integer = 0
                    If TxbPasswordVend.Text <> "" Then
                        clavePosicion = Convert.ToInt32(TxbPasswordVend.Text)
                    End If
                    Vendedores.Add(
                        New BraleNo.SellerRawDataObject(
                        CType(itm.Cells(dgvDetalleCodigo.Index).Value, String),
                        "0",
                        itm.Cells(dgvDetalleDescripcion.Index).Value.ToString.PadRight(16, " "c).Substring(0, 16).TrimEnd,
                        clavePosicion,
                        0
                        )
                        )
                End If
            Catch ex As Exception
                errores &= $"{ex.Message}{vbNewLine}"
            End Try
        Next
        If errores <> "" Then
            resultado.Item2 = "Errores al cargar vendedores. " & vbNewLine & errores
            Return resultado
        End If
        If Vendedores.Count < 1 Then
            resultado.Item2 = "Seleccione al menos un vendedor. " & vbNewLine & errores
            Return resultado
        End If


        ' Late-bound call on whichever CSV object the constructor kept.
        resultado = Await scaleCsvSeller.SendCsvAsync(ip, Vendedores, userFtp, passFtp, 10000)

        Return resultado
    End Function
    ''' <summary>
    ''' Reads sellers straight from the scale in three steps: raw F68 data, parsed records, then
    ''' Peldarex format. The first step that reports an error ends the read and returns an empty list
    ''' with that message.
    ''' </summary>
    Public Shared Async Function LeerVendedoresBalanzaAsSellerPeldarexFormatDataObjectAsync(ip As System.Net.IPAddress, scaleSeller As Seller) As Task(Of (List(Of SellerPeldarexFormatDataObject), String))
        '-----------Sellers------------------
        Dim vendedores As (List(Of SellerPeldarexFormatDataObject), String) = (New List(Of SellerPeldarexFormatDataObject), "")

        Dim DataF68HexDataNormalized = Await scaleSeller.GetHexDataF68Async(ip, 10000)
        'Obtengo el data cruda F68.v1------------------------------------------
        If Not String.IsNullOrEmpty(DataF68HexDataNormalized.Item2) Then
            vendedores.Item2 = DataF68HexDataNormalized.Item2
            Return vendedores
        End If

        'Obtengo los vendedores-----------------------
        Dim resultado = Await scaleSeller.ConvertF68ToObjectAsync(DataF68HexDataNormalized.Item1.Data)
        If Not String.IsNullOrEmpty(resultado.Item2) Then
            vendedores.Item2 = resultado.Item2
            Return vendedores
        End If

        'Convierto los vendedores a PeldarexFormat---------------
        vendedores = Await scaleSeller.ConvertAsync(resultado.Item1)

        Return vendedores
    End Function
    ''' <summary>
    ''' Fetches the scale's CSV over FTP to a local path, parses it, and then converts the records.
    ''' The first step that reports an error returns an empty list with its message. The local file
    ''' is deleted only after a successful parse, so it stays on disk when parsing fails.
    ''' </summary>
    Public Shared Async Function LeerVendedoresBalanzaCsvSellerPeldarexFormatDataObjectAsync(ip As System.Net.IPAddress, userFtp As String, passFtp As String, scaleSellerCsv As Object) As Task(Of (List(Of Object), String))
        '-----------Sellers------------------
        Dim vendedores As (List(Of Object), String) = (New List(Of Object), "")

        'OBTENGO LOS DATOS CRUDOS DE LA BALANZA
        Dim pathResult = Await scaleSellerCsv.GetCsvAsync(ip, userFtp, passFtp, 15000)

        'SI EXISTE ERROR, RETORNO EL ERROE OCURRIDO
        If Not String.IsNullOrEmpty(pathResult.Item2) Then
            vendedores.Item2 = pathResult.Item2
            Return vendedores
        End If

        'SI NO EXISTE ERROR, CONVIERTO EL ARCHIVO CSV A UNA LISTA DE OBJETOS
        Dim resultConvertCsvToObject = Await scaleSellerCsv.ConvertCsvToObjectAsync(pathResult.Item1.PathData)

        'SI EXISTE ERROR AL CONVERTIR EL ARCHIVO CSV A OBJETO, RETORNO EL ERROR
        If Not String.IsNullOrEmpty(resultConvertCsvToObject.Item2) Then
            vendedores.Item2 = resultConvertCsvToObject.Item2
            Return vendedores
        End If

        'SI NO HAY ERROR ELIMINO EL ARCHIVO CSV
        IO.File.Delete(pathResult.Item1.PathData)
        'SI NO HAY ERROR CORVIERTO LOS DATOS DEL ARCHIVO CSV RAW PARA SER USADO POR BALANZA

        Dim presentados = Await scaleSellerCsv.ConvertAsync(resultConvertCsvToObject.Item1)
        ' The converted list is cast to IEnumerable(Of Object) and copied, so the Seller80 and
        ' Seller60 results share one return type.
        vendedores = (CType(presentados.Item1, IEnumerable(Of Object)).ToList, presentados.Item2)

        Return vendedores
    End Function
    ''' <summary>
    ''' Turns the read into a text report: a summary with the record count, then one line per
    ''' seller. Format "0#" gives at least two digits and PadLeft widens the code to 6. Code 7
    ''' becomes "07" and then "    07", after five leading spaces. On error only Item2 is filled and
    ''' Item1 stays empty.
    ''' </summary>
    Public Shared Async Function LeerVendedoresBalanzaAsStringAsync(ip As System.Net.IPAddress, scaleSeller As Seller) As Task(Of (String, String))
        Dim result As (String, String) = ("", "")
        Dim leidos = Await LeerVendedoresBalanzaAsSellerPeldarexFormatDataObjectAsync(ip, scaleSeller)
        If Not String.IsNullOrEmpty(leidos.Item2) Then
            result.Item2 = leidos.Item2
        Else
            result.Item1 &= $"{vbNewLine}Resumen:{vbNewLine}Cantidad de registros: {leidos.Item1.Count}{vbNewLine}{vbNewLine}Detalles:{vbNewLine}     Codigo   Nombre{vbNewLine}"
            For Each itm In leidos.Item1
                result.Item1 &= $"{vbNewLine}     {itm.SellerCode.ToString("0#").PadLeft(6, " "c)}   {itm.SellerName}"
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' CSV version of the text report. CInt is needed because SellerCode comes from a
    ''' run-time-bound object. The header is a multi-line literal, so its indentation is part of the
    ''' text, unlike the vbNewLine-built header in LeerVendedoresBalanzaAsStringAsync.
    ''' </summary>
    Public Shared Async Function LeerVendedoresBalanzaCsvAsync(ip As System.Net.IPAddress, userFtp As String, passFtp As String, scaleSeller As Object) As Task(Of (String, String))
        Dim result As (String, String) = ("", "")
        Dim leidos = Await LeerVendedoresBalanzaCsvSellerPeldarexFormatDataObjectAsync(ip, userFtp, passFtp, scaleSeller)
        If Not String.IsNullOrEmpty(leidos.Item2) Then
            result.Item2 = leidos.Item2
        Else
            result.Item1 &= $"
                Resumen:
                Cantidad de registros: {leidos.Item1.Count}

                Detalles:
                     Codigo   Nombre
                "
            For Each itm In leidos.Item1
                result.Item1 &= $"{vbNewLine}     {CInt(itm.SellerCode).ToString("0#").PadLeft(6, " "c)}   {itm.SellerName}"
            Next
        End If

        Return result
    End Function
    ''' <summary>
    ''' Returns the scale's sellers as a DataTable named SELLERS with untyped clave and descripcion
    ''' columns. A read error is rethrown so that the single Catch appends its message. The table is
    ''' returned in every case, empty when the read failed.
    ''' </summary>
    Public Shared Async Function LeerDatosBalanzaAsDataTableAsync(ip As System.Net.IPAddress, scaleSeller As Seller) As Task(Of (DataTable, String))

        Dim dt = New DataTable("SELLERS")
        dt.Columns.Add("clave")
        dt.Columns.Add("descripcion")

        Dim resultOperation As (DataTable, String) = (dt, "")
        Dim result As (List(Of SellerPeldarexFormatDataObject), String) = (New List(Of SellerPeldarexFormatDataObject), "")
        Try


            'Obtengo el data cruda F68.v1------------------------------------------
            'Obtengo los vendedores-----------------------
            'Convierto los vendedores a PeldarexFormat---------------
            result = Await LeerVendedoresBalanzaAsSellerPeldarexFormatDataObjectAsync(ip, scaleSeller)

            If Not String.IsNullOrEmpty(result.Item2) Then Throw New Exception(result.Item2)

            For Each itm In result.Item1
                resultOperation.Item1.Rows.Add(itm.SellerCode, itm.SellerName)
            Next
        Catch ex As Exception
            resultOperation.Item2 &= ex.Message
        End Try
        Return resultOperation
    End Function
    ''' <summary>
    ''' CSV counterpart of LeerDatosBalanzaAsDataTableAsync, with the same columns and error
    ''' handling; each row's values are read late-bound.
    ''' </summary>
    Public Shared Async Function LeerDatosBalanzaCsvDataTableAsync(ip As System.Net.IPAddress, userFtp As String, passFtp As String, scaleSellerCsv As Object) As Task(Of (DataTable, String))

        Dim dt = New DataTable("SELLERS")
        dt.Columns.Add("clave")
        dt.Columns.Add("descripcion")

        Dim resultOperation As (DataTable, String) = (dt, "")
        Dim result As (List(Of Object), String) = (New List(Of Object), "")
        Try


            'Obtengo el data cruda F68.v1------------------------------------------
            'Obtengo los vendedores-----------------------
            'Convierto los vendedores a PeldarexFormat---------------
            result = Await LeerVendedoresBalanzaCsvSellerPeldarexFormatDataObjectAsync(ip, userFtp, passFtp, scaleSellerCsv)

            If Not String.IsNullOrEmpty(result.Item2) Then Throw New Exception(result.Item2)

            For Each itm In result.Item1
                resultOperation.Item1.Rows.Add(itm.SellerCode, itm.SellerName)
            Next
        Catch ex As Exception
            resultOperation.Item2 &= ex.Message
        End Try
        Return resultOperation
    End Function
    ''' <summary>
    ''' Declared as Task(Of Object), so callers read Item1 and Item2 of the returned tuple
    ''' late-bound.
    ''' </summary>
    Public Shared Async Function LimpiarDatosBalanzaAsync(ip As System.Net.IPAddress, scaleSeller As Seller) As Task(Of Object)
        Return Await scaleSeller.ClearBufferF68Async(ip, 10000)

    End Function
    ''' <summary>
    ''' Clearing a CSV model first downloads and parses the scale's current file, and the parsed
    ''' records are passed to ClearBufferCsvAsync. As in the read, the local file is deleted only
    ''' after a successful parse, and a failure at either of the first two steps returns False with
    ''' its message.
    ''' </summary>
    Public Shared Async Function LimpiarDatosCsvBalanzaAsync(ip As System.Net.IPAddress, userFtp As String, passFtp As String, scaleSellerCsv As Object) As Task(Of Object)
        Dim Resultado As (Boolean, String) = (False, "")

        'OBTENGO LOS DATOS CRUDOS DE LA BALANZA
        Dim pathResult = Await scaleSellerCsv.GetCsvAsync(ip, userFtp, passFtp, 15000)

        'SI EXISTE ERROR, RETORNO EL ERROE OCURRIDO
        If Not String.IsNullOrEmpty(pathResult.Item2) Then
            Resultado.Item2 = pathResult.Item2
            Return Resultado
        End If

        'SI NO EXISTE ERROR, CONVIERTO EL ARCHIVO CSV A UNA LISTA DE OBJETOS
        Dim resultConvertCsvToObject = Await scaleSellerCsv.ConvertCsvToObjectAsync(pathResult.Item1.PathData)

        'SI EXISTE ERROR AL CONVERTIR EL ARCHIVO CSV A OBJETO, RETORNO EL ERROR
        If Not String.IsNullOrEmpty(resultConvertCsvToObject.Item2) Then
            Resultado.Item2 = resultConvertCsvToObject.Item2
            Return Resultado
        End If

        'SI NO HAY ERROR ELIMINO EL ARCHIVO CSV
        IO.File.Delete(pathResult.Item1.PathData)

        Resultado = Await scaleSellerCsv.ClearBufferCsvAsync(ip, resultConvertCsvToObject.Item1, userFtp, passFtp, 10000)

        Return Resultado

    End Function
End Class
