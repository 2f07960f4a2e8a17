-- Sample rows for tries with the SQL Server stand-in (loaded after 003_AlveRa/db/schema.sql).
INSERT INTO priSucursales VALUES (1, 'Casa Matriz'), (2, 'Sucursal Norte');
INSERT INTO conUnidadNegocio VALUES (1, 'Carnes'), (2, 'Fiambreria');
INSERT INTO invBodega VALUES (1, 'Bodega Central'), (2, 'Bodega Norte');
INSERT INTO priParametrosUsuario VALUES ('ADMIN'), ('BALANZAS');
INSERT INTO VenVendedores VALUES (1, 'Juan Perez', 1), (2, 'Maria Soto', 1), (3, 'Pedro Rojas', 2);
INSERT INTO invDepartamentos VALUES (1, 'Carniceria'), (2, 'Fiambreria'), (3, 'Panaderia');
INSERT INTO invGrupos VALUES (1, 1, 'Vacuno'), (2, 1, 'Cerdo'), (3, 2, 'Quesos'), (4, 3, 'Pan');
INSERT INTO venTeclas VALUES (1, 'Plu', 101), (2, 'Plu', 102), (3, 'Seller', 1);
INSERT INTO invFamilias VALUES (1, 'Carnes'), (2, 'Lacteos');
INSERT INTO invSubFamilias VALUES (1, 1, 'Vacuno'), (1, 2, 'Cerdo'), (2, 1, 'Quesos');
INSERT INTO invArticulos VALUES
  (1001, 101, 'LOMO', 'Lomo liso', '2010100000000', 8, 20, '2024-05-02 10:30:00', 1, 1, 1, 1),
  (1002, 102, 'CHULETA', 'Chuleta de cerdo', '2010200000000', 8, 20, '2024-05-03 09:00:00', 1, 2, 2, 1),
  (1003, 103, 'GAUDA', 'Queso gauda 250 g', '7801234567897', 8, 0, '2024-05-04 12:00:00', 2, 1, 3, 0);
INSERT INTO venListasPrecios VALUES (1, 'Lista general'), (2, 'Lista mayorista');
INSERT INTO venListasPreciosDetalle VALUES (1, 1001, 12990), (1, 1002, 6490), (1, 1003, 2590.50),
  (2, 1001, 11990), (2, 1002, 5990), (2, 1003, 2390);
