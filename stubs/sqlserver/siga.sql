-- ERP destination database for the SQL Server stand-in (PostgreSQL, not SQL Server): the login
-- operador, the database siga ("Base Final" SIGA) and every table and column that RaldaVan's SQL
-- reads or writes, with the rows an ERP database already holds. Idempotent: run it with psql as
-- the postgres superuser.
SELECT 'CREATE ROLE operador LOGIN PASSWORD ''operador''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'operador') \gexec
SELECT 'CREATE DATABASE siga OWNER operador' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'siga') \gexec
\connect siga
-- SQL Server stores an unquoted 1 or 0 in a bit column: let integers go into boolean columns too.
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;
SET client_min_messages = warning;
SET ROLE operador;

CREATE TABLE IF NOT EXISTS Localidades (IdLocalidad int PRIMARY KEY, NombreLocalidad varchar(50));
CREATE TABLE IF NOT EXISTS Calles (IdCalle int PRIMARY KEY, NombreCalle varchar(100), IdLocalidad int);
CREATE TABLE IF NOT EXISTS ZonasGeograficas (IdZonaGeografica varchar(20) PRIMARY KEY, NombreZonaGeografica varchar(100));
CREATE TABLE IF NOT EXISTS Rubros (IdRubro int PRIMARY KEY, NombreRubro varchar(50));
CREATE TABLE IF NOT EXISTS Marcas (IdMarca int PRIMARY KEY, NombreMarca varchar(50));
CREATE TABLE IF NOT EXISTS TiposComprobantes (IdTipoComprobante varchar(20) PRIMARY KEY, NombreTipoComprobante varchar(50), CoeficienteValores int);
CREATE TABLE IF NOT EXISTS VentasNumeros (IdTipoComprobante varchar(20), LetraFiscal varchar(1), CentroEmisor int, Numero bigint,
  PRIMARY KEY (IdTipoComprobante, LetraFiscal, CentroEmisor));

CREATE TABLE IF NOT EXISTS Empleados (TipoDocEmpleado varchar(5), NroDocEmpleado bigint, NombreEmpleado varchar(100),
  TelefonoEmpleado varchar(50), CelularEmpleado varchar(50), EsVendedor boolean, EsComprador boolean, ComisionPorVenta numeric(18,4),
  Direccion varchar(150), IdLocalidad int, IdEmpleado int, IdUsuario int, GeoLocalizacionLat float8, GeoLocalizacionLng float8, Color int,
  PRIMARY KEY (TipoDocEmpleado, NroDocEmpleado));

CREATE TABLE IF NOT EXISTS Transportistas (IdTransportista int PRIMARY KEY, NombreTransportista varchar(100), DireccionTransportista varchar(100),
  IdLocalidadTransportista int, TelefonoTransportista varchar(50), IdCategoriaFiscalTransportista int, CuitTransportista varchar(20),
  Observacion varchar(500));

CREATE TABLE IF NOT EXISTS Proveedores (IdProveedor bigint PRIMARY KEY, CodigoProveedor bigint, TipoDocProveedor varchar(5), NroDocProveedor bigint,
  NombreProveedor varchar(100), DireccionProveedor varchar(100), IdLocalidadProveedor int, CuitProveedor varchar(20), TelefonoProveedor varchar(50),
  FaxProveedor varchar(50), IdCategoriaFiscal int, IngresosBrutos varchar(20), CorreoElectronico varchar(100), Observacion varchar(500),
  IdCategoria int, IdRubroCompra int, IdCuentaCaja int, Activo boolean, EsPasibleRetencion boolean, IdRegimen int, IdRegimenGan int,
  IdTipoComprobante varchar(20), DescuentoRecargoPorc numeric(18,4), IdFormasPago int, PorCtaOrden boolean, FechaHigSeg timestamp,
  FechaRes559 timestamp, FechaIndiceInc timestamp, EsPasibleRetencionIVA boolean, IdRegimenIVA int, EsPasibleRetencionIIBB boolean,
  IdRegimenIIBB int, IdCuentaContable bigint, NombreDeFantasia varchar(100), IdCuentaBanco int, NivelAutorizacion smallint,
  FechaIndemnidad timestamp);

