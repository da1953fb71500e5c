-- BrinoLix: the database (tables, saved queries and the rows the first start needs).
-- Run by the sqlite3 shell as it is: sqlite3 BrinoLix.accdb < BrinoLix.sql
-- Dates are stored as text 'yyyy-MM-dd HH:mm:ss'; Yes/No as 0/1.

-- ---------------------------------------------------------------------------------------------
-- Configuration
-- ---------------------------------------------------------------------------------------------

CREATE TABLE CONFI_VERTICAL (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GRUPO TEXT COLLATE NOCASE,
    CLAVE TEXT COLLATE NOCASE NOT NULL UNIQUE,
    VALOR1 TEXT,
    VALOR2 TEXT,
    COMENTARIO TEXT,
    TIPO TEXT,
    POR_DEFECTO TEXT
);

CREATE TABLE CONFI_HORIZONTAL (
    Estacion INTEGER PRIMARY KEY,
    NombrePC TEXT COLLATE NOCASE NOT NULL DEFAULT 'LIBRE',
    ImpresoraDocumentos TEXT,
    ImpresoraTickets TEXT,
    ID_TPV INTEGER DEFAULT 1,
    Servidor BIT NOT NULL DEFAULT 0,
    SesionIniciada BIT NOT NULL DEFAULT 0
);

CREATE TABLE TPVS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Descripcion TEXT,
    Fondo SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE OPERARIOS (
    Id INTEGER PRIMARY KEY,
    Nombre TEXT COLLATE NOCASE NOT NULL DEFAULT 'LIBRE',
    Nivel INTEGER NOT NULL DEFAULT 1,
    Clave TEXT NOT NULL DEFAULT '',
    PorComision INTEGER NOT NULL DEFAULT 0,
    Acceso BIT NOT NULL DEFAULT 0,
    Activo BIT NOT NULL DEFAULT 0,
    FechaClave DATETIME,
    IncentivarVenta BIT NOT NULL DEFAULT 0,
    IdUsuarioAppVinculada INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE CONTADORES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Documento TEXT COLLATE NOCASE NOT NULL UNIQUE,
    Numero INTEGER NOT NULL DEFAULT 0,
    NumerosLibres TEXT NOT NULL DEFAULT ''
);

CREATE TABLE FORMAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Forma TEXT NOT NULL
);

CREATE TABLE FAMILIAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Descripcion TEXT NOT NULL
);

CREATE TABLE SUBFAMILIAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdFamilia INTEGER NOT NULL DEFAULT 1,
    Descripcion TEXT NOT NULL
);

CREATE TABLE ALMACENES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Descripcion TEXT NOT NULL
);

CREATE TABLE IMPUESTOS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Valor SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE GESTION_DOCUMENTAL_TIPOS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Tipo TEXT NOT NULL
);

-- ---------------------------------------------------------------------------------------------
-- Customers, suppliers
-- ---------------------------------------------------------------------------------------------

CREATE TABLE CLIENTES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Nif TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    NombreRazon TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    NombreComercial TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Telefono TEXT NOT NULL DEFAULT '',
    Movil TEXT NOT NULL DEFAULT '',
    Direccion TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Localidad TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Postal TEXT NOT NULL DEFAULT '',
    Provincia TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Correo TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    FormaPago INTEGER NOT NULL DEFAULT 1,
    Observaciones TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    FechaAlta DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    FechaModificacion DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    Activo BIT NOT NULL DEFAULT 1,
    TitularExtra TEXT NOT NULL DEFAULT '',
    TipoPVP INTEGER NOT NULL DEFAULT 1,
    Descuento SINGLE NOT NULL DEFAULT 0,
    Alerta TEXT NOT NULL DEFAULT '',
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    AnticipoDebe SINGLE NOT NULL DEFAULT 0,
    AnticipoHaber SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE PROVEEDORES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Nif TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    NombreRazon TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    NombreComercial TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Telefono TEXT NOT NULL DEFAULT '',
    Movil TEXT NOT NULL DEFAULT '',
    Direccion TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Localidad TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Postal TEXT NOT NULL DEFAULT '',
    Provincia TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Correo TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Usuario TEXT NOT NULL DEFAULT '',
    Clave TEXT NOT NULL DEFAULT '',
    FormaCobro INTEGER NOT NULL DEFAULT 1,
    Observaciones TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    FechaAlta DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    FechaModificacion DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    Activo BIT NOT NULL DEFAULT 1,
    Alerta TEXT NOT NULL DEFAULT '',
    Web TEXT NOT NULL DEFAULT '',
    IdUsuario INTEGER NOT NULL DEFAULT 1
);

-- ---------------------------------------------------------------------------------------------
-- Articles
-- ---------------------------------------------------------------------------------------------

