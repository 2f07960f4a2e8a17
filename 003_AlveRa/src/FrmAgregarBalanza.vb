Imports System.Net
Imports ObriTor

''' <summary>
''' Alta de una balanza: IP, ID 1-99, sucursal (ayuda F4 sobre priSucursales), modelo y usuario/clave FTP.
''' </summary>
Public Class FrmAgregarBalanza

    ''' <summary>
    ''' Set by the shared ShowDialog before the form is shown, and read only by BuscarSucursal to
    ''' validate the connection and open the branch help.
    ''' </summary>
    Private cadenaConexion As String = ""
    ''' <summary>
    ''' Written only by BuscarSucursal after a row with a non-empty code is picked; with no pick,
    ''' the values 0 and "" are what LlenarBalanza copies into the scale.
    ''' </summary>
    Private sucursalCodigo As Integer = 0
    Private sucursalDescripcion As String = ""

    ''' <summary>
    ''' Muestra el diálogo y, al aceptar, llena la balanza recibida (o una nueva si es Nothing).
    ''' Devuelve True solo si se aceptó.
    ''' </summary>
    Public Overloads Shared Function ShowDialog(ByRef balanza As ScaleControl, cadenaConexion As String) As Boolean
        Using formulario As New FrmAgregarBalanza
            formulario.cadenaConexion = cadenaConexion
            ' The call without arguments is the inherited instance ShowDialog. It returns OK only
            ' after btnAceptar accepted a parseable IP; any other close leaves balanza untouched.
            If formulario.ShowDialog() <> DialogResult.OK Then Return False
            ' Because balanza is ByRef, a scale created here is handed back to the caller.
            If IsNothing(balanza) Then balanza = New ScaleControl
            ' Runs inside the Using, before the form is disposed, so the controls can still be
            ' read.
            formulario.LlenarBalanza(balanza)
            Return True
        End Using
    End Function

    Private Sub LlenarBalanza(balanza As ScaleControl)
        ' btnAceptar returns OK only after TryParse succeeded on the same trimmed text, so Parse
        ' here receives an address it accepts.
        balanza.Ip = IPAddress.Parse(txtIp.Text.Trim)
        ' The spinner value becomes an integer and then plain digits, so 7 is stored as "7".
        balanza.IdBalanza = CInt(nudId.Value).ToString
        balanza.Modelo = CType(cmbModelo.SelectedItem, EnumScalesModel)
        balanza.UserFtp = txtUserFtp.Text
        balanza.PassFtp = txtPassFtp.Text
        balanza.SucursalCodigo = sucursalCodigo
        balanza.SucursalDescripcion = sucursalDescripcion
    End Sub

    Private Sub FrmAgregarBalanza_Load(sender As Object, e As EventArgs) Handles Me.Load
        cmbModelo.DataSource = [Enum].GetValues(GetType(EnumScalesModel))
        cmbModelo.SelectedItem = EnumScalesModel.DI_15p
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim ip As IPAddress = Nothing
        ' On failure DialogResult stays unset, so the dialog remains open for the user to correct
        ' the text.
        If IPAddress.TryParse(txtIp.Text.Trim, ip) = False Then
            MessageBox.Show("La IP no es válida. Use el siguiente formato <192.168.1.2>", "Asistente", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Sub txtSucursal_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSucursal.KeyDown
        ' KeyData includes modifiers, so only a bare F4 opens the help, and Shift+F4 does nothing.
        If e.KeyData = Keys.F4 Then BuscarSucursal()
    End Sub

    Private Sub btnSucursal_Click(sender As Object, e As EventArgs) Handles btnSucursal.Click
        BuscarSucursal()
    End Sub

    Private Sub BuscarSucursal()
        Try
            If Utiles.ValidarConexion(cadenaConexion) = False Then
                Throw New Exception("Error al conectarse con base de datos. Revisé datos de conexión.")
            End If
            Dim consulta As String = "SELECT codsuc as Codigo, UPPER(nomsuc) AS Descripcion FROM priSucursales"
            Dim ayuda = New PeldarexAyudantes.AyuUniversal1(cadenaConexion, consulta, New String() {"Codigo"}, "", 490, 370, "No hay datos para esta categoria")
            Dim dr As DataRow = Nothing
            ' When the help reports itself closed, no dialog opens and dr stays Nothing, so the
            ' current branch is kept.
            If ayuda.isClosed = False Then
                dr = ayuda.ShowDialog()
            End If
            ' A cancelled help or an empty code leaves the previous choice and text unchanged.
            If IsNothing(dr) = False AndAlso String.IsNullOrEmpty(dr("Codigo").ToString) = False Then
                sucursalCodigo = CInt(dr("Codigo"))
                sucursalDescripcion = dr("Descripcion").ToString
                ' For example, code 3 with the description CENTRO shows "3 | CENTRO"; the
                ' description is already upper-case from the query.
                txtSucursal.Text = sucursalCodigo.ToString & " | " & sucursalDescripcion
            End If
        Catch ex As Exception
            ' A failed connection or query only shows its message, and the stored branch keeps its
            ' earlier values.
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