CREATE TABLE IF NOT EXISTS Clientes (IdCliente bigint PRIMARY KEY, CodigoCliente bigint, NombreCliente varchar(100), NombreDeFantasia varchar(100),
  Direccion varchar(100), IdLocalidad int, Telefono varchar(100), FechaNacimiento timestamp, NroOperacion int, CorreoElectronico varchar(100),
  Celular varchar(100), NombreTrabajo varchar(100), DireccionTrabajo varchar(100), TelefonoTrabajo varchar(50), CorreoTrabajo varchar(100),
  IdLocalidadTrabajo int, FechaIngresoTrabajo timestamp, FechaAlta timestamp, SaldoPendiente numeric(18,4), IdClienteGarante bigint,
  IdCategoria int, IdCategoriaFiscal smallint, Cuit varchar(20), TipoDocVendedor varchar(5), NroDocVendedor bigint, Observacion varchar(500),
  IdListaPrecios int, IdZonaGeografica varchar(20), LimiteDeCredito numeric(18,4), IdSucursalAsociada int, DescuentoRecargoPorc numeric(18,4),
  Activo boolean, IdTipoComprobante varchar(20), IdFormasPago int, IdTransportista int, IngresosBrutos varchar(20), InscriptoIBStaFe boolean,
  LocalIB boolean, ConvMultilateralIB boolean, NumeroLote bigint, IdCaja int, GeoLocalizacionLat float8, GeoLocalizacionLng float8,
  IdTipoDeExension smallint, AnioExension int, NroCertExension varchar(20), NroCertPropio varchar(20), TipoDocCliente varchar(5),
  NroDocCliente bigint, DescuentoRecargoPorc2 numeric(18,4), IdClienteCtaCte bigint, PaginaWeb varchar(100), LimiteDiasVtoFactura int,
  ModificarDatos boolean, EsResidente boolean, CorreoAdministrativo varchar(200), IdEstado int, IdCobrador int, IdTipoCliente int,
  HoraInicio varchar(5), HoraFin varchar(5), HoraInicio2 varchar(5), HoraFin2 varchar(5), HoraSabInicio varchar(5), HoraSabFin varchar(5),
  HoraSabInicio2 varchar(5), HoraSabFin2 varchar(5), HoraDomInicio varchar(5), HoraDomFin varchar(5), HoraDomInicio2 varchar(5),
  HoraDomFin2 varchar(5), HorarioCorrido boolean, HorarioCorridoSab boolean, HorarioCorridoDom boolean, NroVersion varchar(20),
  FechaActualizacionVersion timestamp, FechaInicio timestamp, FechaInicioReal timestamp, VencimientoLicencia timestamp,
  BackupAutoCuenta varchar(100), BackupAutoConfig boolean, TienePreciosConIVA boolean, ConsultaPreciosConIVA boolean,
  TieneServidorDedicado boolean, MotorBaseDatos varchar(50), CantidadDePCs int, HorasCapacitacionPactadas int,
  HorasCapacitacionRealizadas int, CBU varchar(30), IdBanco int, IdCuentaBancariaClase int, NumeroCuentaBancaria varchar(30),
  CuitCtaBancaria varchar(20), UsaArchivoAImprimir2 boolean, CantidadVisitas int, BackupNroVersion varchar(20));