CREATE TABLE ALMACEN (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Codigo TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    IdAlmacen INTEGER NOT NULL DEFAULT 1,
    Descripcion TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Stock SINGLE NOT NULL DEFAULT 0,
    IdFamilia INTEGER NOT NULL DEFAULT 1,
    IdSubFamilia INTEGER NOT NULL DEFAULT 1,
    PVP1 SINGLE NOT NULL DEFAULT 0,
    PVP2 SINGLE NOT NULL DEFAULT 0,
    PVP3 SINGLE NOT NULL DEFAULT 0,
    PVP4 SINGLE NOT NULL DEFAULT 0,
    PC SINGLE NOT NULL DEFAULT 0,
    IgicVenta SINGLE NOT NULL DEFAULT 0,
    IgicCompra SINGLE NOT NULL DEFAULT 0,
    Detalles TEXT,
    Ubicacion TEXT,
    FechaModificacion DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    Imagen TEXT,
    Web TEXT,
    Obsoleto BIT NOT NULL DEFAULT 0,
    Similares TEXT COLLATE NOCASE,
    UltimoProveedor TEXT,
    ControlStock BIT NOT NULL DEFAULT 0,
    StockMinimo INTEGER NOT NULL DEFAULT 0,
    ComisionVenta SINGLE DEFAULT 0,
    Tipo INTEGER NOT NULL DEFAULT 0,
    FechaUltimaCompra DATETIME,
    NumDocUltimaCompra TEXT,
    IdUltimaCompra INTEGER
);

CREATE TABLE CODIGOS_BARRA (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdArticulo INTEGER NOT NULL,
    Codigo TEXT COLLATE NOCASE NOT NULL
);

CREATE TABLE COMPUESTOS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdCompuesto INTEGER NOT NULL,
    IdArticulo INTEGER NOT NULL,
    Cantidad SINGLE NOT NULL DEFAULT 1
);

CREATE TABLE REFERENCIAS_PROVEEDOR (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdArticulo INTEGER NOT NULL,
    IdProveedor INTEGER NOT NULL,
    Referencia TEXT COLLATE NOCASE NOT NULL
);

-- ---------------------------------------------------------------------------------------------
-- Documents: quotes, delivery notes, invoices, purchases
-- ---------------------------------------------------------------------------------------------

CREATE TABLE D_PRESUPUESTOS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Anyo TEXT NOT NULL DEFAULT '',
    NumDocumento TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Fecha DATETIME,
    IdCliente INTEGER NOT NULL DEFAULT 1,
    Cliente TEXT NOT NULL DEFAULT '',
    NotasPrivadas TEXT NOT NULL DEFAULT '',
    NotasPublicas TEXT NOT NULL DEFAULT '',
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    Concepto TEXT NOT NULL DEFAULT '',
    Total SINGLE NOT NULL DEFAULT 0,
    PorDescuento SINGLE NOT NULL DEFAULT 0,
    PorRetencion SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE D_PRESUPUESTOS_LINEAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdDocumento INTEGER NOT NULL,
    IdArticulo INTEGER NOT NULL DEFAULT 0,
    Codigo TEXT NOT NULL DEFAULT '',
    Concepto TEXT NOT NULL DEFAULT '',
    Cantidad SINGLE NOT NULL DEFAULT 0,
    PC SINGLE NOT NULL DEFAULT 0,
    PVP SINGLE NOT NULL DEFAULT 0,
    Descuento SINGLE NOT NULL DEFAULT 0,
    Impuesto SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0,
    Detalles TEXT NOT NULL DEFAULT ''
);

CREATE TABLE D_ALBARANES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Anyo TEXT NOT NULL DEFAULT '',
    NumDocumento TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Fecha DATETIME,
    IdCliente INTEGER NOT NULL DEFAULT 1,
    Cliente TEXT NOT NULL DEFAULT '',
    NotasPrivadas TEXT NOT NULL DEFAULT '',
    NotasPublicas TEXT NOT NULL DEFAULT '',
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    Concepto TEXT NOT NULL DEFAULT '',
    Total SINGLE NOT NULL DEFAULT 0,
    PorDescuento SINGLE NOT NULL DEFAULT 0,
    PorRetencion SINGLE NOT NULL DEFAULT 0,
    IdFactura INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE D_ALBARANES_LINEAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdDocumento INTEGER NOT NULL,
    IdArticulo INTEGER NOT NULL DEFAULT 0,
    Codigo TEXT NOT NULL DEFAULT '',
    Concepto TEXT NOT NULL DEFAULT '',
    Cantidad SINGLE NOT NULL DEFAULT 0,
    PC SINGLE NOT NULL DEFAULT 0,
    PVP SINGLE NOT NULL DEFAULT 0,
    Descuento SINGLE NOT NULL DEFAULT 0,
    Impuesto SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0,
    Detalles TEXT NOT NULL DEFAULT ''
);

