Imports System.Data.SqlClient

Namespace Global.PeldarexUtiles

    ''' <summary>
    ''' Conexión a base de datos que usan los formularios: validar, leer datos y cerrar.
    ''' </summary>
    Public Interface IPeldarexConexion
        Function ValidarConexion() As Boolean
        Function ObtenerDatos(sql As String, timeout As Integer) As IDataReader
        Function ObtenerDatos(sql As String, parametros As SqlParameter(), timeout As Integer) As IDataReader
        Sub CerrarBD()
    End Interface

    ''' <summary>
    ''' Conexión MsSql sobre una cadena de conexión. El error de una cadena inválida vuelve en errorMsg.
    ''' </summary>
    Public Class Conexion
        Implements IPeldarexConexion, IDisposable

        Private ReadOnly conexionSql As SqlConnection

        Public Sub New(cadenaConexion As String, ByRef errorMsg As String)
            Try
                conexionSql = New SqlConnection(cadenaConexion)
                errorMsg = ""
            Catch ex As Exception
                conexionSql = New SqlConnection()
                errorMsg = ex.Message
            End Try
        End Sub

        Public Function ValidarConexion() As Boolean Implements IPeldarexConexion.ValidarConexion
            Try
                Abrir()
                conexionSql.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Devuelve el lector de la consulta; la conexión queda abierta hasta CerrarBD.
        ''' </summary>
        Public Function ObtenerDatos(sql As String, timeout As Integer) As IDataReader Implements IPeldarexConexion.ObtenerDatos
            Abrir()
            Dim comando As New SqlCommand(sql, conexionSql) With {.CommandTimeout = timeout}
            Return comando.ExecuteReader()
        End Function

        ''' <summary>
        ''' Igual, con los valores de la consulta como parámetros.
        ''' </summary>
        Public Function ObtenerDatos(sql As String, parametros As SqlParameter(), timeout As Integer) As IDataReader Implements IPeldarexConexion.ObtenerDatos
            Abrir()
            Dim comando As New SqlCommand(sql, conexionSql) With {.CommandTimeout = timeout}
            comando.Parameters.AddRange(parametros)
            Return comando.ExecuteReader()
        End Function

        ''' <summary>
        ''' Ejecuta una sentencia con parámetros y devuelve las filas afectadas.
        ''' </summary>
        Public Function EjecutarComando(sql As String, parametros As SqlParameter(), timeout As Integer) As Integer
            Abrir()
            Using comando As New SqlCommand(sql, conexionSql) With {.CommandTimeout = timeout}
                comando.Parameters.AddRange(parametros)
                Return comando.ExecuteNonQuery()
            End Using
        End Function

        Public Sub CerrarBD() Implements IPeldarexConexion.CerrarBD
            conexionSql.Close()
        End Sub

        Private Sub Abrir()
            If conexionSql.State <> ConnectionState.Open Then conexionSql.Open()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            conexionSql.Dispose()
        End Sub
    End Class

End Namespace