CREATE TABLE IF NOT EXISTS Productos (IdProducto varchar(20) PRIMARY KEY, NombreProducto varchar(60), Tamano numeric(18,4),
  IdUnidadDeMedida varchar(10), IdMarca int, IdModelo int, IdRubro int, IdSubRubro int, MesesGarantia int, IdTipoImpuesto varchar(10),
  Alicuota numeric(18,4), Alicuota2 numeric(18,4), AfectaStock boolean, Activo boolean, Lote boolean, NroSerie boolean,
  CodigoDeBarras varchar(15), EsServicio boolean, PublicarEnWeb boolean, Observacion varchar(300), EsCompuesto boolean,
  DescontarStockComponentes boolean, EsDeCompras boolean, EsDeVentas boolean, IdMoneda int, CodigoDeBarrasConPrecio boolean,
  PermiteModificarDescripcion boolean, EsAlquilable boolean, EquipoMarca varchar(50), EquipoModelo varchar(50), NumeroSerie varchar(50),
  CaractSII varchar(50), Anio int, PagaIngresosBrutos boolean, Embalaje int, Kilos numeric(18,4), IdFormula int,
  IdProductoMercosur varchar(20), IdProductoSecretaria varchar(20), PublicarListaDePreciosClientes boolean,
  FacturacionCantidadNegativa boolean, SolicitaEnvase boolean, AlertaDeCaja boolean, NombreCorto varchar(30), EsRetornable boolean,
  Orden int, IdProveedor bigint, CodigoLargoProducto varchar(30), ModalidadCodigoDeBarras varchar(10), EsObservacion boolean,
  UnidHasta1 numeric(18,4), UnidHasta2 numeric(18,4), UnidHasta3 numeric(18,4), UnidHasta4 numeric(18,4), UnidHasta5 numeric(18,4),
  UHPorc1 numeric(18,4), UHPorc2 numeric(18,4), UHPorc3 numeric(18,4), UHPorc4 numeric(18,4), UHPorc5 numeric(18,4),
  PrecioPorEmbalaje boolean, IdCuentaCompras bigint, IdCuentaVentas bigint, ImporteImpuestoInterno numeric(18,4), EsOferta varchar(1),
  IdCuentaComprasSecundaria bigint, IncluirExpensas boolean, IdCentroCosto int, ObservacionCompras varchar(300),
  SolicitaPrecioVentaPorTamano boolean, Espmm numeric(18,4), EspPulgadas varchar(10), CodigoSAE int, IdProduccionProceso int,
  IdProduccionForma int, CalculaPreciosSegunFormula boolean, IdSubSubRubro int, PorcImpuestoInterno numeric(18,4),
  OrigenPorcImpInt varchar(1), EsCambiable boolean, EsBonificable boolean, Alto numeric(18,4), Ancho numeric(18,4), Largo numeric(18,4),
  DescRecProducto numeric(18,4));

CREATE TABLE IF NOT EXISTS ProductosSucursales (IdProducto varchar(20), IdSucursal int, PrecioFabrica numeric(18,4), PrecioCosto numeric(18,4),
  Stock numeric(18,4), StockInicial numeric(18,4), PuntoDePedido numeric(18,4), StockMinimo numeric(18,4), StockMaximo numeric(18,4),
  Usuario varchar(20), FechaActualizacion timestamp, Ubicacion varchar(50), StockReservado numeric(18,4), StockDefectuoso numeric(18,4),
  StockFuturo numeric(18,4), StockFuturoReservado numeric(18,4), PRIMARY KEY (IdProducto, IdSucursal));

CREATE TABLE IF NOT EXISTS ProductosSucursalesPrecios (IdProducto varchar(20), IdSucursal int, IdListaPrecios int, PrecioVenta numeric(18,4),
  FechaActualizacion timestamp, Usuario varchar(20), PRIMARY KEY (IdProducto, IdSucursal, IdListaPrecios));

