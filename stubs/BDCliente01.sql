-- Sample database for runs and tests, in the SQLite form of the Access engine stand-in
-- (stubs/OleDb). Make it beside Otros.exe with: sqlite3 BDCliente01.mdb < BDCliente01.sql
-- Dates are stored as 'yyyy-MM-dd' text, relative to the day it is made.
CREATE TABLE RaltazaConfigAmpliacion (ConfigURA TEXT, NombreCertificado TEXT, ClaveCertificado TEXT);
INSERT INTO RaltazaConfigAmpliacion VALUES ('Activado', NULL, NULL);
CREATE TABLE RaltazaConfigTicketBAI (NombreCertificado TEXT, ClaveCertificado TEXT);
CREATE TABLE RaltazaEnvioFactura (NumFacturacion INTEGER);
INSERT INTO RaltazaEnvioFactura VALUES (1), (2);
CREATE TABLE cabeceras (Numfactura INTEGER);
INSERT INTO cabeceras VALUES (1), (2);
CREATE TABLE lineas (numfactura INTEGER, idlineas INTEGER, baselinea DOUBLE, ivalinea DOUBLE, dtolinea DOUBLE, rglinea DOUBLE, ImpuestoLinea DOUBLE, LineaProducto INTEGER);
INSERT INTO lineas VALUES (1, 1, 100, 21, 10, 0, 18.9, 1), (2, 1, 200, 21, 0, 0, 0, 2), (3, 1, 121, 21, 0, 0, 0, 3);
CREATE TABLE Historificacion (NumFacturacion INTEGER);
INSERT INTO Historificacion VALUES (1), (2);
CREATE TABLE cabeceraslineas (CabIdFacturacion INTEGER);
INSERT INTO cabeceraslineas VALUES (1), (2);
CREATE TABLE Facturacion (NumFacturacion INTEGER, TotalIva DOUBLE, TotalBase DOUBLE, TotalImpacum DOUBLE, FechaFacturacion DATETIME, IncluidoIVA BIT);
INSERT INTO Facturacion VALUES (1, 18.9, 100, 100, date('now', '-90 days'), 0), (2, 0, 200, 0, date('now', '-5 days'), 0), (3, 0, 121, 121, date('now', '-3 days'), 1);
CREATE TABLE abonos (numabono INTEGER, Descripcion TEXT, NumAbonoTpv INTEGER, Borrado TEXT);
INSERT INTO abonos VALUES (1, 'Entrada TPV', 0, 'N'), (2, '-1', 5, 'N'), (3, '-1', 1, 'N');
CREATE TABLE Moviminetos (NumMovimiento INTEGER, idabono INTEGER);
INSERT INTO Moviminetos VALUES (10, 1), (11, 2);
CREATE TABLE LineasMovimientos (NumMovimiento INTEGER, numabono INTEGER);
INSERT INTO LineasMovimientos VALUES (10, 2), (10, 0), (11, 3);
CREATE TABLE RaltazaTarjetaAsientoContable (idmovimiento INTEGER, idasiento INTEGER);
INSERT INTO RaltazaTarjetaAsientoContable VALUES (2, 10), (3, 11);
CREATE TABLE RaltazaLOG (Document INTEGER, idOperacion INTEGER);
INSERT INTO RaltazaLOG VALUES (2, 10), (3, 11);