CREATE TABLE D_FACTURAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Anyo TEXT NOT NULL DEFAULT '',
    NumDocumento TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    NumFactura TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Fecha DATETIME,
    IdCliente INTEGER NOT NULL DEFAULT 0,
    Cliente TEXT NOT NULL DEFAULT '',
    NotasPrivadas TEXT NOT NULL DEFAULT '',
    NotasPublicas TEXT NOT NULL DEFAULT '',
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    Concepto TEXT NOT NULL DEFAULT '',
    Total SINGLE NOT NULL DEFAULT 0,
    Pendiente SINGLE NOT NULL DEFAULT 0,
    PorDescuento SINGLE NOT NULL DEFAULT 0,
    PorRetencion SINGLE NOT NULL DEFAULT 0,
    Retencion SINGLE NOT NULL DEFAULT 0,
    EsAnticipo BIT NOT NULL DEFAULT 0
);

CREATE TABLE D_FACTURAS_LINEAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdDocumento INTEGER NOT NULL,
    IdArticulo INTEGER NOT NULL DEFAULT 0,
    Codigo TEXT NOT NULL DEFAULT '',
    Concepto TEXT NOT NULL DEFAULT '',
    Cantidad SINGLE NOT NULL DEFAULT 0,
    PC SINGLE NOT NULL DEFAULT 0,
    PVP SINGLE NOT NULL DEFAULT 0,
    Descuento SINGLE NOT NULL DEFAULT 0,
    Impuesto SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0,
    Detalles TEXT NOT NULL DEFAULT '',
    IdOperario INTEGER NOT NULL DEFAULT 1,
    IdAlbaran INTEGER NOT NULL DEFAULT 0,
    LineaAlbaranPrincipal BIT NOT NULL DEFAULT 0,
    IdBonoDetalle INTEGER NOT NULL DEFAULT 0,
    ContraIdBonoDetalle INTEGER NOT NULL DEFAULT 0,
    IdTarjetaRegalo INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE D_COMPRAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Anyo TEXT NOT NULL DEFAULT '',
    NumDocumento TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    NumFactura TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Fecha DATETIME,
    IdProveedor INTEGER NOT NULL DEFAULT 1,
    Proveedor TEXT NOT NULL DEFAULT '',
    NotasPrivadas TEXT NOT NULL DEFAULT '',
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    Concepto TEXT NOT NULL DEFAULT '',
    Total SINGLE NOT NULL DEFAULT 0,
    Pendiente SINGLE NOT NULL DEFAULT 0,
    PorDescuento SINGLE NOT NULL DEFAULT 0,
    PorRetencion SINGLE NOT NULL DEFAULT 0,
    Retencion SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE D_COMPRAS_LINEAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdDocumento INTEGER NOT NULL,
    IdArticulo INTEGER NOT NULL DEFAULT 0,
    Codigo TEXT NOT NULL DEFAULT '',
    IdReferencia INTEGER NOT NULL DEFAULT 0,
    Referencia TEXT NOT NULL DEFAULT '',
    Concepto TEXT NOT NULL DEFAULT '',
    Cantidad SINGLE NOT NULL DEFAULT 0,
    PC SINGLE NOT NULL DEFAULT 0,
    PVP SINGLE NOT NULL DEFAULT 0,
    Descuento SINGLE NOT NULL DEFAULT 0,
    Impuesto SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE D_IMPUESTOS_COMPRAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdDocumento INTEGER NOT NULL,
    Base SINGLE NOT NULL DEFAULT 0,
    Porcentaje SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0
);

-- Tax bases per invoice (ClassFactura), like D_IMPUESTOS_COMPRAS.
CREATE TABLE D_IMPUESTOS_FACTURAS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdDocumento INTEGER NOT NULL,
    Base SINGLE NOT NULL DEFAULT 0,
    Porcentaje SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------------------------
-- Payments, cash closings, advances, gift cards, bonuses
-- ---------------------------------------------------------------------------------------------

-- TipoDoc 'F' = collection of an invoice (D_FACTURAS), 'C' = payment of a purchase (D_COMPRAS).
-- Purchase payments are stored negative, so a closing adds sales and purchases.
CREATE TABLE MOVIMIENTOS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    TipoDoc TEXT NOT NULL DEFAULT 'F',
    IdDocumento INTEGER NOT NULL,
    IdCierre INTEGER NOT NULL DEFAULT 0,
    IdTPV INTEGER NOT NULL DEFAULT 1,
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    Fecha DATETIME,
    IdForma INTEGER NOT NULL DEFAULT 1,
    Importe SINGLE NOT NULL DEFAULT 0,
    Notas TEXT NOT NULL DEFAULT ''
);

