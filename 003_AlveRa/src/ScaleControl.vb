Imports System.Net
Imports ObriTor

''' <summary>
''' Tarjeta de una balanza en el panel principal; es también el registro que se guarda. Cada botón o
''' etiqueta levanta su evento con la propia tarjeta.
''' </summary>
Public Class ScaleControl

    ''' <summary>
    ''' Every event carries the card itself rather than the clicked control, so one handler in the
    ''' owner can serve all cards and tell which scale was acted on.
    ''' </summary>
    Public Event Eliminar_Click(control As ScaleControl)
    Public Event Habilitar_Change(control As ScaleControl)
    Public Event Vendedores_Click(control As ScaleControl)
    Public Event Departamentos_Click(control As ScaleControl)
    Public Event Grupos_Click(control As ScaleControl)
    Public Event Plus_Click(control As ScaleControl)
    Public Event Teclas_Click(control As ScaleControl)
    Public Event PictureBox_Click(control As ScaleControl)
    Public Event Ip_DoubleClick(control As ScaleControl)
    Public Event Id_DoubleClick(control As ScaleControl)
    Public Event Sucursal_DoubleClick(control As ScaleControl)

    ''' <summary>
    ''' Each setter below stores its field and then rewrites the matching label, so the card shows
    ''' whatever was last set through a property; writing a field directly would leave its label
    ''' stale.
    ''' </summary>
    Private _ip As IPAddress
    Private _idBalanza As String = ""
    Private _modelo As EnumScalesModel
    Private _sucursalCodigo As Integer
    Private _sucursalDescripcion As String = ""
    ''' <summary>
    ''' lblEstado is only changed by the Ok setter, so until Ok is first set the label keeps its
    ''' designer text even though this field starts True.
    ''' </summary>
    Private _ok As Boolean = True
    Private _ultimoError As String = ""

    ''' <summary>
    ''' These are not shown on the card; the serializer stores them with the other fields.
    ''' </summary>
    Public Property UserFtp As String = ""
    Public Property PassFtp As String = ""

    Public Property Ip As IPAddress
        Get
            Return _ip
        End Get
        Set(value As IPAddress)
            _ip = value
            ' Interpolating Nothing adds no text, so an unset address reads just "IP: ".
            lblIp.Text = $"IP: {value}"
        End Set
    End Property

    Public Property IdBalanza As String
        Get
            Return _idBalanza
        End Get
        Set(value As String)
            _idBalanza = value
            lblId.Text = $"ID: {value}"
        End Set
    End Property

    Public Property Modelo As EnumScalesModel
        Get
            Return _modelo
        End Get
        Set(value As EnumScalesModel)
            _modelo = value
            ' This prints the number and then the member name; a value with no member, such as 99,
            ' prints its number twice ("Modelo: 99 99").
            lblModelo.Text = $"Modelo: {CInt(value)} {value}"
        End Set
    End Property

    Public Property SucursalCodigo As Integer
        Get
            Return _sucursalCodigo
        End Get
        Set(value As Integer)
            _sucursalCodigo = value
            ' Both branch setters redraw one label from both fields, so the code and the
            ' description may be set in either order.
            MostrarSucursal()
        End Set
    End Property

    Public Property SucursalDescripcion As String
        Get
            Return _sucursalDescripcion
        End Get
        Set(value As String)
            _sucursalDescripcion = value
            MostrarSucursal()
        End Set
    End Property

    ''' <summary>
    ''' There is no field: the checkbox holds the state, and setting a different value fires
    ''' CheckedChanged and so Habilitar_Change, just as a user click would.
    ''' </summary>
    Public Property Habilitado As Boolean
        Get
            Return chkHabilitado.Checked
        End Get
        Set(value As Boolean)
            chkHabilitado.Checked = value
        End Set
    End Property

    Public Property Ok As Boolean
        Get
            Return _ok
        End Get
        Set(value As Boolean)
            _ok = value
            lblEstado.Text = If(value, "Ok", "Error")
            lblEstado.ForeColor = If(value, Color.Green, Color.Red)
        End Set
    End Property

    ''' <summary>
    ''' Último error de la balanza; se ve como ayuda sobre el estado.
    ''' </summary>
    Public Property UltimoError As String
        Get
            Return _ultimoError
        End Get
        Set(value As String)
            _ultimoError = value
            ToolTip1.SetToolTip(lblEstado, value)
        End Set
    End Property

    ''' <summary>
    ''' For code 2 and "CENTRO" this shows "Sucursal: 2 - CENTRO".
    ''' </summary>
    Private Sub MostrarSucursal()
        lblSucursal.Text = $"Sucursal: {_sucursalCodigo} - {_sucursalDescripcion}"
    End Sub

    ''' <summary>
    ''' Habilita o deshabilita todos los controles de la tarjeta.
    ''' </summary>
    Public Sub HabilitarTodo(habilitar As Boolean)
        ' This walks only the card's direct children; controls nested inside them follow their
        ' container's Enabled state.
        For Each control As Control In Controls
            control.Enabled = habilitar
        Next
    End Sub

    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click
        RaiseEvent Eliminar_Click(Me)
    End Sub

    Private Sub chkHabilitado_CheckedChanged(sender As Object, e As EventArgs) Handles chkHabilitado.CheckedChanged
        RaiseEvent Habilitar_Change(Me)
    End Sub

    Private Sub btnVendedores_Click(sender As Object, e As EventArgs) Handles btnVendedores.Click
        RaiseEvent Vendedores_Click(Me)
    End Sub

    Private Sub btnDepartamentos_Click(sender As Object, e As EventArgs) Handles btnDepartamentos.Click
        RaiseEvent Departamentos_Click(Me)
    End Sub

    Private Sub btnGrupos_Click(sender As Object, e As EventArgs) Handles btnGrupos.Click
        RaiseEvent Grupos_Click(Me)
    End Sub

    Private Sub btnPlus_Click(sender As Object, e As EventArgs) Handles btnPlus.Click
        RaiseEvent Plus_Click(Me)
    End Sub

    Private Sub btnTeclas_Click(sender As Object, e As EventArgs) Handles btnTeclas.Click
        RaiseEvent Teclas_Click(Me)
    End Sub

    ''' <summary>
    ''' The picVales picture box raises the event named PictureBox_Click.
    ''' </summary>
    Private Sub picVales_Click(sender As Object, e As EventArgs) Handles picVales.Click
        RaiseEvent PictureBox_Click(Me)
    End Sub

    ''' <summary>
    ''' The IP, ID and branch labels answer double clicks, not single clicks.
    ''' </summary>
    Private Sub lblIp_DoubleClick(sender As Object, e As EventArgs) Handles lblIp.DoubleClick
        RaiseEvent Ip_DoubleClick(Me)
    End Sub

    Private Sub lblId_DoubleClick(sender As Object, e As EventArgs) Handles lblId.DoubleClick
        RaiseEvent Id_DoubleClick(Me)
    End Sub

    Private Sub lblSucursal_DoubleClick(sender As Object, e As EventArgs) Handles lblSucursal.DoubleClick
        RaiseEvent Sucursal_DoubleClick(Me)
    End Sub
End Class
