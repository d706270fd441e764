-- Main database of the point of sale; its file name is the edition the program reads.
CREATE TABLE APLICACION (CODIGO TEXT, TRADUCCION TEXT);
INSERT INTO APLICACION VALUES ('XENO', 'Precios');

CREATE TABLE TRADUCCIONES (FORMULARIO TEXT, CONTROL TEXT, TEXTO TEXT);
INSERT INTO TRADUCCIONES VALUES ('frm_Precios', 'lblTitulo', 'Cambio de precios');
INSERT INTO TRADUCCIONES VALUES ('frm_Precios', 'cmdAceptar', 'Aplicar');

CREATE TABLE TTIP (NTIP INTEGER, TDEF INTEGER);
INSERT INTO TTIP VALUES (1, 1);
CREATE TABLE TDEC (NDEC INTEGER, TNAC INTEGER, SNAC TEXT);
INSERT INTO TDEC VALUES (2, 1, 'EUR');
CREATE TABLE TAUT (CAUT TEXT, LORD INTEGER);
INSERT INTO TAUT VALUES ('D1P1', 5);

CREATE TABLE TEMP (CPRO INTEGER, NPRO TEXT, DESPRO TEXT, FOTOART TEXT, RUTAFTO TEXT, CCOL TEXT);
INSERT INTO TEMP VALUES (1, 'Bebidas Norte', 'Refrescos y aguas', '', '', '-16744448');
INSERT INTO TEMP VALUES (2, 'Lácteos Sur', 'Leche y quesos', '', '', '');
INSERT INTO TEMP VALUES (3, 'Panadería Centro', 'Pan y bollería', '', '', '');

CREATE TABLE articulos (plu INTEGER, descripcion TEXT, proveedor INTEGER, ptecostesiniva REAL, ptevtasiniva REAL, nmargen REAL, ncostesiniva REAL, nventasiniva REAL);
INSERT INTO articulos VALUES (1, 'Agua 1,5 l', 1, 0.25, 0.50, 50, 0.25, 0.50);
INSERT INTO articulos VALUES (2, 'Refresco cola', 1, 0.55, 1.10, 45, 0.55, 1.10);
INSERT INTO articulos VALUES (3, 'Leche entera', 2, 0.70, 1.05, 33, 0.70, 1.05);
INSERT INTO articulos VALUES (4, 'Barra de pan', 3, 0.30, 0.85, 65, 0.30, 0.85);

CREATE TABLE impuestos (impuesto REAL);
INSERT INTO impuestos VALUES (4);
INSERT INTO impuestos VALUES (10);
INSERT INTO impuestos VALUES (21);

CREATE TABLE ventas (imp1 REAL, nimp1 INTEGER, ImporteImp1 REAL, Pvp REAL, ImportePotencia REAL, imp2 REAL, nimp2 INTEGER, ImporteImp2 REAL, ImportePotenciaTRP REAL,
  iva1 REAL, nIva1 INTEGER, ImporteIva1 REAL, iva2 REAL, nIva2 INTEGER, ImporteIva2 REAL);
INSERT INTO ventas VALUES (21, 1, 2.10, 12.10, 10, 10, 2, 1.00, 5, 21, 1, 2.10, 10, 2, 1.00);
INSERT INTO ventas VALUES (21, 1, 4.20, 24.20, 20, 4, 3, 0.40, 2, 21, 1, 4.20, 4, 3, 0.40);
INSERT INTO ventas VALUES (10, 2, 1.50, 16.50, 15, 21, 1, 3.15, 7, 10, 2, 1.50, 21, 1, 3.15);

CREATE TABLE TIposIva (Porc_Iva REAL, Descripcion TEXT);
INSERT INTO TIposIva VALUES (4, 'Superreducido');
INSERT INTO TIposIva VALUES (10, 'Reducido');
INSERT INTO TIposIva VALUES (21, 'General');
CREATE TABLE FacturaLinea (Factura INTEGER, Porc_Iva REAL);
INSERT INTO FacturaLinea VALUES (1, 21);
INSERT INTO FacturaLinea VALUES (1, 10);
CREATE TABLE FacturaticketLinea (Ticket INTEGER, Porc_Iva REAL);
INSERT INTO FacturaticketLinea VALUES (1, 21);
INSERT INTO FacturaticketLinea VALUES (2, 4);

CREATE TABLE GeneracionesIncrementales (NumeroRegeneracion TEXT, FechaGeneracion TEXT);
INSERT INTO GeneracionesIncrementales VALUES ('', '2026-12-01');
