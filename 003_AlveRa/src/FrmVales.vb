Imports ObriTor
Imports PeldarexUtiles

''' <summary>
''' Vales que guarda una balanza. Los lee con las mismas llamadas que el lector de vales: las
''' balanzas Famadigi por EvteTia (ValesBalanzaLector.LeerAsync), los modelos 3 y 4 por FTP con
''' BraleNo.Voucher80 y BraleNo.Voucher60. Limpiar borra todos los vales de la balanza.
''' </summary>
Public Class FrmVales
    Private ReadOnly gestorBd As IPeldarexConexion
    Private ReadOnly balanza As ScaleControl
    Private scaleVoucher As EvteTia.Voucher
    Private scaleVoucherCsv80 As BraleNo.Voucher80
    Private scaleVoucherCsv60 As BraleNo.Voucher60
    Public Property IsClosed As Boolean = False

    Public Sub New(gestorBd As IPeldarexConexion, balanza As ScaleControl, scaleVoucher As EvteTia.Voucher, scaleVoucherCsv80 As BraleNo.Voucher80, scaleVoucherCsv60 As BraleNo.Voucher60)

        InitializeComponent()

        Me.gestorBd = gestorBd
        Me.balanza = balanza
        Me.scaleVoucher = scaleVoucher
        Me.scaleVoucherCsv80 = scaleVoucherCsv80
        Me.scaleVoucherCsv60 = scaleVoucherCsv60

        ' Igual que FrmVendedores: sin base de datos el formulario se cierra e IsClosed lo avisa.
        If Not gestorBd.ValidarConexion() Then
            MessageBox.Show("Error de conexión con base de datos.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            IsClosed = True
            Return
        End If

        dgvDetalle.AutoGenerateColumns = False
        Me.Text = $"Vales - Balanza({balanza.Ip})"
    End Sub

    Private Sub FrmVales_Load(sender As Object, e As EventArgs) Handles Me.Load
        btnLeerBalanza_Click(sender, e)
    End Sub

    Private Sub FrmVales_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        CType(gestorBd, IDisposable).Dispose()
        Me.IsClosed = True
    End Sub

    Private Async Sub btnLeerBalanza_Click(sender As Object, e As EventArgs) Handles btnLeerBalanza.Click
        ' La barra visible marca una operación en curso; mientras tanto se ignoran los clics.
        If ProgressBarX1.Visible = True Then Exit Sub
        ProgressBarX1.Visible = True

        Dim resultado = Await LeerValesAsync()
        dgvDetalle.DataSource = resultado.Item1
        lblInfo.Text = $"Se obtuvieron ({resultado.Item1.Rows.Count}) vales."
        ' Una balanza sin vales no es un error: el mensaje queda en la etiqueta.
        If Not String.IsNullOrEmpty(resultado.Item2) Then
            lblInfo.Text = resultado.Item2
            If Not resultado.Item2.StartsWith("Datos de entrada indican que la balanza no tiene voucher") Then
                MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ProgressBarX1.Visible = False
    End Sub

    Private Async Sub btnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        If ProgressBarX1.Visible = True Then Exit Sub
        ProgressBarX1.Visible = True

        Dim resultado = Await LimpiarValesAsync()
        If resultado.Item1 Then
            MessageBox.Show("Eliminado exitoso", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ProgressBarX1.Visible = False
        btnLeerBalanza_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Una fila por vale de la balanza; líneas y monto cuentan solo las líneas no eliminadas, como la
    ''' nota de pedido del lector. Item2 es el error de lectura (vacío si no hubo).
    ''' </summary>
    Friend Async Function LeerValesAsync() As Task(Of (DataTable, String))
        Dim vales As New DataTable("VALES")
        vales.Columns.Add("vale", GetType(Integer))
        vales.Columns.Add("vendedor", GetType(Integer))
        vales.Columns.Add("fecha", GetType(DateTime))
        vales.Columns.Add("lineas", GetType(Integer))
        vales.Columns.Add("monto", GetType(Decimal))

        Dim resultado As (IEnumerable(Of Object), String)
        If balanza.Modelo = EnumScalesModel.DIGI_SM_120 Or balanza.Modelo = EnumScalesModel.DIGI_SM_60 Then
            Dim leidos = Await LeerValesCsvAsync()
            resultado = (leidos.Item2, leidos.Item3)
        Else
            Dim leidos = Await New ValesBalanzaLector(scaleVoucher, scaleVoucherCsv80, balanza.UserFtp, balanza.PassFtp, balanza.Ip, balanza.Modelo).LeerAsync()
            resultado = (leidos.Item1, leidos.Item2)
        End If

        For Each vale In resultado.Item1
            Dim lineas As Integer = 0
            Dim monto As Decimal = 0
            For Each detalle In vale.Details
                If Not detalle.Eliminado Then lineas += 1 : monto += detalle.PrecioVenta
            Next
            vales.Rows.Add(vale.Header.NroVale, vale.Header.CodigoVendedor, vale.Header.Fecha, lineas, monto)
        Next
        Return (vales, resultado.Item2)
    End Function

    ''' <summary>
    ''' Borra todos los vales: las balanzas Famadigi de una vez (F81), las CSV vale por vale.
    ''' </summary>
    Friend Async Function LimpiarValesAsync() As Task(Of (Boolean, String))
        If balanza.Modelo = EnumScalesModel.DIGI_SM_120 Or balanza.Modelo = EnumScalesModel.DIGI_SM_60 Then Return Await LimpiarValesCsvAsync()
        Return Await scaleVoucher.ClearBufferAsync(balanza.Ip, 10000)
    End Function

    ''' <summary>
    ''' Descarga y convierte los vales de una balanza CSV (Voucher60 para el modelo 4, Voucher80 para el
    ''' 3). Devuelve los vales crudos (para borrarlos), los presentados y el primer error.
    ''' </summary>
    Private Async Function LeerValesCsvAsync() As Task(Of (List(Of BraleNo.VoucherCsvRawDataObject), List(Of BraleNo.VoucherPeldarexFormatDataObject), String))
        Dim retdata = (New List(Of BraleNo.VoucherCsvRawDataObject), New List(Of BraleNo.VoucherPeldarexFormatDataObject), "")
        Dim voucherCsv As BraleNo.VoucherCsv = If(balanza.Modelo = EnumScalesModel.DIGI_SM_60, CType(scaleVoucherCsv60, BraleNo.VoucherCsv), scaleVoucherCsv80)

        Dim archivos = If(balanza.Modelo = EnumScalesModel.DIGI_SM_60,
                          Await scaleVoucherCsv60.GetCsvDataAsync(balanza.Ip, balanza.UserFtp, balanza.PassFtp, 10000),
                          Await scaleVoucherCsv80.GetCsvDataAsync(balanza.Ip, balanza.UserFtp, balanza.PassFtp, 10000))
        If Not String.IsNullOrEmpty(archivos.Item3) Then
            retdata.Item3 = archivos.Item3 : Return retdata
        End If

        Dim crudos = Await voucherCsv.ConvertCsvDataToObjectAsync(archivos.Item1.PathData, archivos.Item2.PathData, Nothing)
        If Not String.IsNullOrEmpty(crudos.Item2) Then
            retdata.Item3 = crudos.Item2 : Return retdata
        End If
        retdata.Item1 = crudos.Item1

        Dim vales = Await voucherCsv.ConvertAsync(crudos.Item1)
        retdata.Item2 = vales.Item1
        retdata.Item3 = vales.Item2
        Return retdata
    End Function

    ''' <summary>
    ''' Borra los vales de uno en uno; cada borrado envía a la balanza los vales que aún quedan.
    ''' </summary>
    Private Async Function LimpiarValesCsvAsync() As Task(Of (Boolean, String))
        Dim voucherCsv As BraleNo.VoucherCsv = If(balanza.Modelo = EnumScalesModel.DIGI_SM_60, CType(scaleVoucherCsv60, BraleNo.VoucherCsv), scaleVoucherCsv80)
        Dim leidos = Await LeerValesCsvAsync()
        If Not String.IsNullOrEmpty(leidos.Item3) Then Return (False, leidos.Item3)

        Dim resultado = (True, "")
        Dim restantes As New List(Of BraleNo.VoucherCsvRawDataObject)(leidos.Item1)
        For Each crudo In leidos.Item1
            resultado = Await voucherCsv.ClearBufferAsync(balanza.Ip, restantes, crudo.Header.Node, crudo.Header.Offline, crudo.Header.VoucherNumber, balanza.UserFtp, balanza.PassFtp, 10000)
            If Not resultado.Item1 Then Exit For
            restantes.Remove(crudo)
        Next
        Return resultado
    End Function
End Class
