using System;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace LibTests
{
    /// <summary>Builds and starts stubs/SqlServer on 127.0.0.1:14330 (schema + sample rows) for the tests.</summary>
    public class SqlStandInFixture : IDisposable
    {
        public const string Cadena = "Data Source= 127.0.0.1,14330;Min Pool Size=0;Max Pool Size=10024;Pooling=true;Initial Catalog=ERP;Persist Security Info=False;User ID=sa;Password=alvera;Connect Timeout = 4";
        readonly Process server;

        public SqlStandInFixture()
        {
            var root = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(root, "AlveRa.sln"))) root = Path.GetDirectoryName(root.TrimEnd('/'));
            var project = Path.Combine(root, "stubs", "SqlServer");
            var output = Path.Combine(Path.GetTempPath(), "alvera-sqlserver");
            Run("build \"" + project + "\" -o \"" + output + "\"", root).WaitForExit();
            server = Run("\"" + Path.Combine(output, "SqlServer.dll") + "\" --port 14330 --schema 003_AlveRa/db/schema.sql --data stubs/SqlServer/sample.sql", root);
            var line = server.StandardOutput.ReadLine();
            Assert.Contains("listening", line ?? "(server ended)");
        }

        static Process Run(string args, string dir)
        {
            var info = new ProcessStartInfo("dotnet", args) { WorkingDirectory = dir, UseShellExecute = false, RedirectStandardOutput = true };
            foreach (var name in new[] { "MSBuildExtensionsPath", "MSBuildSDKsPath", "MSBUILD_EXE_PATH", "DOTNET_HOST_PATH" }) info.EnvironmentVariables.Remove(name);
            return Process.Start(info);
        }

        public void Dispose() { server.Kill(); server.WaitForExit(); }
    }

    public class SqlStandInTests : IClassFixture<SqlStandInFixture>
    {
        // The connection check of Utiles.ValidarConexion: Open and Close, a wrong password fails.
        [Fact]
        public void SqlStandIn_Connect_ChecksPassword()
        {
            using (var conn = new SqlConnection(SqlStandInFixture.Cadena)) { conn.Open(); conn.Close(); }
            var wrong = SqlStandInFixture.Cadena.Replace("Password=alvera", "Password=otra");
            Assert.Contains("Login failed", Assert.Throws<SqlException>(() => new SqlConnection(wrong).Open()).Message);
        }

        // Lookups as FrmVendedores runs them (batch and parameterized), and a SQL error raised as SqlException.
        [Fact]
        public void SqlStandIn_Queries_ReturnTypedRows()
        {
            using (var conn = new SqlConnection(SqlStandInFixture.Cadena))
            {
                conn.Open();
                var sucursales = new DataTable();
                sucursales.Load(new SqlCommand("SELECT '0' AS  codsuc,'(TODAS)' as nomsuc UNION ALL SELECT codsuc,nomsuc FROM priSucursales ORDER BY nomsuc", conn).ExecuteReader());
                Assert.Equal(3, sucursales.Rows.Count);
                Assert.Equal(typeof(int), sucursales.Columns["codsuc"].DataType);

                var cmd = new SqlCommand("SELECT codven, UPPER(nomven) as nomven, GETDATE() AS hoy FROM VenVendedores WHERE codloc = @codloc AND nomven LIKE @filtro ORDER BY codven", conn);
                cmd.Parameters.AddWithValue("@codloc", 1);
                cmd.Parameters.AddWithValue("@filtro", "%a%");
                var vendedores = new DataTable();
                vendedores.Load(cmd.ExecuteReader());
                Assert.Equal(new object[] { 1, "JUAN PEREZ" }, new[] { vendedores.Rows[0]["codven"], vendedores.Rows[0]["nomven"] });
                Assert.Equal(2, vendedores.Rows.Count);
                Assert.Equal(DateTime.Today, ((DateTime)vendedores.Rows[0]["hoy"]).Date);

                var precio = new SqlCommand("SELECT valorBruto1 FROM venListasPreciosDetalle WHERE codlis = 1 AND codart = 1003", conn).ExecuteScalar();
                Assert.Equal(2590.50m, precio);

                Assert.Throws<SqlException>(() => new SqlCommand("SELECT * FROM noExiste", conn).ExecuteReader());
            }
        }

        // sp_pvtValesNpInsAutoBloqueante as ValesPeldarexGestorBd calls it: a new NP number, then 0 for the same voucher.
        [Fact]
        public void SqlStandIn_ValesProcedure_CreatesNpOnce()
        {
            Assert.True(CrearNotaPedido(7, 37) > 0);
            Assert.Equal(0, CrearNotaPedido(7, 37));
            using (var conn = new SqlConnection(SqlStandInFixture.Cadena))
            {
                conn.Open();
                var cmd = new SqlCommand("SELECT COUNT(*) FROM venNotasPedidoDetalle d JOIN venNotasPedido n ON n.nronp = d.nronp WHERE n.balanza = @balanza AND n.vale = @vale", conn);
                cmd.Parameters.AddWithValue("@balanza", 7);
                cmd.Parameters.AddWithValue("@vale", 37L);
                Assert.Equal(2, cmd.ExecuteScalar());
            }
        }

        static int CrearNotaPedido(int idBalanza, long nroVale)
        {
            var vale = new DataTable("vale");
            foreach (var (name, type) in new[] { ("nroVale", typeof(long)), ("fechaVale", typeof(DateTime)), ("monto", typeof(decimal)), ("codloc", typeof(long)), ("idBalanza", typeof(string)), ("codBarra", typeof(string)), ("loging", typeof(string)) })
                vale.Columns.Add(name, type);
            vale.Rows.Add(nroVale, DateTime.Now, 4590m, 1L, idBalanza.ToString(), "7003700459001", "ADMIN");
            var encabezado = new DataTable("encabezado");
            foreach (var (name, type) in new[] { ("loging", typeof(string)), ("fecha_ingreso", typeof(DateTime)), ("fecha_termino", typeof(DateTime)), ("fecha_validez", typeof(DateTime)), ("fecha_vale", typeof(DateTime)), ("cantidad", typeof(decimal)), ("total", typeof(decimal)), ("vendedor", typeof(int)), ("codloc", typeof(int)), ("codbod", typeof(int)), ("unineg", typeof(int)), ("balanza", typeof(int)), ("vale", typeof(long)) })
                encabezado.Columns.Add(name, type);
            encabezado.Rows.Add("ADMIN", DateTime.Now, DateTime.Now, DateTime.Now, DateTime.Now, 1.25m, 4590m, 1, 1, 1, 1, idBalanza, nroVale);
            var detalles = new DataTable("detalles");
            foreach (var (name, type) in new[] { ("numlin", typeof(int)), ("plu", typeof(string)), ("cantidad", typeof(decimal)), ("peso", typeof(decimal)), ("precio", typeof(decimal)) })
                detalles.Columns.Add(name, type);
            detalles.Rows.Add(1, "101", 1m, 0.25m, 12990m);
            detalles.Rows.Add(2, "103", 1m, 0m, 2590.5m);

            using (var conexion = new SqlConnection(SqlStandInFixture.Cadena))
            using (var comando = new SqlCommand("sp_pvtValesNpInsAutoBloqueante") { CommandType = CommandType.StoredProcedure, Connection = conexion })
            {
                comando.Parameters.AddWithValue("@encabezado", encabezado);
                comando.Parameters.AddWithValue("@detalles", detalles);
                comando.Parameters.AddWithValue("@vale", vale);
                conexion.Open();
                return (int)comando.ExecuteScalarAsync().Result;
            }
        }
    }
}