-- One amount column per payment method, named as FORMAS.Forma.
CREATE TABLE CIERRES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Numero TEXT NOT NULL DEFAULT '',
    Fecha DATETIME,
    IdTPV INTEGER NOT NULL DEFAULT 1,
    IdUsuario INTEGER NOT NULL DEFAULT 1,
    FondoInicial SINGLE NOT NULL DEFAULT 0,
    FondoFinal SINGLE NOT NULL DEFAULT 0,
    TotalVentas SINGLE NOT NULL DEFAULT 0,
    TotalGastos SINGLE NOT NULL DEFAULT 0,
    TotalCaja SINGLE NOT NULL DEFAULT 0,
    Verificado BIT NOT NULL DEFAULT 0,
    EFECTIVO SINGLE NOT NULL DEFAULT 0,
    TARJETA SINGLE NOT NULL DEFAULT 0
);

CREATE TABLE ANTICIPOS_CLIENTES (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Fecha DATETIME,
    ClienteId INTEGER NOT NULL,
    Debe SINGLE NOT NULL DEFAULT 0,
    Haber SINGLE NOT NULL DEFAULT 0,
    DocumentoId INTEGER NOT NULL DEFAULT 0,
    LineaId INTEGER NOT NULL DEFAULT 0,
    TPVId INTEGER NOT NULL DEFAULT 1
);

CREATE TABLE TARJETAS_REGALO (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    NumTarjeta TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    IdCliente INTEGER NOT NULL DEFAULT 0,
    IdFactura INTEGER NOT NULL DEFAULT 0,
    Alta DATETIME,
    Vencimiento DATETIME,
    Importe SINGLE NOT NULL DEFAULT 0,
    Saldo SINGLE NOT NULL DEFAULT 0,
    Beneficiario TEXT NOT NULL DEFAULT ''
);

