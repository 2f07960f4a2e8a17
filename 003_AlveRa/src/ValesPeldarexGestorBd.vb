' Sends one voucher, already split by a converter into header, details and voucher tables, to the
' stored procedure sp_pvtValesNpInsAutoBloqueante and turns its scalar result into a success flag
' and a message. Both public methods take the same path: they build the tables, bind them as
' parameters, open the connection, execute, and classify the returned value. They differ only in
' the converter type they accept. The class keeps only the connection string, and each call opens
' and disposes its own connection.
Imports System.Data.SqlClient
Imports PelriRia

Public Class ValesPeldarexGestorBd

    ''' <summary>
    ''' Only the string is stored, so no connection is shared between calls.
    ''' </summary>
    Private ReadOnly cadenaConexion As String

    Public Sub New(cadenaConexion As String)
        Me.cadenaConexion = cadenaConexion
    End Sub

    Public Async Function CrearNotaPedido(datos As ValesPeldarexConvertidorEnDataTable) As Task(Of (Boolean, String))

        ' Exactly one branch of the If chain below overwrites both items of this tuple.
        Dim resultadoTotal = (False, "")

        Using conexion As New SqlConnection(Me.cadenaConexion)

            Using comando As New SqlCommand("sp_pvtValesNpInsAutoBloqueante")
                comando.CommandType = CommandType.StoredProcedure
                comando.Connection = conexion

                ' The tables are built before Open, so the connection is not held open while they
                ' are awaited.
                Dim encabezadoTabla = Await datos.ObtenerEncabezadoAsync()
                Dim detallesTabla = Await datos.ObtenerDetallesAsync()
                Dim valeTabla = Await datos.ObtenerVale()

                ' A DataTable value makes SqlClient infer a table-valued (structured) parameter,
                ' so the names and column layouts must match what the procedure declares.
                comando.Parameters.AddWithValue("@encabezado", encabezadoTabla)
                comando.Parameters.AddWithValue("@detalles", detallesTabla)
                comando.Parameters.AddWithValue("@vale", valeTabla)

                conexion.Open()
                Dim resultado = Await comando.ExecuteScalarAsync()

                ' Nothing here means the procedure returned no row at all.
                If IsNothing(resultado) Then
                    resultadoTotal.Item1 = False
                    resultadoTotal.Item2 = "Resultado de conexión con base de datos devolvió nulo."
                ElseIf IsNumeric(resultado) AndAlso resultado = "0" Then
                    resultadoTotal.Item1 = True
                    resultadoTotal.Item2 = $"El numero de vale ({datos.voucher.Header.NroVale}), ip ({datos.ip}). Ya existe registrado en base de datos."
                ElseIf IsNumeric(resultado) AndAlso resultado = "-1" Then
                    resultadoTotal.Item1 = False
                    resultadoTotal.Item2 = $"La base de datos se encuentra ocupada."
                ElseIf IsNumeric(resultado) Then
                    resultadoTotal.Item1 = True
                    resultadoTotal.Item2 = $"Se creó exitosamente la NP ({resultado}) desde el vale ({datos.voucher.Header.NroVale}), ip ({datos.ip})."
                Else
                    resultadoTotal.Item1 = False
                    resultadoTotal.Item2 = $"Error al crear NP desde el vale ({datos.voucher.Header.NroVale}), ip ({datos.ip}). {resultado}."
                End If

            End Using

            ' The connection is closed explicitly before the outer Using disposes it.
            conexion.Close()

        End Using

        Return resultadoTotal

    End Function

    ''' <summary>
    ''' Same flow and result codes as CrearNotaPedido, but for the CSV converter. The two methods
    ''' must be changed together.
    ''' </summary>
    Public Async Function CrearNotaPedidoCsv(datos As ValesCsvPeldarexConvertidorEnDataTable) As Task(Of (Boolean, String))

        Dim resultadoTotal = (False, "")

        Using conexion As New SqlConnection(Me.cadenaConexion)

            Using comando As New SqlCommand("sp_pvtValesNpInsAutoBloqueante")
                comando.CommandType = CommandType.StoredProcedure
                comando.Connection = conexion

                Dim encabezadoTabla = Await datos.ObtenerEncabezadoAsync()
                Dim detallesTabla = Await datos.ObtenerDetallesAsync()
                Dim valeTabla = Await datos.ObtenerVale()

                comando.Parameters.AddWithValue("@encabezado", encabezadoTabla)
                comando.Parameters.AddWithValue("@detalles", detallesTabla)
                comando.Parameters.AddWithValue("@vale", valeTabla)

                conexion.Open()
                Dim resultado = Await comando.ExecuteScalarAsync()

                If IsNothing(resultado) Then
                    resultadoTotal.Item1 = False
                    resultadoTotal.Item2 = "Resultado de conexión con base de datos devolvió nulo."
                ElseIf IsNumeric(resultado) AndAlso resultado = "0" Then
                    resultadoTotal.Item1 = True
                    resultadoTotal.Item2 = $"El numero de vale ({datos.voucher.Header.NroVale}), ip ({datos.ip}). Ya existe registrado en base de datos."
                ElseIf IsNumeric(resultado) AndAlso resultado = "-1" Then
                    resultadoTotal.Item1 = False
                    resultadoTotal.Item2 = $"La base de datos se encuentra ocupada."
                ElseIf IsNumeric(resultado) Then
                    resultadoTotal.Item1 = True
                    resultadoTotal.Item2 = $"Se creó exitosamente la NP ({resultado}) desde el vale ({datos.voucher.Header.NroVale}), ip ({datos.ip})."
                Else
                    resultadoTotal.Item1 = False
                    resultadoTotal.Item2 = $"Error al crear NP desde el vale ({datos.voucher.Header.NroVale}), ip ({datos.ip}). {resultado}."
                End If

            End Using

            conexion.Close()

        End Using

        Return resultadoTotal

    End Function

End Class
