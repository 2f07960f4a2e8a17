Imports System.Data.SqlClient

Namespace Global.PeldarexAyudantes

    ''' <summary>
    ''' Ayuda de búsqueda: ejecuta la consulta, lista sus filas en una grilla y devuelve la fila elegida
    ''' (doble clic, Enter o Aceptar) desde ShowDialog, o Nothing al cancelar. Sin filas, o con error de
    ''' consulta, muestra el mensaje y queda isClosed = True.
    ''' </summary>
    Public Class AyuUniversal1
        Inherits Form

        Public isClosed As Boolean = False
        Private ReadOnly columnasClave As String()
        Private ReadOnly datos As New DataTable
        Private ReadOnly dgvDatos As New DataGridView
        Private ReadOnly btnAceptar As New Button With {.Text = "Aceptar", .Dock = DockStyle.Right}
        Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}
        Private filaSeleccionada As DataRow = Nothing

        ''' <param name="columnasClave">Columnas que identifican la fila (la fila se devuelve completa).</param>
        ''' <param name="titulo">Título de la ventana; vacío deja "Ayuda".</param>
        Public Sub New(cadenaConexion As String, consulta As String, columnasClave As String(), titulo As String, ancho As Integer, alto As Integer, mensajeSinDatos As String)
            Me.columnasClave = columnasClave
            Try
                Using conexion As New SqlConnection(cadenaConexion)
                    Using adaptador As New SqlDataAdapter(consulta, conexion)
                        adaptador.Fill(datos)
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Error)
                isClosed = True
                Return
            End Try
            If datos.Rows.Count = 0 Then
                MessageBox.Show(mensajeSinDatos, "Ayuda", MessageBoxButtons.OK, MessageBoxIcon.Information)
                isClosed = True
                Return
            End If

            Text = If(String.IsNullOrEmpty(titulo), "Ayuda", titulo)
            Size = New Size(ancho, alto)
            StartPosition = FormStartPosition.CenterParent
            KeyPreview = True
            CancelButton = btnCancelar
            With dgvDatos
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .RowHeadersVisible = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .DataSource = datos
            End With
            Dim paBotones As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            paBotones.Controls.Add(btnAceptar)
            paBotones.Controls.Add(btnCancelar)
            Controls.Add(dgvDatos)
            Controls.Add(paBotones)
            AddHandler btnAceptar.Click, Sub() Elegir()
            AddHandler dgvDatos.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then Elegir()
            AddHandler KeyDown, Sub(s, e)
                                    If e.KeyCode = Keys.Enter Then e.Handled = True : Elegir()
                                End Sub
        End Sub

        Private Sub Elegir()
            If dgvDatos.CurrentRow Is Nothing Then Return
            filaSeleccionada = CType(dgvDatos.CurrentRow.DataBoundItem, DataRowView).Row
            DialogResult = DialogResult.OK
        End Sub

        ''' <summary>
        ''' Muestra la ayuda y devuelve la fila elegida, o Nothing.
        ''' </summary>
        Public Shadows Function ShowDialog() As DataRow
            filaSeleccionada = Nothing
            If isClosed Then Return Nothing
            MyBase.ShowDialog()
            isClosed = True
            Return filaSeleccionada
        End Function
    End Class

End Namespace
