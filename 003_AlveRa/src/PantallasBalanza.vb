Imports System.Data.SqlClient
Imports System.Net
Imports System.Threading
Imports BraleNo
Imports BraleNo.System1
Imports PeldarexUtiles

''' <summary>
''' What the scale screens FrmDepartamentos, FrmGrupos and FrmTeclas share, done as FrmVendedores does
''' it: the grid's selection column, the filtered load, the read and clear of a CSV table, and the
''' report and messages shown to the user.
''' </summary>
Public Module PantallasBalanza

    ''' <summary>
    ''' Loads the grid with the rows of sql; the filter text goes in as @filtro ("%text%", so an empty
    ''' text matches every row).
    ''' </summary>
    Public Sub CargarGrilla(gestorBd As IPeldarexConexion, sql As String, filtro As String, dgvDetalle As DataGridView, lblInfo As Label, nombre As String)
        Dim dt = New DataTable
        Try
            dt.Load(gestorBd.ObtenerDatos(sql, {New SqlParameter("@filtro", $"%{filtro.Trim()}%")}, 40))
            dgvDetalle.DataSource = dt
            lblInfo.Text = $"Se obtuvieron ({dt.Rows.Count}) registros."
        Catch ex As Exception
            MessageBox.Show($"Error al cargar {nombre}. Revise cadena de conexión. " & ex.Message)
            lblInfo.Text = $"Error al cargar {nombre}."
            dgvDetalle.DataSource = Nothing
        Finally
            gestorBd.CerrarBD()
        End Try
    End Sub

    ''' <summary>
    ''' Marcar Todo / Desmarcar Todo of the grid's menu.
    ''' </summary>
    Public Sub MarcarTodo(dgvDetalle As DataGridView, columnaSeleccion As Integer, marcar As Boolean)
        For Each itm As DataGridViewRow In dgvDetalle.Rows
            itm.Cells(columnaSeleccion).Value = marcar
        Next
    End Sub

    ''' <summary>
    ''' A double-click on a row ticks or unticks it; a header double-click (row -1) changes nothing.
    ''' </summary>
    Public Sub AlternarSeleccion(dgvDetalle As DataGridView, columnaSeleccion As Integer, fila As Integer)
        If fila < 0 Then Exit Sub
        dgvDetalle.Item(columnaSeleccion, fila).Value = Not (dgvDetalle.Item(columnaSeleccion, fila).Value = True)
    End Sub

    ''' <summary>
    ''' One item per ticked row. A row that cannot be built (a code out of range or not a number) is an
    ''' error, and so is no ticked row; Item2 then holds the message and nothing is sent.
    ''' </summary>
    Public Function LeerSeleccion(Of T)(dgvDetalle As DataGridView, columnaSeleccion As Integer, crear As Func(Of DataGridViewRow, T), nombre As String) As (List(Of T), String)
        Dim lista As New List(Of T)
        Dim errores As String = ""
        For Each itm As DataGridViewRow In dgvDetalle.Rows
            Try
                If itm.Cells(columnaSeleccion).Value = True Then lista.Add(crear(itm))
            Catch ex As Exception
                errores &= $"{ex.Message}{vbNewLine}"
            End Try
        Next
        If errores <> "" Then Return (lista, $"Errores al cargar {nombre}. {vbNewLine}{errores}")
        If lista.Count < 1 Then Return (lista, $"Seleccione al menos un registro de {nombre}.")
        Return (lista, "")
    End Function

    ''' <summary>
    ''' Downloads a CSV table of the scale and parses it; the local file is deleted after a good parse.
    ''' </summary>
    Private Async Function LeerTablaCsvCrudaAsync(Of TRaw As IScaleRawData, TOut As IPresenterData)(tabla As CsvScaleTable(Of TRaw, TOut), ip As IPAddress, userFtp As String, passFtp As String) As Task(Of (List(Of TRaw), String))
        Dim pathResult = Await tabla.GetCsvAsync(ip, userFtp, passFtp, 15000)
        If Not String.IsNullOrEmpty(pathResult.Item2) Then Return (New List(Of TRaw), pathResult.Item2)
        Dim resultConvertCsvToObject = Await tabla.ConvertCsvToObjectAsync(pathResult.Item1.PathData)
        If String.IsNullOrEmpty(resultConvertCsvToObject.Item2) Then IO.File.Delete(pathResult.Item1.PathData)
        Return resultConvertCsvToObject
    End Function

    Public Async Function LeerTablaCsvAsync(Of TRaw As IScaleRawData, TOut As IPresenterData)(tabla As CsvScaleTable(Of TRaw, TOut), ip As IPAddress, userFtp As String, passFtp As String) As Task(Of (List(Of TOut), String))
        Dim leidos = Await LeerTablaCsvCrudaAsync(tabla, ip, userFtp, passFtp)
        If Not String.IsNullOrEmpty(leidos.Item2) Then Return (New List(Of TOut), leidos.Item2)
        Return Await tabla.ConvertAsync(leidos.Item1)
    End Function

    ''' <summary>
    ''' The clear is given what the scale holds now, so a failed download or parse clears nothing.
    ''' </summary>
    Public Async Function LimpiarTablaCsvAsync(Of TRaw As IScaleRawData, TOut As IPresenterData)(tabla As CsvScaleTable(Of TRaw, TOut), ip As IPAddress, userFtp As String, passFtp As String) As Task(Of (Boolean, String))
        Dim leidos = Await LeerTablaCsvCrudaAsync(tabla, ip, userFtp, passFtp)
        If Not String.IsNullOrEmpty(leidos.Item2) Then Return (False, leidos.Item2)
        Return Await tabla.ClearBufferCsvAsync(ip, leidos.Item1, userFtp, passFtp, 10000)
    End Function

    ''' <summary>
    ''' The report shown in FrmVisorTexto, laid out as the seller report: the count, then one line per
    ''' record under the column titles. An error in Item2 passes through with no report.
    ''' </summary>
    Public Function Reporte(columnas As String, lineas As (List(Of String), String)) As (String, String)
        If Not String.IsNullOrEmpty(lineas.Item2) Then Return ("", lineas.Item2)
        Dim texto = $"{vbNewLine}Resumen:{vbNewLine}Cantidad de registros: {lineas.Item1.Count}{vbNewLine}{vbNewLine}Detalles:{vbNewLine}     {columnas}{vbNewLine}"
        For Each linea In lineas.Item1
            texto &= $"{vbNewLine}     {linea}"
        Next
        Return (texto, "")
    End Function

    Public Sub MostrarReporte(titulo As String, ip As IPAddress, resultado As (String, String))
        If String.IsNullOrEmpty(resultado.Item2) Then
            Dim visor As New FrmVisorTexto(titulo, $"BALANZA '{ip}'", resultado.Item1)
            visor.Show()
        Else
            MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Public Sub MostrarResultado(resultado As (Boolean, String), mensajeExito As String)
        If resultado.Item1 Then
            MessageBox.Show(mensajeExito, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(resultado.Item2, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Module

''' <summary>
''' The progress bar of a scale screen, run as in FrmVendedores: a task started on first use ticks once
''' a second, shows or hides the bar and steps it by 5 while shown; Detener ends it when the form closes.
''' </summary>
Public Class BarraProgreso
    Private ReadOnly cancelacion As New CancellationTokenSource
    Private ReadOnly bucle As Task
    Private mostrar As Boolean = False
    Private valor As Byte = 0 '(must be from 0 to 100)

    Public Sub New(barra As ProgressBar)
        Dim token = cancelacion.Token
        bucle = New Task(Sub()
                             While Not token.IsCancellationRequested
                                 Try
                                     barra.Invoke(Sub()
                                                      barra.Visible = mostrar
                                                      barra.Value = valor
                                                      valor += 5
                                                      If valor >= 100 Or mostrar = False Then valor = 0
                                                  End Sub)
                                 Catch ex As Exception
                                 End Try
                                 Thread.Sleep(1000)
                             End While
                         End Sub, token)
    End Sub

    ''' <summary>
    ''' A Task starts only once: the first call starts it, later calls just flip the flag.
    ''' </summary>
    Public Sub Activar(activar As Boolean)
        If bucle.Status = TaskStatus.Created Then bucle.Start()
        mostrar = activar
    End Sub

    ''' <summary>
    ''' True from Activar(True) on; the bar itself shows up to a second later.
    ''' </summary>
    Public ReadOnly Property Activa As Boolean
        Get
            Return mostrar
        End Get
    End Property

    Public Sub Detener()
        cancelacion.Cancel()
    End Sub
End Class
