-- Sample of the legacy shop database db_alnevel, the source that RaldaVan reads through ODBC
-- (MariaDB here): every table and column the program's SQL reads, with a few rows that take its
-- branches. Idempotent: the tables are made anew on each load, the account only once.
CREATE DATABASE IF NOT EXISTS db_alnevel;
CREATE USER IF NOT EXISTS 'alnevel'@'localhost' IDENTIFIED BY 'alnevel';
CREATE USER IF NOT EXISTS 'alnevel'@'127.0.0.1' IDENTIFIED BY 'alnevel';
GRANT SELECT ON db_alnevel.* TO 'alnevel'@'localhost';
GRANT SELECT ON db_alnevel.* TO 'alnevel'@'127.0.0.1';
USE db_alnevel;

DROP TABLE IF EXISTS Localidades, calles, personas, clientes, ventas, vencuerpo, Familias, Marcas, Articulos;

CREATE TABLE Localidades (id_loc INT PRIMARY KEY, Localidad VARCHAR(60), codpostal INT, nombre VARCHAR(60));
INSERT INTO Localidades VALUES (1, 'ROSARIO', 2000, 'ROSARIO'), (2, 'SANTA FE', 3000, 'SANTA FE'), (3, 'FUNES', 2132, 'FUNES');

CREATE TABLE calles (codigo INT PRIMARY KEY, nombre VARCHAR(60));
INSERT INTO calles VALUES (1, 'SAN MARTIN'), (2, 'CORDOBA'), (3, 'MITRE'), (4, 'O''HIGGINS'), (5, 'SIN USO');

CREATE TABLE personas (Codigo INT, Nombre VARCHAR(60), tipo CHAR(1), IdCalle INT, paridcalle INT, CodPostal INT, codpostalP INT,
  NumeroP INT, RSocial VARCHAR(60), id_Loc INT, ParTel VARCHAR(30), Celular VARCHAR(30), DirNum VARCHAR(10), IdDpto VARCHAR(10),
  Observaciones TEXT, CondIVA INT, CUIT VARCHAR(20));
INSERT INTO personas VALUES
  (1, 'PEREZ JUAN', 'R', 1, 2, 2000, 3000, 0, '', 1, '341-4400000', '341-155000000', '123', '2A', '', 1, ''),
  (2, 'GOMEZ ANA', 'R', 3, NULL, 2132, NULL, 0, '', 3, '341-4900000', '', '45', '', '', 1, ''),
  (10, 'TRANSPORTES SUR', 'F', 2, NULL, 3000, NULL, 0, '', 2, '342-4500000', '', '', '', 'Entrega\r\nlos martes', 1, '30-11111111-1'),
  (11, 'EXPRESO D''AGOSTINO', 'F', 4, NULL, 2000, NULL, 0, '', 1, '341-4300000', '', '', '', '', 3, '30-22222222-2'),
  (0, 'SIN TRANSPORTE', 'F', NULL, NULL, 2000, NULL, 0, '', 1, '', '', '', '', '', 1, ''),
  (20, 'DISTRIBUIDORA', 'P', 4, NULL, 2000, NULL, 501, 'DISTRIBUIDORA O''NEIL SA', 1, '', '', '', '', '', 1, ''),
  (21, 'MAYORISTA', 'P', NULL, NULL, 3000, NULL, 502, 'MAYORISTA CENTRO SRL', 2, '', '', '', '', '', 1, ''),
  (0, 'SIN PROVEEDOR', 'P', NULL, NULL, 2000, NULL, 0, 'NINGUNO', 1, '', '', '', '', '', 1, '');

CREATE TABLE clientes (id_cliente VARCHAR(10), id_Loc INT, id_categoria INT, CUIT VARCHAR(20), nro_documento VARCHAR(15), dalta DATETIME,
  dfechanac DATE, nombres VARCHAR(60), Apellido VARCHAR(60), Domicilio VARCHAR(100), tel1 VARCHAR(30), tel2 VARCHAR(30), cel1 VARCHAR(30),
  cel2 VARCHAR(30), email1 VARCHAR(60), email2 VARCHAR(60));
INSERT INTO clientes VALUES
  ('C101', 1, 1, '20-12345678-9', '12345678', '2020-05-10 10:30:00', '1980-02-29', 'MARIA', 'LOPEZ', 'SAN MARTIN 100', '4400001', '', '155000001', '', 'maria@example.com', ''),
  ('102', 2, 5, '123', '123456', NULL, NULL, 'JOSE', 'D''ALESSANDRO', 'CORDOBA 200', '', '', '', '', '', ''),
  ('C103', 9, 2, '00000000000', 'S/N', '1890-01-01 00:00:00', '1890-06-01', 'ANA', 'RUIZ', 'MITRE 300', '4900002', '4900003', '', '', '', 'ana@example.com');

CREATE TABLE Familias (id_familia INT PRIMARY KEY, familia VARCHAR(50));
INSERT INTO Familias VALUES (1, 'ALMACEN'), (2, 'BEBIDAS'), (3, 'LIMPIEZA');

CREATE TABLE Marcas (id_marca INT PRIMARY KEY, marca VARCHAR(50));
INSERT INTO Marcas VALUES (1, 'ARCOR'), (2, 'COCA COLA'), (3, 'LA SERENISIMA');

