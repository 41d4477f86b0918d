''' <summary>
''' Runs the migration routine ProcesoGeneral on frmPrincipal through MigrarCon. Each test first
''' resets the destination with DestinoInicial, then picks modules and options on the form, and
''' sometimes seeds or constrains destination tables with Ejecutar. Results are read back from the
''' destination as text rows with Filas, or as single values with Valor, and compared under a fixed
''' ORDER BY. Tests that add a constraint or delete seed rows undo it in Finally, because later
''' tests rely on the destination as DestinoInicial leaves it.
''' </summary>
Public Class MigracionTests

    ''' <summary>
    ''' Each row becomes its columns' ToString texts joined by "|", with DBNull written as NULL; a
    ''' row (1, "ALMACEN") gives "1|ALMACEN", and decimals keep the scale the destination returns,
    ''' as in 0.5000.
    ''' </summary>
    Private Shared Function Filas(consulta As String) As String()
        Return Leer(consulta).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) If(IsDBNull(v), "NULL", v.ToString)))).ToArray
    End Function

    <Fact>
    Public Sub RubrosEnUnDestinoNuevoTomanLosIdsDesdeUno()
        DestinoInicial()
        MigrarCon(Sub(f) Modulos(f, f.chbRubros))
        ' In an empty table the ids start at 1, and the reserved 9999 row, which DestinoInicial
        ' keeps, is not renumbered.
        Assert.Equal({"1|ALMACEN", "2|BEBIDAS", "3|LIMPIEZA", "9999|SIN RUBRO"}, Filas("SELECT IdRubro, NombreRubro FROM Rubros ORDER BY IdRubro"))
    End Sub

    <Fact>
    Public Sub MarcasSoloAgreganLosNombresQueFaltan()
        DestinoInicial()
        ' With COCA COLA already at id 7, only the other two names are added, numbered 8 and 9
        ' right after it.
        Ejecutar("INSERT INTO Marcas (IdMarca, NombreMarca) VALUES (7, 'COCA COLA')")
        MigrarCon(Sub(f) Modulos(f, f.chbMarcas))
        Assert.Equal({"7|COCA COLA", "8|ARCOR", "9|LA SERENISIMA", "9999|SIN MARCA"}, Filas("SELECT IdMarca, NombreMarca FROM Marcas ORDER BY IdMarca"))
    End Sub

    <Fact>
    Public Sub ProductosTodoConCostoStockYPrecio()
        DestinoInicial()
        MigrarCon(
            Sub(f)
                Modulos(f, f.chbRubros, f.chbMarcas, f.chbProductos)
                ' This option adds, on top of the products, the branch 1 cost and stock rows and
                ' the list 1 sale price rows.
                f.rdbProductosYRelacionados.Checked = True
            End Sub)
        ' Article 1004 is missing, as in the load's grid, and a size, unit or bar code the product
        ' lacks comes through as NULL.
        Assert.Equal({"1001|GALLETITAS DULCES|0.5000|KG|1|1|True|7790001000011|21.0000",
                      "1002|GASEOSA COLA 2L|2.0000|LT|2|2|True|7790002000028|21.0000",
                      "1003|LECHE ENTERA|NULL|NULL|3|1|False|NULL|21.0000",
                      "1005|CHOCOLATE D´ONOFRIO|NULL|NULL|1|1|True|7790005000059|21.0000"},
                     Filas("SELECT IdProducto, NombreProducto, Tamano, IdUnidadDeMedida, IdMarca, IdRubro, Activo, CodigoDeBarras, Alicuota FROM Productos ORDER BY IdProducto"))
        Assert.Equal({"1001|50.0000|100.0000", "1002|300.0000|24.0000", "1003|100.0000|0.0000", "1005|120.5000|35.0000"},
                     Filas("SELECT IdProducto, PrecioCosto, Stock FROM ProductosSucursales WHERE IdSucursal = 1 ORDER BY IdProducto"))
        Assert.Equal({"1001|80.0000", "1002|450.0000", "1003|150.0000", "1005|199.9000"},
                     Filas("SELECT IdProducto, PrecioVenta FROM ProductosSucursalesPrecios WHERE IdSucursal = 1 AND IdListaPrecios = 1 ORDER BY IdProducto"))
    End Sub

    <Fact>
    Public Sub ProductosSoloSinSucursalesNiPrecios()
        DestinoInicial()
        MigrarCon(
            Sub(f)
                Modulos(f, f.chbProductos)
                f.rdbProductos.Checked = True
            End Sub)
        ' Without Rubros and Marcas migrated, every product gets the reserved 9999 rows.
        Assert.Equal({"1001|9999|9999", "1002|9999|9999", "1003|9999|9999", "1005|9999|9999"}, Filas("SELECT IdProducto, IdMarca, IdRubro FROM Productos ORDER BY IdProducto"))
        ' With this option no branch cost rows or price rows are written.
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ProductosSucursales")))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ProductosSucursalesPrecios")))
    End Sub

    <Fact>
    Public Sub SoloTamanioActualizaLosProductosQueExistenYNoCreaOtros()
        DestinoInicial()
        ' 1001 and 1003 already exist with other sizes, while 1002 and 1005 are not in the
        ' destination at all.
        Ejecutar("INSERT INTO Productos (IdProducto, NombreProducto, Tamano, IdUnidadDeMedida) VALUES ('1001', 'GALLETITAS', NULL, NULL), ('1003', 'LECHE', 9, 'KG')")
        MigrarCon(
            Sub(f)
                Modulos(f, f.chbProductos)
                f.rdbProductosSoloTamaniosKG.Checked = True
            End Sub)
        ' Only size and unit change: 1001 gets 0.5 KG, 1003 goes from 9 KG to NULL, the names are
        ' kept and no other product is added.
        Assert.Equal({"1001|GALLETITAS|0.5000|KG", "1003|LECHE|NULL|NULL"}, Filas("SELECT IdProducto, NombreProducto, Tamano, IdUnidadDeMedida FROM Productos ORDER BY IdProducto"))
    End Sub

    <Fact>
    Public Sub EmpleadosTransportistasYProveedoresDeLasPersonas()
        DestinoInicial()
        MigrarCon(Sub(f) Modulos(f, f.chbEmpleados, f.chbTransportistas, f.chbProveedores))
        ' Employees are keyed by document type COD and the person number, and both are marked as
        ' sellers.
        Assert.Equal({"COD|1|PEREZ JUAN|SAN MARTIN 123 2A|2000|True", "COD|2|GOMEZ ANA|MITRE 45 |2132|True"},
                     Filas("SELECT TipoDocEmpleado, NroDocEmpleado, NombreEmpleado, Direccion, IdLocalidad, EsVendedor FROM Empleados ORDER BY NroDocEmpleado"))
        ' A line feed in a carrier's note and the apostrophe in a name are kept, and an empty note
        ' reads back as empty text, not NULL.
        Assert.Equal({"10|TRANSPORTES SUR|3000|6|30-11111111-1|Entrega" & vbLf & "los martes", "11|EXPRESO D'AGOSTINO|2000|4|30-22222222-2|"},
                     Filas("SELECT IdTransportista, NombreTransportista, IdLocalidadTransportista, IdCategoriaFiscalTransportista, CuitTransportista, Observacion FROM Transportistas ORDER BY IdTransportista"))
        Assert.Equal({"501|501|DISTRIBUIDORA ONEIL SA|2000|True", "502|502|MAYORISTA CENTRO SRL|2000|True"},
                     Filas("SELECT IdProveedor, CodigoProveedor, NombreProveedor, IdLocalidadProveedor, Activo FROM Proveedores ORDER BY IdProveedor"))
        ' A supplier that the destination rejects stops the run, which then writes none of them.
        DestinoInicial()
        Ejecutar("ALTER TABLE Proveedores ADD CONSTRAINT prueba_rechazo CHECK (IdProveedor <> 502)")
        Try
            ' Migrar rolls the destination back and rethrows, so the failure surfaces as an
            ' exception whose message carries the unsaved-records text.
            Assert.Contains("No se grabaron los registros.", Assert.ThrowsAny(Of Exception)(Sub() MigrarCon(Sub(f) Modulos(f, f.chbProveedores))).Message)
        Finally
            Ejecutar("ALTER TABLE Proveedores DROP CONSTRAINT prueba_rechazo")
        End Try
        ' Supplier 501, which the constraint allows, is gone too.
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Proveedores")))
    End Sub

    <Fact>
    Public Sub ClientesConSusCallesZonaYVendedor()
        DestinoInicial()
        MigrarCon(Sub(f) Modulos(f, f.chbClientes))
        ' Streets are keyed by name and locality: SAN MARTIN 2000 and BELGRANO 2000 are the two
        ' rows DestinoInicial keeps, so SAN MARTIN is not added twice, and POR MIGRACION goes
        ' under locality 9999.
        Assert.Equal({"BELGRANO|2000", "CORDOBA|3000", "MITRE|2132", "O'HIGGINS|2000", "POR MIGRACION|9999", "SAN MARTIN|2000"},
                     Filas("SELECT NombreCalle, IdLocalidad FROM Calles ORDER BY NombreCalle, IdLocalidad"))
        ' The run also creates the zone General and a placeholder employee COD 1 whose address is
        ' Sin Migrar.
        Assert.Equal("General", Valor("SELECT IdZonaGeografica FROM ZonasGeograficas"))
        Assert.Equal("Sin Migrar", Valor("SELECT Direccion FROM Empleados WHERE TipoDocEmpleado = 'COD' AND NroDocEmpleado = 1"))
        ' Client 101 keeps its full data, including a 29 February birth date, while 102 and 103
        ' lack documents and get an empty CUIT, a NULL document, category 1 and 1900-01-01 for
        ' both dates; the dates are formatted to the minute and to the day before comparing.
        Assert.Equal({"101|MARIA LOPEZ|2000|20123456789|DNI|12345678|2|2020-05-10 10:30|1980-02-29",
                      "102|JOSE D´ALESSANDRO|3000||NULL|NULL|1|1900-01-01 00:00|1900-01-01",
                      "103|ANA RUIZ|3700||NULL|NULL|1|1900-01-01 00:00|1900-01-01"},
                     Leer("SELECT IdCliente, NombreCliente, IdLocalidad, Cuit, TipoDocCliente, NroDocCliente, IdCategoriaFiscal, FechaAlta, FechaNacimiento FROM Clientes ORDER BY IdCliente").Rows.Cast(Of DataRow).
                         Select(Function(r) String.Join("|", r(0), r(1), r(2), r(3), If(IsDBNull(r(4)), "NULL", r(4)), If(IsDBNull(r(5)), "NULL", r(5)), r(6), CDate(r(7)).ToString("yyyy-MM-dd HH:mm"), CDate(r(8)).ToString("yyyy-MM-dd"))))
        ' With no street in the destination yet, the streets are numbered from 1.
        DestinoInicial()
        Ejecutar("DELETE FROM Calles")
        Try
            MigrarCon(Sub(f) Modulos(f, f.chbClientes))
            ' Streets with no previous rows start at 1, and POR MIGRACION takes 99999 here.
            Assert.Equal({"1|SAN MARTIN", "2|O'HIGGINS", "3|MITRE", "4|CORDOBA", "99999|POR MIGRACION"}, Filas("SELECT IdCalle, NombreCalle FROM Calles ORDER BY IdCalle"))
        Finally
            ' Puts back the two streets DestinoInicial keeps, which the other tests expect.
            Ejecutar("DELETE FROM Calles")
            Ejecutar("INSERT INTO Calles VALUES (1, 'SAN MARTIN', 2000), (2, 'BELGRANO', 2000)")
        End Try
    End Sub

    <Fact>
    Public Sub VentasDelRangoConImpuestosProductosYVentasNumeros()
        DestinoInicial()
        MigrarCon(
            Sub(f)
                Modulos(f, f.chbProductos)
                f.rdbProductos.Checked = True
                f.chbVentas.Checked = True
                f.dtpVentasDesde.Value = New Date(2024, 1, 1)
                f.dtpVentasHasta.Value = New Date(2024, 1, 31)
            End Sub)
        ' The AN sale maps to no type and the sale of client 0 is left out; the credit note is negated.
        Assert.Equal({"FACT|A|100|101|100.0000|121.0000||3", "FACT|A|103|102|450.0000|544.5000||2", "FACT|B|101|102|50.0000|60.5000|ANULADO|1", "NCRED|A|5|101|-50.0000|-60.5000||1"},
                     Filas("SELECT IdTipoComprobante, Letra, NumeroComprobante, IdCliente, SubTotal, ImporteTotal, IdEstadoComprobante, IdFormasPago FROM Ventas ORDER BY IdTipoComprobante, Letra, NumeroComprobante"))
        ' Each tax is the sale's total minus its subtotal: 121 - 100 = 21 for sale 100, 544.5 -
        ' 450 = 94.5 for sale 103, and -60.5 - (-50) = -10.5 for the credit note.
        Assert.Equal({"FACT|100|21.0000", "FACT|101|10.5000", "FACT|103|94.5000", "NCRED|5|-10.5000"},
                     Filas("SELECT IdTipoComprobante, NumeroComprobante, Importe FROM VentasImpuestos ORDER BY IdTipoComprobante, NumeroComprobante"))
        ' After the unknown product of sale 103 its later lines are left out too.
        Assert.Equal({"FACT|100|1|1001|1.0000", "FACT|100|2|1005|1.0000", "FACT|101|1|1001|1.0000", "FACT|103|1|1002|1.0000", "NCRED|5|1|1001|-1.0000"},
                     Filas("SELECT IdTipoComprobante, NumeroComprobante, Orden, IdProducto, Cantidad FROM VentasProductos ORDER BY IdTipoComprobante, NumeroComprobante, Orden"))
        ' Employee number 7, not among the migrated people, is expected under the name
        ' Inexistente.
        Assert.Equal("Inexistente", Valor("SELECT NombreEmpleado FROM Empleados WHERE NroDocEmpleado = 7"))
        ' Each counter holds the highest number migrated for its type and letter, for instance 103
        ' out of FACT A sales 100 and 103; NDEB has no sale in range and keeps the 0
        ' DestinoInicial sets.
        Assert.Equal({"FACT|A|103", "FACT|B|101", "NCRED|A|5", "NDEB|A|0"},
                     Filas("SELECT IdTipoComprobante, LetraFiscal, Numero FROM VentasNumeros WHERE IdTipoComprobante IN ('FACT', 'NCRED', 'NDEB') ORDER BY IdTipoComprobante, LetraFiscal"))
    End Sub

    <Fact>
    Public Sub UnaSegundaCorridaActualizaEnLugarDeInsertarOtraVez()
        Dim tablas As String() = {"Rubros", "Marcas", "Productos", "ProductosSucursales", "ProductosSucursalesPrecios", "Empleados", "Transportistas", "Proveedores", "Calles", "Clientes", "Ventas", "VentasProductos"}
        ' Each entry reads as "table count", so the two snapshots compare table by table.
        Dim cuenta As Func(Of String()) = Function() tablas.Select(Function(t) t & " " & Valor("SELECT COUNT(*) FROM " & t).ToString).ToArray
        Dim primera As String() = Nothing
        DestinoInicial()
        ConFormulario(
            Sub(f)
                ' Varias stays on, so every module migrates, together with the January 2024 sales.
                f.chbVentas.Checked = True
                f.dtpVentasDesde.Value = New Date(2024, 1, 1)
                f.dtpVentasHasta.Value = New Date(2024, 1, 31)
                Migrar(f)
                primera = cuenta()
                ' Destination rows are changed between the two runs, and the second run must write
                ' the source values back over them.
                Ejecutar("UPDATE Clientes SET NombreCliente = 'CAMBIADO' WHERE IdCliente = 101")
                Ejecutar("UPDATE ProductosSucursalesPrecios SET PrecioVenta = 1 WHERE IdProducto = '1001'")
                Ejecutar("UPDATE Transportistas SET NombreTransportista = 'CAMBIADO' WHERE IdTransportista = 10")
                ' The last sale is gone, while the earlier ones are still there.
                For Each tabla As String In {"Ventas", "VentasImpuestos", "VentasProductos"}
                    Ejecutar("DELETE FROM " & tabla & " WHERE NumeroComprobante = 103")
                Next
                Migrar(f)
            End Sub)
        ' Equal counts show the second run updated the existing rows and only added back the
        ' deleted sale 103.
        Assert.Equal(primera, cuenta())
        Assert.Equal("MARIA LOPEZ", Valor("SELECT NombreCliente FROM Clientes WHERE IdCliente = 101"))
        Assert.Equal(80D, CDec(Valor("SELECT PrecioVenta FROM ProductosSucursalesPrecios WHERE IdProducto = '1001'")))
        Assert.Equal("TRANSPORTES SUR", Valor("SELECT NombreTransportista FROM Transportistas WHERE IdTransportista = 10"))
    End Sub

End Class