CREATE TABLE BONOS (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    NumBono TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    IdCliente INTEGER NOT NULL DEFAULT 0,
    Concepto TEXT NOT NULL DEFAULT '',
    Importe SINGLE NOT NULL DEFAULT 0,
    Fecha DATETIME,
    IdFactura INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE BONOS_DETALLE (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdBono INTEGER NOT NULL,
    IdArticulo INTEGER NOT NULL DEFAULT 0,
    Concepto TEXT NOT NULL DEFAULT '',
    Cantidad SINGLE NOT NULL DEFAULT 0,
    Importe SINGLE NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------------------------
-- Saved queries. Callers read them with SELECT * and then by column name, some by position
-- (noted). Computed amounts are CAST to REAL so that every row comes back with the same type.
-- ---------------------------------------------------------------------------------------------

-- Articles (FormAlmacen; the picker's callers read Codigo, PVPn, PC, IgicVenta, IgicCompra, Stock,
-- StockMinimo, ControlStock, Tipo, Obsoleto).
CREATE VIEW V_ALMACEN AS
SELECT Id, Codigo, Descripcion, Stock, PVP1, PC, IdAlmacen, IdFamilia, IdSubFamilia AS IdSubfamilia,
       PVP2, PVP3, PVP4, IgicVenta, IgicCompra, Tipo, Obsoleto, Similares, StockMinimo, ControlStock
FROM ALMACEN;

CREATE VIEW V_ARTICULOS_BAJA AS
SELECT Id, Codigo, Descripcion, Obsoleto
FROM ALMACEN
WHERE Obsoleto<>0;

CREATE VIEW V_ARTICULOS_BAJO_MINIMO AS
SELECT Id, Codigo, Descripcion, Stock, StockMinimo
FROM ALMACEN
WHERE ControlStock<>0 AND Obsoleto=0 AND Stock<StockMinimo;

-- Components of a kit with their stock (ClassAlmacen.ObtenerCompuesto).
CREATE VIEW V_COMPUESTOS AS
SELECT C.Id, C.IdCompuesto, C.IdArticulo, A.Codigo, A.Descripcion, C.Cantidad, A.Stock, A.ControlStock
FROM COMPUESTOS AS C INNER JOIN ALMACEN AS A ON A.Id=C.IdArticulo;

CREATE VIEW V_REFERENCIAS_PROVEEDOR AS
SELECT R.Id, R.IdArticulo, R.IdProveedor, P.NombreRazon AS Proveedor, R.Referencia
FROM REFERENCIAS_PROVEEDOR AS R LEFT JOIN PROVEEDORES AS P ON P.Id=R.IdProveedor;

-- Article movements (FormAlmacenMovimientos merges both by position: IdDocumento, Fecha,
-- Documento, Cantidad, IdArticulo; a Documento starting with "F" is a sale).
CREATE VIEW V_MOVIMIENTOS_ARTICULOS_VENTAS AS
SELECT L.IdDocumento, F.Fecha, F.NumDocumento AS Documento, L.Cantidad, L.IdArticulo
FROM D_FACTURAS_LINEAS AS L INNER JOIN D_FACTURAS AS F ON F.Id=L.IdDocumento;

CREATE VIEW V_MOVIMIENTOS_ARTICULOS_COMPRAS AS
SELECT L.IdDocumento, C.Fecha, C.NumDocumento AS Documento, L.Cantidad, L.IdArticulo
FROM D_COMPRAS_LINEAS AS L INNER JOIN D_COMPRAS AS C ON C.Id=L.IdDocumento;

-- Withdrawn suppliers and customers (FormProveedoresBaja, FormClientesBaja).
CREATE VIEW V_PROVEEDORES_BAJA AS
SELECT Id, NombreRazon AS "Razón", NombreComercial AS Nombre
FROM PROVEEDORES
WHERE Activo=0 AND Id>1;

CREATE VIEW V_CLIENTES_BAJA AS
SELECT Id, NombreRazon AS "Razón", NombreComercial AS Nombre
FROM CLIENTES
WHERE Activo=0 AND Id>1;

-- Document lists (FormConsultaDocumentos, FormDocumentosPendientes). The print totals row is
-- written by position: invoices amount in 8 and pending in 9; quotes amount in 6; delivery
-- notes amount in 7; purchases amount in 7 and pending in 8.
CREATE VIEW V_FACTURAS AS
SELECT F.Id, F.NumFactura AS Factura, F.NumDocumento AS Documento, F.Fecha, F.IdCliente AS CC, C.Nif,
       F.Cliente, F.Concepto, F.Total AS Facturado, F.Pendiente, F.EsAnticipo
FROM D_FACTURAS AS F LEFT JOIN CLIENTES AS C ON C.Id=F.IdCliente;

CREATE VIEW V_PRESUPUESTOS AS
SELECT Id, NumDocumento AS Documento, Fecha, IdCliente AS CC, Cliente, Concepto, Total AS Facturado
FROM D_PRESUPUESTOS;

CREATE VIEW V_ALBARANES AS
SELECT A.Id, A.NumDocumento AS Documento, A.Fecha, A.IdCliente AS CC, C.Nif, A.Cliente, A.Concepto,
       A.Total AS Facturado
FROM D_ALBARANES AS A LEFT JOIN CLIENTES AS C ON C.Id=A.IdCliente;

CREATE VIEW V_COMPRAS AS
SELECT Id, NumDocumento AS Documento, NumFactura AS Factura, Fecha, IdProveedor AS CC, Proveedor AS Cliente,
       Concepto, Total AS Facturado, Pendiente
FROM D_COMPRAS;

-- Invoices for mass printing (FormImprimirDocumentos).
CREATE VIEW V_DOCUMENTOS_IMPRIMIR AS
SELECT Id, NumDocumento, NumFactura, Fecha, Cliente, Total, IdUsuario AS IdOperario
FROM D_FACTURAS;

-- Payments and collections.
CREATE VIEW V_MOVIMIENTOS AS
SELECT M.Id, M.TipoDoc, M.IdDocumento, M.IdCierre, M.IdTPV, M.IdUsuario, M.Fecha, M.IdForma, FO.Forma,
       M.Importe, M.Notas
FROM MOVIMIENTOS AS M LEFT JOIN FORMAS AS FO ON FO.Id=M.IdForma;

-- Collections of invoices (FormCerrarCaja, FormCierre, FormAsientos). Id is the invoice;
-- IdOperario is the operator of the invoice.
CREATE VIEW V_MOVIMIENTOS_VENTAS AS
SELECT F.Id, M.IdCierre, F.IdUsuario AS IdOperario, M.IdTPV, M.TipoDoc, F.EsAnticipo, M.IdForma, M.Fecha,
       F.NumDocumento AS Documento, F.NumFactura AS Factura, F.IdCliente AS CC, F.Cliente AS Titular,
       FO.Forma, M.Importe
FROM (MOVIMIENTOS AS M INNER JOIN D_FACTURAS AS F ON F.Id=M.IdDocumento)
     LEFT JOIN FORMAS AS FO ON FO.Id=M.IdForma
WHERE M.TipoDoc='F';

-- Payments of purchases (stored negative). Id is the purchase.
CREATE VIEW V_MOVIMIENTOS_COMPRAS AS
SELECT C.Id, M.IdCierre, M.IdTPV, M.TipoDoc, M.IdForma, M.Fecha, C.NumDocumento AS Documento,
       C.NumFactura AS Factura, C.IdProveedor AS CC, C.Proveedor AS Titular, FO.Forma, M.Importe
FROM (MOVIMIENTOS AS M INNER JOIN D_COMPRAS AS C ON C.Id=M.IdDocumento)
     LEFT JOIN FORMAS AS FO ON FO.Id=M.IdForma
WHERE M.TipoDoc='C';

-- Cash closings (FormCierresCaja).
CREATE VIEW V_CIERRES AS
SELECT CI.Id, CI.Numero, CI.Fecha, CI.IdTPV, T.Descripcion AS TPV, CI.FondoInicial, CI.FondoFinal,
       CI.TotalVentas AS Ingresos, CI.TotalGastos AS Gastos, CI.TotalCaja, CI.Verificado
FROM CIERRES AS CI LEFT JOIN TPVS AS T ON T.Id=CI.IdTPV;

-- Customer advances. An advance puts its amount in Debe; applying it to an invoice puts it in
-- Haber; the balance is Debe - Haber.
CREATE VIEW V_ANTICIPOS AS
SELECT A.Id, A.Fecha, A.ClienteId, C.NombreRazon AS Cliente, A.DocumentoId, F.NumDocumento AS Documento,
       F.EsAnticipo, A.Debe, A.Haber
FROM (ANTICIPOS_CLIENTES AS A LEFT JOIN CLIENTES AS C ON C.Id=A.ClienteId)
     LEFT JOIN D_FACTURAS AS F ON F.Id=A.DocumentoId;

-- Balance per customer (FormAnticiposSaldos; CC is the first column).
CREATE VIEW V_ANTICIPOS_SALDOS AS
SELECT A.ClienteId AS CC, C.NombreRazon AS Cliente, CAST(SUM(A.Debe) AS REAL) AS Debe,
       CAST(SUM(A.Haber) AS REAL) AS Haber, CAST(SUM(A.Debe)-SUM(A.Haber) AS REAL) AS Saldo
FROM ANTICIPOS_CLIENTES AS A LEFT JOIN CLIENTES AS C ON C.Id=A.ClienteId
GROUP BY A.ClienteId, C.NombreRazon;

-- Advances applied to invoices, shown in the cash closing.
CREATE VIEW V_APLICACIONES_ANTICIPO AS
SELECT A.TPVId, A.Fecha, F.NumDocumento AS Documento, C.NombreRazon AS Cliente, A.Haber AS Importe
FROM (ANTICIPOS_CLIENTES AS A INNER JOIN D_FACTURAS AS F ON F.Id=A.DocumentoId)
     LEFT JOIN CLIENTES AS C ON C.Id=A.ClienteId
WHERE A.Haber<>0;

-- Ledgers (FormMayor). Customer: HABER = invoices, DEBE = collections. Supplier: HABER =
-- purchases, DEBE = payments (negative).
CREATE VIEW V_MAYOR_HABER AS
SELECT Id, NumDocumento AS Documento, NumFactura AS Factura, Fecha, Concepto, Total AS Importe, EsAnticipo,
       IdCliente AS CC
FROM D_FACTURAS;

CREATE VIEW V_MAYOR_DEBE AS
SELECT F.Id, F.NumDocumento AS Documento, F.NumFactura AS Factura, M.Fecha, FO.Forma, M.Notas, M.Importe,
       F.EsAnticipo, F.IdCliente AS CC
FROM (MOVIMIENTOS AS M INNER JOIN D_FACTURAS AS F ON F.Id=M.IdDocumento)
     LEFT JOIN FORMAS AS FO ON FO.Id=M.IdForma
WHERE M.TipoDoc='F';

CREATE VIEW V_MAYOR_HABER_PROVEEDORES AS
SELECT Id, NumDocumento AS Documento, NumFactura AS Factura, Fecha, Concepto, Total AS Importe,
       IdProveedor AS CC
FROM D_COMPRAS;

CREATE VIEW V_MAYOR_DEBE_PROVEEDORES AS
SELECT C.Id, C.NumDocumento AS Documento, C.NumFactura AS Factura, M.Fecha, FO.Forma, M.Notas, M.Importe,
       C.IdProveedor AS CC
FROM (MOVIMIENTOS AS M INNER JOIN D_COMPRAS AS C ON C.Id=M.IdDocumento)
     LEFT JOIN FORMAS AS FO ON FO.Id=M.IdForma
WHERE M.TipoDoc='C';

-- Output tax per invoice and rate (FormImpuestos sums Base, Impuesto and Total per Tipo): the bases
-- each invoice stores per rate, as the invoice shows them.
CREATE VIEW V_IMPUESTO_REPERCUTIDO AS
SELECT F.Id AS IdDocumento, F.EsAnticipo, F.Fecha, F.NumDocumento AS Documento, F.NumFactura AS Factura,
       F.Cliente AS Titular, I.Base, I.Porcentaje AS Tipo, I.Importe AS Impuesto,
       CAST(I.Base+I.Importe AS REAL) AS Total
FROM D_IMPUESTOS_FACTURAS AS I INNER JOIN D_FACTURAS AS F ON F.Id=I.IdDocumento;

-- Input tax: the bases each purchase stores per rate.
CREATE VIEW V_IMPUESTO_SOPORTADO AS
SELECT C.Id AS IdDocumento, C.Fecha, C.NumDocumento AS Documento, C.NumFactura AS Factura,
       C.Proveedor AS Titular, I.Base, I.Porcentaje AS Tipo, I.Importe AS Impuesto,
       CAST(I.Base+I.Importe AS REAL) AS Total
FROM D_IMPUESTOS_COMPRAS AS I INNER JOIN D_COMPRAS AS C ON C.Id=I.IdDocumento;

-- Commissions on services (Tipo 1) per line operator; the form applies the operator's %.
CREATE VIEW V_LIQUIDACION_SERVICIOS AS
SELECT F.Id, A.Tipo, F.EsAnticipo, L.IdOperario, L.IdArticulo, F.Fecha, F.NumDocumento AS Documento,
       L.Concepto, CAST(ROUND(L.Importe*(1-F.PorDescuento/100.0),2) AS REAL) AS Importe
FROM (D_FACTURAS_LINEAS AS L INNER JOIN D_FACTURAS AS F ON F.Id=L.IdDocumento)
     INNER JOIN ALMACEN AS A ON A.Id=L.IdArticulo
WHERE A.Tipo=1;

-- Commissions on articles: the article's commission % (ComisionVenta) of the line's profit.
CREATE VIEW V_LIQUIDACION_ARTICULOS AS
SELECT Id, Tipo, IdOperario, IdArticulo, EsAnticipo, Fecha, Documento, Concepto, Coste, Venta,
       CAST(Venta-Coste AS REAL) AS Beneficio, "% C",
       CAST(ROUND((Venta-Coste)*"% C"/100.0,2) AS REAL) AS "Comisión"
FROM (SELECT F.Id, A.Tipo, L.IdOperario, L.IdArticulo, F.EsAnticipo, F.Fecha,
             F.NumDocumento AS Documento, L.Concepto,
             CAST(ROUND(L.Cantidad*L.PC,2) AS REAL) AS Coste,
             CAST(ROUND(L.Importe*(1-F.PorDescuento/100.0),2) AS REAL) AS Venta,
             CAST(IFNULL(A.ComisionVenta,0) AS REAL) AS "% C"
      FROM (D_FACTURAS_LINEAS AS L INNER JOIN D_FACTURAS AS F ON F.Id=L.IdDocumento)
           INNER JOIN ALMACEN AS A ON A.Id=L.IdArticulo
      WHERE A.Tipo<>1);

-- Form 347: customers whose invoices in a year exceed 3005.06 (Anyo is the two-digit text).
CREATE VIEW V_MODELO347 AS
SELECT F.Anyo, C.Nif, C.NombreRazon AS Cliente, CAST(SUM(F.Total) AS REAL) AS Facturado
FROM D_FACTURAS AS F INNER JOIN CLIENTES AS C ON C.Id=F.IdCliente
WHERE F.IdCliente>1
GROUP BY F.Anyo, F.IdCliente, C.Nif, C.NombreRazon
HAVING SUM(F.Total)>3005.06;

-- Sales (invoice totals) per year, month and operator (FormVentasEstadisticas).
CREATE VIEW V_ESTADISTICAS_MES AS
SELECT F.Anyo, CAST(strftime('%m',F.Fecha) AS INTEGER) AS Mes, O.Id, O.Nombre,
       CAST(SUM(F.Total) AS REAL) AS Importe
FROM D_FACTURAS AS F INNER JOIN OPERARIOS AS O ON O.Id=F.IdUsuario
GROUP BY F.Anyo, CAST(strftime('%m',F.Fecha) AS INTEGER), O.Id, O.Nombre;

-- Gift cards (FormTarjetasRegalo; ModuleMain switches gift cards on when this can be read).
CREATE VIEW V_TARJETAS_REGALO AS
SELECT T.Id, T.NumTarjeta, T.IdCliente, T.IdFactura, T.Alta, T.Vencimiento, C.NombreRazon AS Comprador,
       T.Beneficiario, T.Importe, T.Saldo
FROM TARJETAS_REGALO AS T LEFT JOIN CLIENTES AS C ON C.Id=T.IdCliente;

-- Bonos con las unidades que quedan por consumir (líneas de factura con ContraIdBonoDetalle).
CREATE VIEW V_BONOS AS
SELECT B.Id, B.NumBono, B.Fecha, B.IdCliente, C.NombreRazon AS Cliente, B.Concepto, B.Importe, B.IdFactura,
       (SELECT IFNULL(SUM(D.Cantidad),0) FROM BONOS_DETALLE AS D WHERE D.IdBono=B.Id)
       - (SELECT IFNULL(SUM(L.Cantidad),0) FROM D_FACTURAS_LINEAS AS L INNER JOIN BONOS_DETALLE AS D ON D.Id=L.ContraIdBonoDetalle WHERE D.IdBono=B.Id) AS Pendiente
FROM BONOS AS B LEFT JOIN CLIENTES AS C ON C.Id=B.IdCliente;

-- ---------------------------------------------------------------------------------------------
-- Rows the first start needs. The first run itself writes the company data (DATOS EMPRESA) and
-- the licence key (CLAVE PRIMARIA); the first computer takes a free station, the administrator
-- takes user 1.
-- ---------------------------------------------------------------------------------------------

INSERT INTO CONFI_VERTICAL (GRUPO,CLAVE,VALOR1,VALOR2,COMENTARIO,TIPO,POR_DEFECTO) VALUES
 ('APLICACION','APP VINCULADA','','','','TEXT',''),
 ('APLICACION','SIMBOLO O NOMBRE DE MONEDA','€','','','TEXT','€'),
 ('APLICACION','NUMERO DECIMALES','2','','','NUMERO','2'),
 ('APLICACION','NOMBRE DADO AL IMPUESTO','IVA','','','TEXT','IVA');
-- The switches ModuleMain reads at start, at their defaults, so that Parámetros can change them.
INSERT INTO CONFI_VERTICAL (GRUPO,CLAVE,VALOR1,VALOR2,COMENTARIO,TIPO,POR_DEFECTO) VALUES
 ('APLICACION','USAR IRPF','0','','','BOOLEAN','0'),
 ('APLICACION','PORCENTAJE IRPF','0','','','NUMERO','0'),
 ('APLICACION','AGRUPAR ITEMS REPETIDOS EN DOCUMENTO','1','','','BOOLEAN','1'),
 ('APLICACION','BUSCAR ARTICULOS POR CODIGOS BARRA','0','','','BOOLEAN','0'),
 ('APLICACION','EXIGIR TITULAR','0','','','BOOLEAN','0'),
 ('APLICACION','PORCENTAJE BENEFICIO NUEVOS ARTICULOS','0','','','NUMERO','0');

INSERT INTO TPVS (Id,Descripcion,Fondo) VALUES (1,'PRINCIPAL',0);

INSERT INTO CONFI_HORIZONTAL (Estacion,NombrePC,ImpresoraDocumentos,ImpresoraTickets,ID_TPV,Servidor,SesionIniciada) VALUES
 (1,'LIBRE','','',1,0,0),(2,'LIBRE','','',1,0,0),(3,'LIBRE','','',1,0,0),(4,'LIBRE','','',1,0,0),
 (5,'LIBRE','','',1,0,0),(6,'LIBRE','','',1,0,0),(7,'LIBRE','','',1,0,0),(8,'LIBRE','','',1,0,0),
 (9,'LIBRE','','',1,0,0),(10,'LIBRE','','',1,0,0),(11,'LIBRE','','',1,0,0),(12,'LIBRE','','',1,0,0),
 (13,'LIBRE','','',1,0,0),(14,'LIBRE','','',1,0,0),(15,'LIBRE','','',1,0,0);

-- User 1 is the administrator (level 0); the others are free slots.
INSERT INTO OPERARIOS (Id,Nombre,Nivel) VALUES
 (1,'LIBRE',0),(2,'LIBRE',1),(3,'LIBRE',1),(4,'LIBRE',1),(5,'LIBRE',1),(6,'LIBRE',1),(7,'LIBRE',1),
 (8,'LIBRE',1),(9,'LIBRE',1),(10,'LIBRE',1),(11,'LIBRE',1),(12,'LIBRE',1),(13,'LIBRE',1),(14,'LIBRE',1),
 (15,'LIBRE',1);

INSERT INTO CONTADORES (Documento) VALUES
 ('FACTURA'),('FACTURA_DOCUMENTO'),('ALBARAN'),('PRESUPUESTO'),('COMPRA'),('CAJA'),('BONO'),('TARJETA_REGALO');

-- Payment methods: 1 is cash. Each one has its column in CIERRES.
INSERT INTO FORMAS (Id,Forma) VALUES (1,'EFECTIVO'),(2,'TARJETA');

INSERT INTO FAMILIAS (Id,Descripcion) VALUES (1,'GENERAL');
INSERT INTO SUBFAMILIAS (Id,IdFamilia,Descripcion) VALUES (1,1,'GENERAL');
INSERT INTO ALMACENES (Id,Descripcion) VALUES (1,'PRINCIPAL');

-- Tax rates; the documents add the 0 rate themselves.
INSERT INTO IMPUESTOS (Valor) VALUES (4),(10),(21);

-- The generic customer and supplier.
INSERT INTO CLIENTES (Id,NombreRazon) VALUES (1,'CONTADO');
INSERT INTO PROVEEDORES (Id,NombreRazon) VALUES (1,'CONTADO');

-- Articles 1 to 10 are reserved: the lists show Id>10.
INSERT INTO sqlite_sequence (name,seq) VALUES ('ALMACEN',10);