CREATE TABLE Articulos (id_articulo INT PRIMARY KEY, descripcion VARCHAR(100), id_marca INT, id_flia INT, estado INT, costo DECIMAL(12,2),
  precio DECIMAL(12,2), stock DECIMAL(12,2), tamanio DECIMAL(10,3), unidad VARCHAR(5), codbarra VARCHAR(20));
INSERT INTO Articulos VALUES
  (1001, 'GALLETITAS DULCES', 1, 1, 1, 50.00, 80.00, 100, 0.5, 'KG', '7790001000011'),
  (1002, 'GASEOSA COLA 2L', 2, 2, 1, 300.00, 450.00, 24, 2, 'LT', '7790002000028'),
  (1003, 'LECHE ENTERA', 3, 1, 0, 100.00, 150.00, 0, 1, '', NULL),
  (1004, 'DETERGENTE', 99, 3, 1, 200.00, 320.00, 10, 0.75, 'LT', '7790004000042'),
  (1005, 'CHOCOLATE D''ONOFRIO', 1, 1, 1, 120.50, 199.90, 35, NULL, NULL, '7790005000059');

CREATE TABLE ventas (fecha DATETIME, FechaDoc DATETIME, Anulada INT, aIVA21 DECIMAL(12,2), aIVA10 DECIMAL(12,2), Guia INT, CodTra INT,
  CodCli INT, TipoDoc CHAR(2), LetraDoc CHAR(1), PuestoDoc INT, NroDoc INT, CodVen INT, NetoGrav DECIMAL(12,2), Descuento DECIMAL(12,2),
  ImpTotal DECIMAL(12,2), IVARI DECIMAL(12,2), CondIVA INT, CondVen INT, Obs VARCHAR(200), FechaEnv DATETIME, Usuario VARCHAR(20));
INSERT INTO ventas VALUES
  ('2024-01-02 10:00:00', '2024-01-02 10:00:00', 0, 21.00, 0, 0, 10, 101, 'FV', 'A', 1, 100, 1, 100.00, 0, 121.00, 21.00, 1, 2, 'Primera venta', '2024-01-03 09:00:00', 'CAJERO'),
  ('2024-01-03 11:00:00', '2024-01-03 11:00:00', 1, 10.50, 0, 0, 0, 102, 'FV', 'B', 1, 101, 7, 50.00, 0, 60.50, 10.50, 5, 1, 'Anulada', NULL, 'ADMINISTRADOR'),
  ('2024-01-04 12:00:00', '2024-01-04 12:00:00', 0, 10.50, 0, 0, 0, 101, 'NC', 'A', 1, 5, 1, 50.00, 0, 60.50, 10.50, 1, 1, 'Devolución', NULL, 'CAJERO'),
  ('2024-01-04 13:00:00', '2024-01-04 13:00:00', 0, 0, 0, 0, 0, 101, 'AN', 'A', 1, 7, 1, 10.00, 0, 12.10, 2.10, 1, 1, '', NULL, 'CAJERO'),
  ('2024-01-05 14:00:00', '2024-01-05 14:00:00', 0, 0, 0, 0, 0, 0, 'FV', 'A', 1, 102, 1, 10.00, 0, 12.10, 2.10, 1, 1, '', NULL, 'CAJERO'),
  ('2024-01-06 09:00:00', '2024-01-06 09:00:00', 0, 94.50, 0, 0, 0, 102, 'FV', 'A', 1, 103, 1, 450.00, 0, 544.50, 94.50, 1, 4, '', NULL, 'CAJERO');

CREATE TABLE vencuerpo (TipoDoc CHAR(2), LetraDoc CHAR(1), PuestoDoc INT, NroDoc INT, renglon INT, Codigo VARCHAR(20), Cantidad DECIMAL(12,3),
  Precio DECIMAL(12,2), Descuento DECIMAL(12,2), PorDcto DECIMAL(6,2), Descripcion VARCHAR(100), IvaRI DECIMAL(12,2));
INSERT INTO vencuerpo VALUES
  ('FV', 'A', 1, 100, 1, '1001', 1, 80.00, 0, 0, 'GALLETITAS DULCES', 16.80),
  ('FV', 'A', 1, 100, 2, '1005', 1, 20.00, 0, 0, 'CHOCOLATE D''ONOFRIO', 4.20),
  ('FV', 'B', 1, 101, 1, '1001', 1, 50.00, 0, 0, 'GALLETITAS DULCES', 10.50),
  ('NC', 'A', 1, 5, 1, '1001', 1, 50.00, 0, 0, 'GALLETITAS DULCES', 10.50),
  ('AN', 'A', 1, 7, 1, '1001', 1, 10.00, 0, 0, 'GALLETITAS DULCES', 2.10),
  ('FV', 'A', 1, 102, 1, '1001', 1, 10.00, 0, 0, 'GALLETITAS DULCES', 2.10),
  ('FV', 'A', 1, 103, 1, '1002', 1, 450.00, 5.00, 1.10, 'GASEOSA COLA 2L', 94.50),
  ('FV', 'A', 1, 103, 2, '9999999', 1, 10.00, 0, 0, 'ARTICULO DADO DE BAJA', 2.10),
  ('FV', 'A', 1, 103, 3, '1001', 1, 80.00, 0, 0, 'GALLETITAS DULCES', 16.80);
