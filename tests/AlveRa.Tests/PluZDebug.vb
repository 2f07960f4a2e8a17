Imports Xunit
Imports AlveRa
Public Class PluZDebug
    Implements IClassFixture(Of PluEntorno)
    <Fact>
    Public Sub PluDbg()
        AlveRa.My.MySettings.Default.CadenaConexion = "Data Source=127.0.0.1,14359;Initial Catalog=ERP;User ID=sa;Password=alvera;Pooling=false;Connect Timeout=4"
        Dim f1 As New FrmPlus(PluEntorno.Conexion, PluEntorno.Famadigi, PluEntorno.Modelo(PluEntorno.Famadigi), "", "", New EvteTia.Plu, New BraleNo.Plu80, New BraleNo.Plu60)
        f1.Show()
        Dim t As New Timer With {.Interval = 500}
        Dim fila = 0
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is PeldarexAyudantes.AyuUniversal1 Then
                                       Dim g = f.Controls.OfType(Of DataGridView).First
                                       g.CurrentCell = g.Rows(Math.Min(fila, g.Rows.Count - 1)).Cells(0)
                                       f.GetType.GetMethod("Elegir", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                                   End If
                               Next
                           End Sub
        t.Start()
        Dim log = ""
        f1.txtSubFamiliaCodigo.GetType.GetMethod("OnButtonCustomClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f1.txtSubFamiliaCodigo, {EventArgs.Empty})
        log &= $"sub: {f1.txtFamiliaCodigo.Text}|{f1.TxtFamiliaDescripcion.Text}|{f1.txtSubFamiliaCodigo.Text}|{f1.txtSubFamiliaDescripcion.Text}" & vbLf
        f1.cmbArticuloTipoBusqueda.SelectedIndex = 3 : fila = 2
        f1.txtArticuloCodigo.GetType.GetMethod("OnButtonCustomClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f1.txtArticuloCodigo, {EventArgs.Empty})
        log &= $"art: {f1.txtArticuloCodigo.Text}" & vbLf
        f1.btnFiltrosExactos.PerformClick()
        log &= $"rows: {f1.dgvDetalle.Rows.Count}" & vbLf
        f1.txtFamiliaCodigo.GetType.GetMethod("OnButtonCustom2Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f1.txtFamiliaCodigo, {EventArgs.Empty})
        log &= $"clear: [{f1.txtFamiliaCodigo.Text}]" & vbLf
        t.Stop()
        f1.Close()
        IO.File.WriteAllText("/tmp/plu_dbg.txt", log)
    End Sub
End Class
