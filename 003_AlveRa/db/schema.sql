-- AlveRa: the ERP database tables (SQL Server, catalog ERP) the program reads and writes; plain SQL that SQLite also runs (stubs/SqlServer loads it at start).

-- Lookups of FrmParametros, FrmMenuPrincipal and FrmVendedores (given SQL).
CREATE TABLE priSucursales (codsuc INT NOT NULL PRIMARY KEY, nomsuc VARCHAR(60) NOT NULL);
CREATE TABLE conUnidadNegocio (idUniNeg INT NOT NULL PRIMARY KEY, descripcion VARCHAR(60) NOT NULL);
CREATE TABLE invBodega (codbod INT NOT NULL PRIMARY KEY, nombod VARCHAR(60) NOT NULL);
CREATE TABLE priParametrosUsuario (LOGIN VARCHAR(30) NOT NULL PRIMARY KEY);
CREATE TABLE VenVendedores (codven INT NOT NULL PRIMARY KEY, nomven VARCHAR(60) NOT NULL, codloc INT NOT NULL);

-- Scale screens: departments (1-96), groups (1-99), keys (1-56; tipo 'Plu' or 'Seller', valor = PLU or seller number).
CREATE TABLE invDepartamentos (coddep INT NOT NULL PRIMARY KEY, nomdep VARCHAR(60) NOT NULL);
CREATE TABLE invGrupos (codgru INT NOT NULL PRIMARY KEY, coddep INT NOT NULL, nomgru VARCHAR(60) NOT NULL);
CREATE TABLE venTeclas (nrotec INT NOT NULL PRIMARY KEY, tipo VARCHAR(10) NOT NULL, valor INT NOT NULL);

-- Articles (codalt = PLU; codbarType = EvteTia.EnumCodeBarFormat 8/10/5; EAN = barcode flag digits, e.g. 20),
-- families, sub-families and price lists. FrmPlus's grid reads:
--   SELECT a.codalt, a.codbus, a.nomart, a.codbar, a.codbarType, a.EAN, a.fecmod, a.codfam, f.nomfam, a.codsub, s.nomsub,
--          a.codGrupo, a.pesable, d.valorBruto1
--   FROM invArticulos a JOIN invFamilias f ON f.codfam = a.codfam
--   JOIN invSubFamilias s ON s.codfam = a.codfam AND s.codsub = a.codsub
--   JOIN venListasPreciosDetalle d ON d.codart = a.codart WHERE d.codlis = @codlis
CREATE TABLE invFamilias (codfam INT NOT NULL PRIMARY KEY, nomfam VARCHAR(60) NOT NULL);
CREATE TABLE invSubFamilias (codfam INT NOT NULL, codsub INT NOT NULL, nomsub VARCHAR(60) NOT NULL, PRIMARY KEY (codfam, codsub));
CREATE TABLE invArticulos (codart INT NOT NULL PRIMARY KEY, codalt INT NOT NULL, codbus VARCHAR(20) NOT NULL, nomart VARCHAR(60) NOT NULL,
  codbar VARCHAR(13) NOT NULL, codbarType INT NOT NULL, EAN INT NOT NULL, fecmod DATETIME NOT NULL, codfam INT NOT NULL, codsub INT NOT NULL,
  codGrupo INT NOT NULL, pesable BIT NOT NULL);
-- Days to expiry of an article's label (no row or 0: no expiry); FrmPlus picks the PLU kind with it.
CREATE TABLE invArticulosVencimiento (codart INT NOT NULL PRIMARY KEY, diasVencimiento INT NOT NULL);
CREATE TABLE venListasPrecios (codlis INT NOT NULL PRIMARY KEY, nomlis VARCHAR(60) NOT NULL);
CREATE TABLE venListasPreciosDetalle (codlis INT NOT NULL, codart INT NOT NULL, valorBruto1 DECIMAL(18,2) NOT NULL, PRIMARY KEY (codlis, codart));

-- Scales saved per login (PersistenciaMsSql): one row per scale, datos = the serialized scale.
CREATE TABLE priBalanzasUsuario (LOGIN VARCHAR(30) NOT NULL, orden INT NOT NULL, datos VARCHAR(4000) NOT NULL, PRIMARY KEY (LOGIN, orden));

-- Order notes made by sp_pvtValesNpInsAutoBloqueante from a scale voucher: header, lines, voucher (one per codloc + idBalanza + nroVale).
CREATE TABLE venNotasPedido (nronp INT NOT NULL PRIMARY KEY, loging VARCHAR(30) NOT NULL, fecha_ingreso DATETIME NOT NULL,
  fecha_termino DATETIME NOT NULL, fecha_validez DATETIME NOT NULL, fecha_vale DATETIME NOT NULL, cantidad DECIMAL(18,3) NOT NULL,
  total DECIMAL(18,2) NOT NULL, vendedor INT NOT NULL, codloc INT NOT NULL, codbod INT NOT NULL, unineg INT NOT NULL, balanza INT NOT NULL,
  vale BIGINT NOT NULL);
CREATE TABLE venNotasPedidoDetalle (nronp INT NOT NULL, numlin INT NOT NULL, plu VARCHAR(20) NOT NULL, cantidad DECIMAL(18,3) NOT NULL,
  peso DECIMAL(18,3) NOT NULL, precio DECIMAL(18,2) NOT NULL, PRIMARY KEY (nronp, numlin));
CREATE TABLE venValesBalanza (codloc BIGINT NOT NULL, idBalanza VARCHAR(10) NOT NULL, nroVale BIGINT NOT NULL, fechaVale DATETIME NOT NULL,
  monto DECIMAL(18,2) NOT NULL, codBarra VARCHAR(20) NOT NULL, loging VARCHAR(30) NOT NULL, nronp INT NOT NULL,
  PRIMARY KEY (codloc, idBalanza, nroVale));
