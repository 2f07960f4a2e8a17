Imports System.Net

''' <summary>
''' The scale-screen and PLU tests' scales (see Entorno): a Famadigi scale at 127.0.0.40, FTP scales at
''' 127.0.0.41 (model 3) and 127.0.0.42 (model 4), and 127.0.0.49 that answers as neither.
''' </summary>
Public Module ScreensAyudante

    Public ReadOnly Famadigi As IPAddress = IPAddress.Parse("127.0.0.40")
    Public ReadOnly Csv80 As IPAddress = IPAddress.Parse("127.0.0.41")
    Public ReadOnly Csv60 As IPAddress = IPAddress.Parse("127.0.0.42")
    ''' <summary>No memory folder and no FTP server: neither kind of scale answers here.</summary>
    Public ReadOnly Muda As IPAddress = IPAddress.Parse("127.0.0.49")

    ''' <summary>A value the database would not hold, put into a grid row (its loaded columns are read-only).</summary>
    Public Sub Cambiar(dgv As DataGridView, fila As Integer, columna As String, valor As Object)
        Dim tabla = CType(dgv.DataSource, DataTable)
        tabla.Columns(columna).ReadOnly = False
        tabla.Rows(fila)(columna) = valor
    End Sub

    Public Sub Ok(resultado As (Boolean, String), ip As IPAddress)
        Xunit.Assert.True(resultado.Item1, $"{ip}: {resultado.Item2}")
    End Sub

End Module
