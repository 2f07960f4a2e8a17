Imports System.Net
Imports AlveRa

''' <summary>
''' Lo que comparten las pruebas del menú: ajustes, el menú abierto y quien contesta los diálogos
''' modales que abre (el Timer corre dentro del bucle del diálogo).
''' </summary>
Public Module MenuAyudante

    Friend ReadOnly Property Ajustes As AlveRa.My.MySettings
        Get
            Return AlveRa.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' Abre el menú con esas balanzas guardadas (como las deja PersistenciaLocal) y esa cadena de conexión.
    ''' </summary>
    Public Function NuevoMenu(cadena As String, ParamArray balanzas As ScaleControl()) As FrmMenuPrincipal
        Dim errorMsg As String = ""
        Ajustes.BalanzasSerializadas = ""
        If balanzas.Length > 0 Then Call New PersistenciaLocal(New ScaleControlSerializer).GuardarBalanzas(balanzas.ToList, errorMsg)
        Ajustes.CadenaConexion = cadena
        Ajustes.InicioAutomatico = False
        Return AbrirMenu()
    End Function

    Private vigilante As Timer

    Public Function AbrirMenu() As FrmMenuPrincipal
        ' A dialog nobody answers is closed after 30 to 60 s, so a failing test fails instead of hanging.
        If vigilante Is Nothing Then
            Dim vistos As New HashSet(Of Form)
            vigilante = New Timer With {.Interval = 30000}
            AddHandler vigilante.Tick, Sub()
                                           For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList
                                               If Not vistos.Add(f) Then f.Close()
                                           Next
                                       End Sub
            vigilante.Start()
        End If
        ' Un menú de una prueba anterior sigue suscrito a MasterLog y ya no puede mostrar nada.
        GetType(MasterLog).GetField("NotificacionesEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Dim menu As New FrmMenuPrincipal
        menu.Show()
        Application.DoEvents()
        Return menu
    End Function

    Public Function Balanza(ip As String, id As String, sucursal As Integer, Optional descripcion As String = "CENTRO") As ScaleControl
        Return New ScaleControl With {.Ip = IPAddress.Parse(ip), .IdBalanza = id, .Modelo = ObriTor.EnumScalesModel.DI_15p,
                                      .SucursalCodigo = sucursal, .SucursalDescripcion = descripcion}
    End Function

    ''' <summary>
    ''' Contesta, en orden y una vez cada uno, los diálogos que se abran; cada respuesta recibe el formulario.
    ''' Un diálogo anidado (que abre una respuesta) necesita su propio Responder: el Timer no se repite dentro de su Tick.
    ''' </summary>
    Public Sub Responder(ParamArray respuestas As Action(Of Form)())
        Dim pendientes As New Queue(Of Action(Of Form))(respuestas)
        Dim contestados As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   If pendientes.Count = 0 Then timer.Stop() : Return
                                   Dim dialogo = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If dialogo Is Nothing OrElse Not contestados.Add(dialogo) Then Return
                                   pendientes.Dequeue()(dialogo)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Escribe en el primer cuadro de texto editable del diálogo (InputBox, nombre de archivo) y pulsa el botón.
    ''' </summary>
    Public Function Escribir(texto As String, boton As String) As Action(Of Form)
        Return Sub(f)
                   Dim controles = Todos(f)
                   If texto IsNot Nothing Then controles.First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = texto
                   controles.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = boton).PerformClick()
               End Sub
    End Function

    Public Function Pulsar(boton As String) As Action(Of Form)
        Return Escribir(Nothing, boton)
    End Function

    ''' <summary>
    ''' Espera, atendiendo la ventana, hasta que se cumpla la condición o pasen los segundos.
    ''' </summary>
    Public Function Esperar(condicion As Func(Of Boolean), segundos As Integer) As Boolean
        Dim limite = Now.AddSeconds(segundos)
        Do Until condicion() OrElse Now > limite
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condicion()
    End Function

    ''' <summary>
    ''' Levanta un evento de un control como lo haría el usuario (OnDoubleClick, OnKeyDown...).
    ''' </summary>
    Public Sub Disparar(control As Control, metodo As String, Optional e As EventArgs = Nothing)
        GetType(Control).GetMethod(metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {If(e, EventArgs.Empty)})
    End Sub

    Public Function Todos(control As Control) As List(Of Control)
        Dim lista As New List(Of Control)
        For Each hijo As Control In control.Controls
            lista.Add(hijo)
            lista.AddRange(Todos(hijo))
        Next
        Return lista
    End Function

End Module
