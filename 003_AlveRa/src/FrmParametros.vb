''' <summary>
''' A Windows Forms settings screen that loads application settings into its controls, lets the user
''' edit them and saves them back to My.Settings. Warehouse, local and business-unit values are
''' shown as "code | description" text. Saving splits that text back into a code and a description.
''' Pressing F4 in one of these boxes, or in the login box, opens a lookup list built from the
''' connection fields currently on screen, and the chosen row is written back in the same format.
''' Every save and every lookup ends with a connection test through Utiles.ValidarConexion.
''' </summary>
Public Class FrmParametros
    Dim menuPrincipal As FrmMenuPrincipal

    ''' <summary>
    ''' Keeps the menu form passed by the caller after the designer controls are created.
    ''' </summary>
    Public Sub New(ByVal menu As FrmMenuPrincipal)
        InitializeComponent()
        Me.menuPrincipal = menu
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Try
            My.Settings.ConexionMaestraDataSource = txtCnxMaestraDataSource.Text.Trim()
            My.Settings.ConexionMaestraInitialCatalog = txtCnxMaestraInitialCatalog.Text.Trim
            My.Settings.ConexionMaestraUsuario = txtCnxMaestraUser.Text.Trim()
            My.Settings.ConexionMaestraPassword = txtCnxMaestraPass.Text.Trim()
            My.Settings.TiempoEspera = NumericUpDownTiempoEspera.Value
            ' The connection string is rebuilt from the four trimmed values assigned just above,
            ' so the stored string matches the stored parts.
            My.Settings.CadenaConexion = Utiles.CrearCadenaConexion(My.Settings.ConexionMaestraDataSource,
                                                                    My.Settings.ConexionMaestraInitialCatalog,
                                                                    My.Settings.ConexionMaestraUsuario,
                                                                    My.Settings.ConexionMaestraPassword)
            ' Splits on the pipe and keeps pieces 0 and 1; for example "01 | BODEGA CENTRAL"
            ' becomes codbod "01" and description "BODEGA CENTRAL". If the description itself
            ' contains a pipe, only the text before it is kept.
            My.Settings.codbod = txtBodega.Text.Split("|")(0).Trim()
            My.Settings.bodegaDescripcion = txtBodega.Text.Split("|")(1).Trim()

            My.Settings.codloc = txtLocal.Text.Split("|")(0).Trim()
            My.Settings.localDescripcion = txtLocal.Text.Split("|")(1).Trim()

            My.Settings.unineg = txtUnineg.Text.Split("|")(0).Trim()
            My.Settings.UniNegDescripcion = txtUnineg.Text.Split("|")(1).Trim()

            ' Login holds a single value with no description part, so it is stored as typed,
            ' without splitting or trimming.
            My.Settings.login = txtLogin.Text

            My.Settings.InicioAutomatico = chxInicioAutomatico.Checked
            ' Save is reached only if every step above succeeded. A box without a pipe makes index
            ' 1 out of range and jumps to the Catch. That skips the remaining assignments and the
            ' Save, but values already assigned stay in My.Settings for the rest of this run.
            My.Settings.Save()
        Catch ex As Exception

        End Try

        ' Runs whether or not the Try block completed, so the message reports only the result of
        ' the connection test on the current CadenaConexion.
        If Utiles.ValidarConexion(My.Settings.CadenaConexion) Then
            MsgBox("Guardado exitoso. Conexión Ok.")
        Else
            MsgBox("Error. Datos guardados. Sin embargo, la prueba de conexión resultó fallida.")
        End If


    End Sub
    Private Sub FrmParametros_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtCnxMaestraDataSource.Text = My.Settings.ConexionMaestraDataSource
        txtCnxMaestraInitialCatalog.Text = My.Settings.ConexionMaestraInitialCatalog
        txtCnxMaestraUser.Text = My.Settings.ConexionMaestraUsuario
        txtCnxMaestraPass.Text = My.Settings.ConexionMaestraPassword
        ' NumericUpDown throws ArgumentOutOfRangeException if the stored value lies outside the
        ' control's Minimum and Maximum.
        NumericUpDownTiempoEspera.Value = My.Settings.TiempoEspera

        ' Produces the "code | description" text that BtnGuardar_Click later splits on the pipe.
        txtUnineg.Text = My.Settings.unineg.ToString + " | " + My.Settings.UniNegDescripcion
        txtBodega.Text = My.Settings.codbod.ToString + " | " + My.Settings.bodegaDescripcion
        txtLocal.Text = My.Settings.codloc.ToString + " | " + My.Settings.localDescripcion
        txtLogin.Text = My.Settings.login

        chxInicioAutomatico.Checked = My.Settings.InicioAutomatico
    End Sub
    Private Sub FrmParametros_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    End Sub

    Private Sub txtLocal_KeyDown(sender As Object, e As KeyEventArgs) Handles txtLocal.KeyDown
        ' KeyData includes modifier keys, so only F4 pressed alone opens the lookup; Shift+F4 does
        ' not match.
        If (e.KeyData = Keys.F4) Then
            Try
                ' Uses the untrimmed text currently in the boxes rather than the saved settings,
                ' so the lookup can be tried against edited connection data before saving.
                Dim strCnxMaestra As String = Utiles.CrearCadenaConexion(txtCnxMaestraDataSource.Text,
                                                                         txtCnxMaestraInitialCatalog.Text,
                                                                         txtCnxMaestraUser.Text,
                                                                         txtCnxMaestraPass.Text)

                ' Throwing here sends control to the Catch below, which shows the message and
                ' leaves the box unchanged.
                If Not Utiles.ValidarConexion(strCnxMaestra) Then
                    Throw New Exception("Error al conectarse con base de datos. Revisé datos de conexión.")
                End If

                Dim strSQL As String = "SELECT codsuc as Codigo, UPPER(nomsuc) AS Descripcion FROM priSucursales"

                Dim ayudante = New PeldarexAyudantes.AyuUniversal1(strCnxMaestra, strSQL, New String() {"Codigo"}, "", 490, 370, "No hay datos para esta categoria")
                Dim dr As DataRow = Nothing

                ' The dialog is shown only while the helper reports it is not closed; otherwise dr
                ' stays Nothing and nothing is written.
                If Not ayudante.isClosed Then
                    dr = ayudante.ShowDialog()
                End If

                ' AndAlso stops before dr("Codigo") is read when no row came back. A chosen row is
                ' written in the same "code | description" format that saving expects.
                If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Codigo")) Then
                    txtLocal.Text = dr("Codigo").ToString + " | " + dr("Descripcion").ToString
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as txtLocal_KeyDown, but lists rows from conUnidadNegocio. On save, the chosen
    ''' code goes into unineg and the description into UniNegDescripcion.
    ''' </summary>
    Private Sub txtUnineg_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUnineg.KeyDown
        If (e.KeyData = Keys.F4) Then
            Try
                Dim strCnxMaestra As String = Utiles.CrearCadenaConexion(txtCnxMaestraDataSource.Text,
                                                                         txtCnxMaestraInitialCatalog.Text,
                                                                         txtCnxMaestraUser.Text,
                                                                         txtCnxMaestraPass.Text)

                If Not Utiles.ValidarConexion(strCnxMaestra) Then
                    Throw New Exception("Error al conectarse con base de datos. Revisé datos de conexión.")
                End If

                Dim strSQL As String = "SELECT idUniNeg AS Codigo, UPPER(descripcion) as Descripcion FROM conUnidadNegocio"

                Dim ayudante = New PeldarexAyudantes.AyuUniversal1(strCnxMaestra, strSQL, New String() {"Codigo"}, "", 490, 370, "No hay datos para esta categoria")
                Dim dr As DataRow = Nothing

                If Not ayudante.isClosed Then
                    dr = ayudante.ShowDialog()
                End If

                If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Codigo")) Then
                    txtUnineg.Text = dr("Codigo").ToString + " | " + dr("Descripcion").ToString
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as txtLocal_KeyDown, but lists rows from invBodega. On save, the code goes into
    ''' codbod and the description into bodegaDescripcion.
    ''' </summary>
    Private Sub txtBodega_KeyDown(sender As Object, e As KeyEventArgs) Handles txtBodega.KeyDown
        If (e.KeyData = Keys.F4) Then
            Try
                Dim strCnxMaestra As String = Utiles.CrearCadenaConexion(txtCnxMaestraDataSource.Text,
                                                                         txtCnxMaestraInitialCatalog.Text,
                                                                         txtCnxMaestraUser.Text,
                                                                         txtCnxMaestraPass.Text)

                If Not Utiles.ValidarConexion(strCnxMaestra) Then
                    Throw New Exception("Error al conectarse con base de datos. Revisé datos de conexión.")
                End If

                Dim strSQL As String = "SELECT codbod AS Codigo, UPPER(nombod) AS Descripcion FROM invBodega"

                Dim ayudante = New PeldarexAyudantes.AyuUniversal1(strCnxMaestra, strSQL, New String() {"Codigo"}, "", 490, 370, "No hay datos para esta categoria")
                Dim dr As DataRow = Nothing

                If Not ayudante.isClosed Then
                    dr = ayudante.ShowDialog()
                End If

                If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Codigo")) Then
                    txtBodega.Text = dr("Codigo").ToString + " | " + dr("Descripcion").ToString
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub txtLogin_KeyDown(sender As Object, e As KeyEventArgs) Handles txtLogin.KeyDown
        If (e.KeyData = Keys.F4) Then
            Try
                Dim strCnxMaestra As String = Utiles.CrearCadenaConexion(txtCnxMaestraDataSource.Text,
                                                                         txtCnxMaestraInitialCatalog.Text,
                                                                         txtCnxMaestraUser.Text,
                                                                         txtCnxMaestraPass.Text)

                If Not Utiles.ValidarConexion(strCnxMaestra) Then
                    Throw New Exception("Error al conectarse con base de datos. Revisé datos de conexión.")
                End If

                Dim strSQL As String = "SELECT [LOGIN] AS Usuario FROM priParametrosUsuario"

                ' The query returns only the Usuario column and passes an empty key-column array,
                ' unlike the other lookups, which pass "Codigo".
                Dim ayudante = New PeldarexAyudantes.AyuUniversal1(strCnxMaestra, strSQL, New String() {}, "", 490, 370, "No hay datos para esta categoria")
                Dim dr As DataRow = Nothing

                If Not ayudante.isClosed Then
                    dr = ayudante.ShowDialog()
                End If

                If Not IsNothing(dr) AndAlso Not String.IsNullOrEmpty(dr("Usuario")) Then
                    ' Only the login value is written, with no pipe or description, which matches
                    ' how BtnGuardar_Click stores txtLogin unchanged.
                    txtLogin.Text = dr("Usuario")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Class
