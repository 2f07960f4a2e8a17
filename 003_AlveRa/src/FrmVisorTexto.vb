Public Class FrmVisorTexto
    Sub New(titulo As String, subtitulo As String, contenido As String)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Title and subtitle are shown uppercased; a Nothing argument throws here.
        lblTitulo.Text = titulo.ToUpper
        lblSubtitulo.Text = subtitulo.ToUpper
        RichTextBox1.Text = contenido
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

End Class