CREATE TABLE IF NOT EXISTS Ventas (IdSucursal int, IdTipoComprobante varchar(20), Letra varchar(1), CentroEmisor int, NumeroComprobante bigint,
  Fecha timestamp, TipoDocVendedor varchar(5), NroDocVendedor bigint, SubTotal numeric(18,4), DescuentoRecargo numeric(18,4),
  ImporteTotal numeric(18,4), IdCliente bigint, IdCategoriaFiscal int, IdFormasPago int, Observacion varchar(100), ImporteBruto numeric(18,4),
  DescuentoRecargoPorc numeric(18,4), IdEstadoComprobante varchar(20), IdTipoComprobanteFact varchar(20), LetraFact varchar(1),
  CentroEmisorFact int, NumeroComprobanteFact bigint, NumeroPlanilla int, NumeroMovimiento int, ImportePesos numeric(18,4),
  ImporteTickets numeric(18,4), ImporteTarjetas numeric(18,4), ImporteCheques numeric(18,4), Kilos numeric(18,4), Bultos numeric(18,4),
  ValorDeclarado numeric(18,4), IdTransportista int, NumeroLote bigint, TotalImpuestos numeric(18,4), FechaEnvio timestamp,
  CantidadInvocados int, CantidadLotes int, Usuario varchar(10), FechaAlta timestamp, CAE varchar(20), CAEVencimiento timestamp,
  Utilidad numeric(18,4), FechaTransmisionAFIP timestamp, FechaActualizacion timestamp, CotizacionDolar numeric(18,4),
  ComisionVendedor numeric(18,4), MercDespachada boolean, ImporteTransfBancaria numeric(18,4),
  PRIMARY KEY (IdSucursal, IdTipoComprobante, Letra, CentroEmisor, NumeroComprobante));

CREATE TABLE IF NOT EXISTS VentasImpuestos (IdSucursal int, IdTipoComprobante varchar(20), Letra varchar(1), CentroEmisor int,
  NumeroComprobante bigint, IdTipoImpuesto varchar(10), Alicuota numeric(18,4), Bruto numeric(18,4), Neto numeric(18,4),
  Importe numeric(18,4), Total numeric(18,4));

CREATE TABLE IF NOT EXISTS VentasProductos (IdSucursal int, IdTipoComprobante varchar(20), Letra varchar(1), CentroEmisor int,
  NumeroComprobante bigint, Orden int, IdProducto varchar(20), Cantidad numeric(18,4), Precio numeric(18,4), Costo numeric(18,4),
  DescRecGeneral numeric(18,4), DescuentoRecargo numeric(18,4), PrecioLista numeric(18,4), Utilidad numeric(18,4),
  ImporteTotal numeric(18,4), DescuentoRecargoProducto numeric(18,4), DescuentoRecargoPorc numeric(18,4),
  DescRecGeneralProducto numeric(18,4), PrecioNeto numeric(18,4), ImporteTotalNeto numeric(18,4), Kilos numeric(18,4),
  DescuentoRecargoPorc2 numeric(18,4), NombreProducto varchar(60), IdTipoImpuesto varchar(10), AlicuotaImpuesto numeric(18,4),
  ImporteImpuesto numeric(18,4), ComisionVendedorPorc numeric(18,4), ComisionVendedor numeric(18,4));

-- The rows an ERP database already holds.
INSERT INTO Localidades VALUES (2000, 'ROSARIO'), (2132, 'FUNES'), (3000, 'SANTA FE'), (3700, 'SIN LOCALIDAD'), (9999, 'POR MIGRACION')
  ON CONFLICT DO NOTHING;
INSERT INTO Calles VALUES (1, 'SAN MARTIN', 2000), (2, 'BELGRANO', 2000) ON CONFLICT DO NOTHING;
INSERT INTO Rubros VALUES (9999, 'SIN RUBRO') ON CONFLICT DO NOTHING;
INSERT INTO Marcas VALUES (9999, 'SIN MARCA') ON CONFLICT DO NOTHING;
INSERT INTO TiposComprobantes VALUES ('FACT', 'Factura', 1), ('NCRED', 'Nota de Crédito', -1), ('NDEB', 'Nota de Débito', 1),
  ('PEDIDO', 'Pedido', 1), ('COTIZACION', 'Cotización', 1) ON CONFLICT DO NOTHING;
INSERT INTO VentasNumeros VALUES ('FACT', 'A', 1, 0), ('FACT', 'B', 1, 0), ('NCRED', 'A', 1, 0), ('NDEB', 'A', 1, 0),
  ('PEDIDO', 'X', 1, 0), ('COTIZACION', 'X', 1, 0) ON CONFLICT DO NOTHING;
