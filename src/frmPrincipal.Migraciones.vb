' Moves data from a MySQL database (_mys) into SQL Server (_sql) for the modules checked on the
' form. ProcesoGeneral counts the steps to run, opens one transaction, calls each MigrarTabla
' method in a fixed order with a shared TablaActual counter, records each step's totals through
' AnotarInfo and commits at the end. Each step reads its source rows into a DataTable, keeps
' progress in the shared _regActual and _registros fields, refreshes the display through
' SetRegistros and throws when CancelarProceso is set, which stops everything before the commit.
' SQL text is built in the shared _stb builder and the inserts list, with EscaparTexto for SQL
' Server literals and EscaparTextoMySql for MySQL ones. ActualizaTablaVentasNumeros runs after
' MigrarTablaVentas because it copies the highest number found in Ventas back into VentasNumeros.
Imports System.Text

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form


#Region "Auxiliares"
    ''' <summary>
    ''' Sets the shared _codiZonaG to a usable zone id and makes sure that id exists in
    ''' ZonasGeograficas. A null or empty input becomes "General", and anything longer than 20
    ''' characters keeps only its first 20, so a 25-character id is stored under its first 20
    ''' characters.
    ''' </summary>
    Private Sub ControloExistenciaZonaGeografica(ByVal idZonaGeografica As String)
        If String.IsNullOrEmpty(idZonaGeografica) Then
            _codiZonaG = "General"
        ElseIf idZonaGeografica.Length > 20 Then
            _codiZonaG = idZonaGeografica.Substring(0, 20)
        Else
            _codiZonaG = idZonaGeografica
        End If

        ' The lookup uses the normalized code, not the raw parameter, so a long input is matched
        ' on its 20-character prefix.
        Dim dt As DataTable = _sql.GetDataTable("select IdZonaGeografica from zonasgeograficas where IdZonaGeografica = '" + EscaparTexto(_codiZonaG) + "'")

        If dt.Rows.Count = 0 Then
            ' Inserts only when the lookup found nothing, so repeated calls with the same zone add
            ' one row at most. The name column gets the untruncated input, and for a null or empty
            ' input EscaparTexto yields an empty string, so the "General" zone is created with an
            ' empty name.
            _sql.Execute("INSERT INTO ZonasGeograficas (IdZonaGeografica,NombreZonaGeografica) VALUES ('" + EscaparTexto(_codiZonaG) + "','" + EscaparTexto(idZonaGeografica) + "')")
        End If
    End Sub
    ''' <summary>
    ''' Prepares text for a single-quoted SQL Server literal by doubling each quote, so O'Brien
    ''' becomes O''Brien. Nothing comes back as an empty string, so callers can concatenate the
    ''' result without a null check.
    ''' </summary>
    Private Shared Function EscaparTexto(ByVal valor As String) As String
        If valor Is Nothing Then Return String.Empty
        Return valor.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Used for literals sent to MySQL, which by default treats a backslash inside a string as an
    ''' escape character. Backslashes are doubled as well as quotes, so a\b'c becomes a\\b''c.
    ''' </summary>
    Private Shared Function EscaparTextoMySql(ByVal valor As String) As String
        If valor Is Nothing Then Return String.Empty
        Return valor.Replace("\", "\\").Replace("'", "''")
    End Function
    ''' <summary>
    ''' Returns the IdCalle of the first street with exactly this name in this locality, or 0 when
    ''' there is none. It overwrites the shared _str and _dt fields, so any caller relying on their
    ''' earlier contents loses them.
    ''' </summary>
    Private Function GetIdCalleNueva(ByVal nombreCalle As String, ByVal idLocalidad As Integer) As Integer
        Dim idCalle As Integer
        _str = String.Format("select IdCalle from calles where nombrecalle = '{0}' and IdLocalidad = {1}", EscaparTexto(nombreCalle), idLocalidad)
        _dt = _sql.GetDataTable(_str)
        If _dt.Rows.Count > 0 Then
            idCalle = Integer.Parse(_dt.Rows(0)("IdCalle").ToString)
        Else
            idCalle = 0
        End If

        Return idCalle
    End Function
#End Region

#Region "Migraciones"
    ''' <summary>
    ''' Runs the migration of every checked module, in order, inside one SQL Server transaction.
    ''' An error leaves the transaction open for the caller's Catch, which rolls it back.
    ''' </summary>
    Private Sub ProcesoGeneral()
        ' TablaActual starts at zero and is passed by reference to every step, so whatever
        ' IndicadorMigracionSQLServer does to it carries over to the next step.
        Dim TablaActual As Long = 0

        ' Every step builds its statements in this one builder, so each step must clear it before
        ' appending.
        _stb = New StringBuilder

        ' _cantTablasSQLServer holds the number of steps about to run. Each of the six single-step
        ' modules adds one; for example Rubros, Productos and Ventas checked gives 1 + 1 + 2 = 4.
        _cantTablasSQLServer = 0
        For Each chb As CheckBox In {chbRubros, chbMarcas, chbProductos, chbEmpleados, chbTransportistas, chbProveedores}
            If chb.Checked Then _cantTablasSQLServer += 1
        Next
        ' Clientes and Ventas take two steps each.
        If chbClientes.Checked Then _cantTablasSQLServer += 2
        If chbVentas.Checked Then _cantTablasSQLServer += 2

        ' The transaction opens before the first step, so every Execute of every step belongs to
        ' it and nothing is kept unless the commit is reached.
        _sql.BeginTran()

        ' The steps run in this fixed order whatever order the boxes were checked in. Rubros and
        ' Marcas come before Productos, which resolves each article's marca and familia through
        ' GetMarca and GetRubro.
        If chbRubros.Checked Then
            MigrarTablaRubros(TablaActual)
            AnotarInfo("Rubros")
        End If
        If chbMarcas.Checked Then
            MigrarTablaMarcas(TablaActual)
            AnotarInfo("Marcas")
        End If
        If chbProductos.Checked Then
            MigrarTablaProductos(TablaActual)
            AnotarInfo("Productos")
        End If
        If chbEmpleados.Checked Then
            MigrarTablaPersonasEmpleados(TablaActual)
            AnotarInfo("Empleados")
        End If
        If chbTransportistas.Checked Then
            MigrarTablaPersonasTransportistas(TablaActual)
            AnotarInfo("Transportistas")
        End If
        If chbProveedores.Checked Then
            MigrarTablaPersonasProveedores(TablaActual)
            AnotarInfo("Proveedores")
        End If
        If chbClientes.Checked Then
            ' Calles runs before Clientes within the same module, so the streets are migrated
            ' before the customers.
            MigrarTablaCalles(TablaActual)
            AnotarInfo("Calles")
            MigrarTablaPersonasClientes(TablaActual)
            AnotarInfo("Clientes")
        End If
        If chbVentas.Checked Then
            ' Ventas must come first: ActualizaTablaVentasNumeros reads the highest
            ' NumeroComprobante from the Ventas table that MigrarTablaVentas has just filled.
            MigrarTablaVentas(TablaActual)
            AnotarInfo("Ventas")
            ActualizaTablaVentasNumeros(TablaActual)
            AnotarInfo("VentasNumeros")
        End If

        ' Reached only when no step threw, including a cancellation, which every step raises as an
        ' exception.
        _sql.CommitTran()
    End Sub

    ''' <summary>
    ''' Records the step just run and its records in _info, which Ctrl+I shows.
    ''' </summary>
    Private Sub AnotarInfo(tabla As String)
        ' Reads the counters as the step just run left them, producing a line such as "Marcas: 12
        ' / 15". In Ventas, rows that were skipped still count toward the first number.
        _info.AppendLine(tabla & ": " & _regActual.ToString & " / " & _registros.ToString)
    End Sub

    Public Sub MigrarTablaRubros(ByRef TablaActual As Long)
        ' ExisteNombreRubro decides which family names are already present, and GetUltimoRubro
        ' supplies the base for the next id.
        MigrarTablaNombres(TablaActual, "Familias", "Rubros", "SELECT id_familia, familia FROM Familias", AddressOf ExisteNombreRubro, AddressOf GetUltimoRubro, "INSERT INTO Rubros (IdRubro, NombreRubro) VALUES (@Id, @Nombre)")
    End Sub

    Public Sub MigrarTablaMarcas(ByRef TablaActual As Long)
        ' Same flow as Rubros, with MySQL Marcas feeding SQL Server Marcas through
        ' ExisteNombreMarca and GetUltimaMarca.
        MigrarTablaNombres(TablaActual, "Marcas", "Marcas", "SELECT id_marca, marca FROM Marcas", AddressOf ExisteNombreMarca, AddressOf GetUltimaMarca, "INSERT INTO Marcas (IdMarca, NombreMarca) VALUES (@Id, @Nombre)")
    End Sub

    ''' <summary>
    ''' Each source row (id, name) whose name is not in the destination yet is inserted with the
    ''' next id below 9999; names already there are left as they are.
    ''' </summary>
    Private Sub MigrarTablaNombres(ByRef TablaActual As Long, tablaOrigen As String, tablaDestino As String, consulta As String, existeNombre As Func(Of String, Boolean), getUltimoId As Func(Of Integer), insert As String)
        Dim dt As DataTable
        Dim nombre As String

        ' Cleared before the progress indicator is shown, so the display does not carry the
        ' previous step's count.
        _regActual = 0

        IndicadorMigracionSQLServer(TablaActual)

        Me.lblTablaActual.Text = tablaOrigen 'Tabla de Mysql
        Me.lblTablaDestino.Text = tablaDestino 'Tabla de Sql Server

        Log.Escribir("Migro tabla " + Me.lblTablaDestino.Text + ".")

        Me.tslPie.Text = "Haciendo consulta MySQL de " + tablaOrigen + " para " + tablaDestino + "."
        ' DoEvents lets the labels repaint before the MySQL query blocks the UI thread.
        Application.DoEvents()

        ' The whole source table is loaded at once, and its row count becomes the total shown in
        ' the progress display.
        dt = _mys.GetDataTable(consulta)
        _registros = dt.Rows.Count

        Me.tslPie.Text = "Recorriendo registros de " + tablaOrigen + " para " + tablaDestino + "."

        For Each dr As DataRow In dt.Rows
            ' Cancellation is checked before each row and raised as an exception, so it leaves the
            ' loop and ProcesoGeneral without ever reaching CommitTran.
            If CancelarProceso Then
                Throw New Exception("Proceso Cancelado por el Usuario.")
            End If

            Me.SetRegistros()

            ' Only the name in column 1 is used; the source id in column 0 is ignored because
            ' destination ids come from getUltimoId.
            nombre = dr(1).ToString
            If Not existeNombre(nombre) Then
                ' The new id is the current last id plus one, so a last id of 7 gives 8.
                ' getUltimoId is called again for every insert, not once per table.
                _sql.Execute(insert, New SqlClient.SqlParameter("@Id", getUltimoId() + 1), New SqlClient.SqlParameter("@Nombre", nombre))
            End If

            ' Counts every row read, whether it was inserted or skipped as an existing name.
            _regActual += 1
        Next

        ' A final refresh after the loop so the display shows the full count.
        Me.SetRegistros()
    End Sub

    ''' <summary>
    ''' Migrates the Articulos of the "Cargar Información" join in the mode of the Productos tab:
    ''' products only, products with branch 1's cost, stock and list 1's price, or only the size and
    ''' unit of products that already exist.
    ''' </summary>
    Public Sub MigrarTablaProductos(ByRef TablaActual As Long)
        Dim dt As DataTable
        Dim idProducto As String
        Dim descripcion As String
        Dim unidad As String
        Dim tamano As Decimal
        Dim conTamano As Boolean
        Dim valores As Object()

        _regActual = 0

        IndicadorMigracionSQLServer(TablaActual)

        Me.lblTablaActual.Text = "Articulos" 'Tabla de Mysql
        Me.lblTablaDestino.Text = "Productos" 'Tabla de Sql Server

        Log.Escribir("Migro tabla " + Me.lblTablaDestino.Text + ".")

        Me.tslPie.Text = "Haciendo consulta MySQL de Articulos para Productos."
        Application.DoEvents()

        ' The inner joins drop any article whose marca or familia has no match in the MySQL
        ' tables, so those articles are never migrated. Rows come in id_articulo order.
        dt = _mys.GetDataTable("SELECT * FROM Articulos A INNER JOIN Marcas M ON M.id_marca = A.id_marca INNER JOIN Familias F ON F.id_familia = A.id_flia ORDER BY id_articulo")
        _registros = dt.Rows.Count

        Me.tslPie.Text = "Recorriendo registros de Articulos para Productos."

        For Each dr As DataRow In dt.Rows
            If CancelarProceso Then
                Throw New Exception("Proceso Cancelado por el Usuario.")
            End If

            Me.SetRegistros()

            idProducto = dr("id_articulo").ToString
            descripcion = dr("descripcion").ToString
            unidad = dr("unidad").ToString
            ' A size that is empty or not numeric stays 0, because TryParse leaves 0 when it
            ' fails.
            tamano = 0
            Decimal.TryParse(dr("tamanio").ToString, tamano)

            ' In size-only mode, articles that do not exist in Productos are skipped entirely; no
            ' product is created.
            If Me.rdbProductosSoloTamaniosKG.Checked Then
                If ExisteProducto(idProducto) Then
                    ' Size and unit go together or not at all, as in Productos_I.
                    conTamano = tamano > 0 And Not String.IsNullOrEmpty(unidad)
                    ' For example, size 1.5 with unit "KG" writes both values, while size 0 or an
                    ' empty unit writes NULL to both columns.
                    _sql.Execute("UPDATE Productos SET Tamano = @Tamano, IdUnidadDeMedida = @IdUnidadDeMedida WHERE IdProducto = @IdProducto", _
                                 New SqlClient.SqlParameter("@Tamano", If(conTamano, CObj(tamano), DBNull.Value)), _
                                 New SqlClient.SqlParameter("@IdUnidadDeMedida", If(conTamano, CObj(unidad), DBNull.Value)), _
                                 New SqlClient.SqlParameter("@IdProducto", idProducto))
                End If
            Else
                ' The arguments of Productos_I and Productos_U, which take the same list.
                valores = {idProducto, descripcion, tamano, unidad, GetMarca(dr("marca").ToString), 0, GetRubro(dr("familia").ToString), 0, 0, "IVA", 21D, -1D, _
                           True, GetEstado(CInt(dr("estado"))), False, False, dr("codbarra").ToString, False, False, "", False, False, True, True, 1, False, False, False, _
                           "", "", "", "", 0, False, 1, 0D, 0, "", "", False, False, False, False, "", False, 0, 0L, "", "", False, _
                           0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, False, Nothing, Nothing, 0D, "", Nothing, False, Nothing, _
                           "", False, 0D, "", 0, 0, 0, False, 0, 0D, "", False, False, 0D, 0D, 0D, 0D}
                ' CallByName chooses Productos_U or Productos_I at run time, depending on whether
                ' the product exists, and executes the SQL text it returns. Both receive the same
                ' positional list, so any entry added to or moved in valores has to match both
                ' signatures. The first entries are the id, description, size and unit, followed
                ' by the results of GetMarca and GetRubro.
                _sql.Execute(CStr(CallByName(Me, If(ExisteProducto(idProducto), "Productos_U", "Productos_I"), CallType.Method, valores)))

                ' Each write is chosen between its _U and _I form by an existence check, so
                ' running the migration again updates branch 1 and its price list 1 rather than
                ' adding rows.
                If Me.rdbProductosYRelacionados.Checked Then
                    ' CDec on costo and stock throws when the column is NULL or not numeric, and
                    ' that aborts the whole migration.
                    _sql.Execute(CStr(CallByName(Me, If(ExisteProductoSucursal(idProducto, 1), "ProductosSucursales_U", "ProductosSucursales_I"), CallType.Method, _
                                                 idProducto, 1, 0D, CDec(dr("costo")), CDec(dr("stock")), 0D, 0D, 0D, "Migrador", "", 0D, 0D, 0D, 0D)))
                    _sql.Execute(CStr(CallByName(Me, If(ExisteProductoSucursalPrecio(idProducto, 1, 1), "ProductosSucursalesPrecios_U", "ProductosSucursalesPrecios_I"), CallType.Method, _
                                                 idProducto, 1, 1, CDec(dr("precio")), Date.Now, "Migrador")))
                End If
            End If

            _regActual += 1
        Next

        Me.SetRegistros()
    End Sub

    Public Sub MigrarTablaPersonasTransportistas(ByRef TablaActual As Long)
        Dim dt As DataTable
        Dim observacion As String = String.Empty

        _regActual = 0

        IndicadorMigracionSQLServer(TablaActual)

        Me.lblTablaActual.Text = "personas" 'Tabla de Mysql
        Me.lblTablaDestino.Text = "Transportistas" 'Tabla de Sql Server

        Log.Escribir("Migro tabla " + Me.lblTablaDestino.Text + ".")

        Me.tslPie.Text = "Haciendo consulta MySQL de Personas para Transportistas."
        Application.DoEvents()

        ' Only personas with tipo 'F' and a nonzero Codigo are read as transport companies.
        dt = _mys.GetDataTable("SELECT * FROM personas where tipo = 'F' AND Codigo <> 0")
        _registros = dt.Rows.Count

        Me.tslPie.Text = "Recorriendo registros de personas para Transportistas."
        _regActual = 0

        ' The shared builder is emptied at the start of each row, since one statement per row is
        ' appended to it.
        For Each dr As DataRow In dt.Rows
            'Limpio la Variable
            _stb.Length = 0
            If CancelarProceso Then
                Throw New Exception("Proceso Cancelado por el Usuario.")
            End If

            ' Carriage returns are removed and the text is trimmed before it is escaped into the
            ' statement.
            observacion = dr("Observaciones").ToString.Replace(vbCr, "").Trim

            Me.SetRegistros()

            With _stb
                ' Codigo is used directly as IdTransportista: an existing id is updated and a new
                ' one is inserted. In both branches the address is written empty and CodPostal
                ' goes into IdLocalidadTransportista.
                If Not ExisteTransportista(CInt(dr("Codigo").ToString)) Then
                    .Append("INSERT INTO Transportistas")
                    .Append("           (IdTransportista")
                    .Append("           ,NombreTransportista")
                    .Append("           ,DireccionTransportista")
                    .Append("           ,IdLocalidadTransportista")
                    .Append("           ,TelefonoTransportista")
                    .Append("           ,IdCategoriaFiscalTransportista")
                    .Append("           ,CuitTransportista")
                    .Append("           ,Observacion)")
                    .Append("     VALUES")
                    ' Text values pass through EscaparTexto, while Codigo and CodPostal are placed
                    ' into the SQL exactly as they come from MySQL.
                    .AppendFormat(" ({0},'{1}','{2}',{3},'{4}',{5},'{6}','{7}')",
                        dr("Codigo"),
                        EscaparTexto(dr("Nombre").ToString),
                        "",
                        dr("CodPostal"),
                        EscaparTexto(dr("ParTel").ToString),
                        GetCategoriaFiscal(CInt(dr("CondIVA").ToString)),
                        EscaparTexto(dr("CUIT").ToString),
                        EscaparTexto(observacion))
                Else
                    ' Takes the same argument list as the INSERT, so {0} (Codigo) appears only in
                    ' the WHERE clause.
                    .AppendFormat("UPDATE Transportistas " & _
                            "SET " & _
                            "           NombreTransportista='{1}'" & _
                            "           ,DireccionTransportista='{2}'" & _
                            "           ,IdLocalidadTransportista='{3}'" & _
                            "           ,TelefonoTransportista='{4}'" & _
                            "           ,IdCategoriaFiscalTransportista='{5}'" & _
                            "           ,CuitTransportista='{6}'" & _
                            "           ,Observacion='{7}'" & _
                            "     WHERE IdTransportista={0}",
                        dr("Codigo"),
                        EscaparTexto(dr("Nombre").ToString),
                        "",
                        dr("CodPostal"),
                        EscaparTexto(dr("ParTel").ToString),
                        GetCategoriaFiscal(CInt(dr("CondIVA").ToString)),
                        EscaparTexto(dr("CUIT").ToString),
                        EscaparTexto(observacion))
                End If
            End With

            ' Each row's statement runs at once, inside the transaction opened by ProcesoGeneral.
            _sql.Execute(_stb.ToString)
            _regActual += 1
        Next

        Me.SetRegistros()

    End Sub

    Public Sub MigrarTablaVentas(ByRef TablaActual As Long)
        IndicadorMigracionSQLServer(TablaActual)

        Me.lblTablaActual.Text = "Ventas" 'Tabla de Mysql
        Me.lblTablaDestino.Text = "Ventas" 'Tabla de Sql Server

        Log.Escribir("Migro tabla " + Me.lblTablaDestino.Text + ".")

        Dim dt As DataTable
        Dim dtTiposComprobantes As DataTable
        Dim dtVentasAuxiliar As DataTable
        Dim tipoDoc As String, matNeto21, matNeto10 As Decimal
        Dim cantidad_a_la_matriz As Decimal
        Dim fechaenv As Date
        Dim precioVta, ImporteDescuento, totalImpuestos As Decimal
        Dim guia As Integer
        Dim tipoComprobante As String
        Dim letraComprobante As String
        Dim centroEmisor As Integer
        Dim numeroComprobante As Long

        Dim idCliente As Long
        Dim codTran As Integer
        Dim estado As String = String.Empty
        Dim sql As String

        ' coeficiente scales line quantities and coefValores scales amounts. Both are set only
        ' when a TiposComprobantes row matches, so for a type with no match they keep the previous
        ' row's values.
        Dim coeficiente As Integer
        Dim coefValores As Integer
        totalImpuestos = 0
        guia = 0
        codTran = 0
        tipoComprobante = String.Empty
        idCliente = 0
        coeficiente = 0
        coefValores = 0
        matNeto21 = 0
        matNeto10 = 0
        cantidad_a_la_matriz = 0
        precioVta = 0
        ImporteDescuento = 0

        Try
            _stb.Length = 0

            ' TiposComprobantes is loaded once and then filtered in memory for every sale, which
            ' avoids one query per row.
            dtTiposComprobantes = _sql.GetDataTable("SELECT * FROM TiposComprobantes")

            Me.tslPie.Text = "Recuperando datos de Ventas."
            Application.DoEvents()

            'Poblamos tabla de ventas 
            ' MySQL reads a datetime literal only with its delimiters, as in 'yyyy-MM-dd HH:mm:ss'.
            sql = String.Format("SELECT * FROM ventas WHERE FechaDoc >= '{0} 00:00:00' AND FechaDoc <= '{1} 23:59:59'", Me.dtpVentasDesde.Value.ToString("yyyy-MM-dd"), Me.dtpVentasHasta.Value.ToString("yyyy-MM-dd"))

            ' The range covers whole days at both ends, from 00:00:00 on the start date to
            ' 23:59:59 on the end date.
            dt = _mys.GetDataTable(sql)
            Log.Escribir("Query ejecutada: " + sql)
            _registros = dt.Rows.Count

            Me.tslPie.Text = "Recorriendo registros de Ventas."
            _regActual = 0

            Application.DoEvents()

            Dim recorrerRegistros As Boolean = True

            _registros = dt.Rows.Count
            Log.Escribir("Comienzo a recorrer todos los registros de Ventas.")
            For Each dr As DataRow In dt.Rows
                recorrerRegistros = True

                ' inserts gathers the header, tax and line statements of one sale, so they are
                ' executed together only after the whole sale has been built.
                inserts.Clear()

                If CancelarProceso Then
                    Throw New Exception("Proceso Cancelado por el Usuario")
                End If

                Me.SetRegistros()

                Log.Escribir("Cliente = " + dr("CodCli").ToString)

                ' The status resets for each sale and becomes "ANULADO" only when Anulada is
                ' exactly "1"; otherwise an empty status is written.
                estado = "" : totalImpuestos = 0

                If Not String.IsNullOrEmpty(dr("Anulada").ToString) Then
                    If dr("Anulada").ToString = "1" Then
                        estado = "ANULADO"
                    End If
                End If

                Log.Escribir("Reviso los IVAs.")

                ' totalImpuestos adds aIVA21 and aIVA10 whenever they parse, so values of 210 and
                ' 52.5 give 262.5, and a missing value adds nothing.
                If Not String.IsNullOrEmpty(dr("aIVA21").ToString) Then
                    matNeto21 = 0
                    If Decimal.TryParse(dr("aIVA21").ToString, matNeto21) Then
                        totalImpuestos += matNeto21
                    End If
                End If

                If Not String.IsNullOrEmpty(dr("aIVA10").ToString) Then
                    matNeto10 = 0
                    If Decimal.TryParse(dr("aIVA10").ToString, matNeto10) Then
                        totalImpuestos += matNeto10
                    End If
                End If


                If Not String.IsNullOrEmpty(dr("Guia").ToString) Then
                    Integer.TryParse(dr("Guia").ToString, guia)
                End If

                If Not String.IsNullOrEmpty(dr("CodTra").ToString) Then
                    Integer.TryParse(dr("CodTra").ToString, codTran)
                End If

                Log.Escribir("Reviso los Clientes.")

                ' Long.Parse throws on a non-numeric CodCli. A missing or zero client marks the
                ' sale to be skipped.
                idCliente = 0
                If Not String.IsNullOrEmpty(dr("CodCli").ToString) Then
                    idCliente = Long.Parse(dr("CodCli").ToString)
                End If
                If idCliente = 0 Then
                    recorrerRegistros = False
                End If

                Log.Escribir("Tipo y Nro Doc. = " + dr("TipoDoc").ToString + "-" + dr("LetraDoc").ToString)

                'ID TIPO COMPROBANTE
                tipoComprobante = GetTiposComprobantes(dr("TipoDoc").ToString, dr("LetraDoc").ToString)

                ' A document type and letter that map to no comprobante type also mark the sale to
                ' be skipped.
                If tipoComprobante = "" Then
                    recorrerRegistros = False
                End If

                ' Both coefficients are read from CoeficienteValores. A value of -1, for example,
                ' stores a NetoGrav of 100 as -100.
                If dtTiposComprobantes.Select("IdTipoComprobante = '" + EscaparTexto(tipoComprobante) + "'").Length > 0 Then
                    coeficiente = Integer.Parse(dtTiposComprobantes.Select("IdTipoComprobante = '" + EscaparTexto(tipoComprobante) + "'")(0)("CoeficienteValores").ToString)
                    coefValores = Integer.Parse(dtTiposComprobantes.Select("IdTipoComprobante = '" + EscaparTexto(tipoComprobante) + "'")(0)("CoeficienteValores").ToString)
                End If

                ' The counter advances before the skip check, so skipped sales still count as
                ' processed in the progress display and in AnotarInfo.
                _regActual += 1

                If recorrerRegistros = False Then
                    Continue For
                End If
                Log.Escribir("Comienza la carga Reg. " + _regActual.ToString)


                ' A sale is identified by branch 1, type, letter, PuestoDoc and NroDoc. Sales
                ' already present are skipped, so running the same date range again adds no
                ' duplicates.
                If Not ExisteVenta(1, tipoComprobante, dr("LetraDoc").ToString, CInt(dr("PuestoDoc").ToString), CLng(dr("NroDoc").ToString)) Then
                    'BEGIN EMPLEADOS
                    If Not Me.ExisteEmpleado("COD", dr("CodVen").ToString) Then
                        ' Builds a placeholder seller for an unknown CodVen, with document type
                        ' "COD", the name "Inexistente" and locality 9999.
                        With _stb
                            .Length = 0
                            .Append("INSERT INTO Empleados")
                            .Append("           (TipoDocEmpleado")
                            .Append("           ,NroDocEmpleado")
                            .Append("           ,NombreEmpleado")
                            .Append("           ,TelefonoEmpleado")
                            .Append("           ,CelularEmpleado")
                            .Append("           ,EsVendedor")
                            .Append("           ,EsComprador")
                            .Append("           ,ComisionPorVenta")
                            .Append("           ,Direccion")
                            .Append("           ,IdLocalidad")
                            .Append(" )    VALUES (")
                            .AppendFormat("           '{0}'", "COD")
                            .AppendFormat("           ,{0}", dr("CodVen").ToString)
                            .AppendFormat("           ,'{0}'", "Inexistente")
                            .AppendFormat("           ,'{0}'", "")
                            .AppendFormat("           ,'{0}'", "")
                            .AppendFormat("           ,{0}", 1)
                            .AppendFormat("           ,{0}", 1)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,'{0}'", "")
                            .AppendFormat("           ,{0}", 9999)
                            .Append(")")
                        End With

                        ' Executed at once, not queued in inserts, so the seller row already
                        ' exists when the sale header that names it is executed.
                        _sql.Execute(_stb.ToString)
                        Log.Escribir("Tuve que insertar el vendedor.")

                    End If
                    'END EMPLEADOS

                    'Comienzo con el alta de encabezado de Ventas.

                    With _stb
                        ' Each AppendFormat after VALUES fills the column in the same position in
                        ' the list above, so a column and its value have to be added or removed
                        ' together.
                        .Length = 0
                        .Append("INSERT INTO Ventas")
                        .Append("           (IdSucursal")
                        .Append("           ,IdTipoComprobante")
                        .Append("           ,Letra")
                        .Append("           ,CentroEmisor")
                        .Append("           ,NumeroComprobante")
                        .Append("           ,Fecha")
                        .Append("           ,TipoDocVendedor")
                        .Append("           ,NroDocVendedor")
                        .Append("           ,SubTotal")
                        .Append("           ,DescuentoRecargo")
                        .Append("           ,ImporteTotal")
                        .Append("           ,IdCliente")
                        .Append("           ,IdCategoriaFiscal")
                        .Append("           ,IdFormasPago")
                        .Append("           ,Observacion")
                        .Append("           ,ImporteBruto")
                        .Append("           ,DescuentoRecargoPorc")
                        .Append("           ,IdEstadoComprobante")
                        .Append("           ,IdTipoComprobanteFact")
                        .Append("           ,LetraFact")
                        .Append("           ,CentroEmisorFact")
                        .Append("           ,NumeroComprobanteFact")
                        .Append("           ,NumeroPlanilla")
                        .Append("           ,NumeroMovimiento")
                        .Append("           ,ImportePesos")
                        .Append("           ,ImporteTickets")
                        .Append("           ,ImporteTarjetas")
                        .Append("           ,ImporteCheques")
                        .Append("           ,Kilos")
                        .Append("           ,Bultos")
                        .Append("           ,ValorDeclarado")
                        .Append("           ,IdTransportista")
                        .Append("           ,NumeroLote")
                        .Append("           ,TotalImpuestos")
                        .Append("           ,FechaEnvio")
                        .Append("           ,CantidadInvocados")
                        .Append("           ,CantidadLotes")
                        .Append("           ,Usuario")
                        .Append("           ,FechaAlta")
                        .Append("           ,CAE")
                        .Append("           ,CAEVencimiento")
                        .Append("           ,Utilidad")
                        .Append("           ,FechaTransmisionAFIP")
                        .Append("           ,FechaActualizacion")
                        .Append("           ,CotizacionDolar")
                        .Append("           ,ComisionVendedor")
                        .Append("           ,MercDespachada")
                        .Append("           ,ImporteTransfBancaria")
                        .Append(")     VALUES")
                        ' Branch 1 is fixed for every migrated sale, matching the ExisteVenta
                        ' check above.
                        .AppendFormat("           ({0}", 1)
                        .AppendFormat("           ,'{0}'", EscaparTexto(tipoComprobante))
                        .AppendFormat("           ,'{0}'", EscaparTexto(dr("LetraDoc").ToString))
                        .AppendFormat("           ,{0}", dr("PuestoDoc").ToString)
                        .AppendFormat("           ,{0}", dr("NroDoc").ToString)
                        ' FechaDoc is parsed with the current culture and written as yyyyMMdd
                        ' HH:mm:ss, an unseparated form that SQL Server reads regardless of its
                        ' language setting.
                        .AppendFormat("           ,'{0}'", (DateTime.Parse(dr("FechaDoc").ToString)).ToString("yyyyMMdd HH:mm:ss"))
                        .AppendFormat("           ,'{0}'", "COD")
                        .AppendFormat("           ,{0}", Integer.Parse(dr("CodVen").ToString))
                        ' SubTotal, DescuentoRecargo, ImporteTotal and ImporteBruto all use the
                        ' source amounts multiplied by coefValores.
                        .AppendFormat("           ,{0}", Decimal.Parse(dr("NetoGrav").ToString) * coefValores)
                        .AppendFormat("           ,{0}", Decimal.Parse(dr("Descuento").ToString) * coefValores)
                        .AppendFormat("           ,{0}", Decimal.Parse(dr("ImpTotal").ToString) * coefValores)
                        .AppendFormat("           ,{0}", idCliente)
                        .AppendFormat("           ,{0}", dr("CondIVA").ToString)
                        .AppendFormat("           ,{0}", GetFormasPago(Integer.Parse(dr("CondVen").ToString)))
                        ' Obs is cut to its first 100 characters before escaping, so the doubled
                        ' quotes do not count toward that limit.
                        If dr("Obs").ToString.Length > 100 Then
                            .AppendFormat("           ,'{0}'", EscaparTexto(dr("Obs").ToString.Substring(0, 100)))
                        Else
                            .AppendFormat("           ,'{0}'", EscaparTexto(dr("Obs").ToString))
                        End If

                        .AppendFormat("           ,{0}", Decimal.Parse(dr("NetoGrav").ToString) * coefValores)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,'{0}'", estado)
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", "null")
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", totalImpuestos)
                        ' Uses FechaEnv when it parses as a date and the current time otherwise.
                        If DateTime.TryParse(dr("FechaEnv").ToString, fechaenv) = True Then

                            .AppendFormat("           ,'{0}'", fechaenv.ToString("yyyMMdd HH:mm:ss"))
                        Else
                            .AppendFormat("           ,'{0}'", Date.Now.ToString("yyyMMdd HH:mm:ss"))

                        End If
                        .AppendFormat("           ,{0}", 0)
                        .AppendFormat("           ,{0}", 0)
                        ' The user name keeps at most its first 10 characters.
                        If dr("Usuario").ToString.Length > 10 Then
                            .AppendFormat("           ,'{0}'", EscaparTexto(dr("Usuario").ToString.Substring(0, 10)))
                        Else
                            .AppendFormat("           ,'{0}'", EscaparTexto(dr("Usuario").ToString))
                        End If
                        .AppendFormat("           ,'{0}'", Date.Now.ToString("yyyyMMdd HH:mm:ss"))
                        .AppendFormat("           ,null")
                        .AppendFormat("           ,null")
                        .AppendFormat("           ,0")
                        .AppendFormat("           ,null")
                        .AppendFormat("           ,'{0}'", Date.Now.ToString("yyyyMMdd HH:mm:ss"))
                        .AppendFormat("           ,0")
                        .AppendFormat("           ,0")
                        .AppendFormat("           ,1")
                        .AppendFormat("           ,0")
                        .AppendFormat(")")
                    End With
                    ' The header is queued first, so it is executed before the tax and line rows
                    ' of the same sale.
                    inserts.Add(_stb.ToString)

                    Log.Escribir("Agrego cabecera de Ventas.")

                    'Cargar Tabla de Impuestos del Comprobante
                    With _stb
                        .Length = 0
                        ' Each sale gets exactly one tax row, IVA at 21, with Bruto and Neto both
                        ' taken from NetoGrav, Importe from IVARI and Total from ImpTotal, all
                        ' multiplied by coefValores.
                        .Append("INSERT INTO VentasImpuestos")
                        .Append("           (IdSucursal")
                        .Append("           ,IdTipoComprobante")
                        .Append("           ,Letra")
                        .Append("           ,CentroEmisor")
                        .Append("           ,NumeroComprobante")
                        .Append("           ,IdTipoImpuesto")
                        .Append("           ,Alicuota")
                        .Append("           ,Bruto")
                        .Append("           ,Neto")
                        .Append("           ,Importe")
                        .Append("           ,Total)")
                        .Append("     VALUES")
                        .AppendFormat("           ({0}", 1)
                        .AppendFormat("           ,'{0}'", EscaparTexto(tipoComprobante))
                        .AppendFormat("           ,'{0}'", EscaparTexto(dr("LetraDoc").ToString))
                        .AppendFormat("           ,{0}", dr("PuestoDoc").ToString)
                        .AppendFormat("           ,{0}", dr("NroDoc").ToString)
                        .AppendFormat("           ,'IVA'")
                        .AppendFormat("           ,21")
                        .AppendFormat("           ,{0}", Decimal.Parse(dr("NetoGrav").ToString) * coefValores)
                        .AppendFormat("           ,{0}", Decimal.Parse(dr("NetoGrav").ToString) * coefValores)
                        .AppendFormat("           ,{0}", Decimal.Parse(dr("IVARI").ToString) * coefValores)
                        .AppendFormat("           ,{0})", Decimal.Parse(dr("ImpTotal").ToString) * coefValores)
                    End With
                    inserts.Add(_stb.ToString)

                    'Comienzo a insertar los productos de la venta
                    tipoDoc = dr("TipoDoc").ToString
                    letraComprobante = dr("LetraDoc").ToString
                    centroEmisor = CInt(dr("PuestoDoc").ToString)
                    numeroComprobante = CLng(dr("NroDoc").ToString)

                    ' This query runs on MySQL, so the text keys use EscaparTextoMySql. The lines
                    ' are matched on the same four keys that identify the sale.
                    sql = "SELECT * FROM vencuerpo WHERE TipoDoc = '" + EscaparTextoMySql(tipoDoc) + "' AND LetraDoc = '" + EscaparTextoMySql(letraComprobante) + "' AND PuestoDoc = " + centroEmisor.ToString + " AND NroDoc = " + numeroComprobante.ToString

                    dtVentasAuxiliar = _mys.GetDataTable(sql)

                    Log.Escribir("Comienzo a insertar los productos de la venta.")
                    For Each cpr As DataRow In dtVentasAuxiliar.Rows
                        ' The quantity is multiplied by coeficiente, the discount by coefValores,
                        ' and the price is used as it is; an empty field leaves 0.
                        cantidad_a_la_matriz = 0
                        If Not String.IsNullOrEmpty(cpr("Cantidad").ToString) Then
                            cantidad_a_la_matriz = Decimal.Parse(cpr("Cantidad").ToString) * coeficiente
                        End If
                        precioVta = 0
                        If Not String.IsNullOrEmpty(cpr("Precio").ToString) Then
                            Decimal.TryParse(cpr("Precio").ToString, precioVta)
                        End If
                        ImporteDescuento = 0
                        If Not String.IsNullOrEmpty(cpr("Descuento").ToString) Then
                            ImporteDescuento = Decimal.Parse(cpr("Descuento").ToString * coefValores)
                        End If

                        ' A line whose product code is missing from SQL Server Productos sets
                        ' recorrerRegistros to False. Nothing resets it inside this loop, so that
                        ' line and every later line of the sale are left out, while the header and
                        ' any earlier lines are still inserted. Lines with an empty code are kept.
                        If Not String.IsNullOrEmpty(cpr("Codigo").ToString) Then
                            If _sql.GetDataTable("select * from productos where idproducto = '" + EscaparTexto(cpr("codigo").ToString) + "'").Rows.Count = 0 Then
                                recorrerRegistros = False
                            End If
                        End If

                        If recorrerRegistros = False Then Continue For

                        With _stb
                            .Length = 0
                            .Append("INSERT INTO VentasProductos")
                            .Append("           (IdSucursal")
                            .Append("           ,IdTipoComprobante")
                            .Append("           ,Letra")
                            .Append("           ,CentroEmisor")
                            .Append("           ,NumeroComprobante")
                            .Append("           ,Orden")
                            .Append("           ,IdProducto")
                            .Append("           ,Cantidad")
                            .Append("           ,Precio")
                            .Append("           ,Costo")
                            .Append("           ,DescRecGeneral")
                            .Append("           ,DescuentoRecargo")
                            .Append("           ,PrecioLista")
                            .Append("           ,Utilidad")
                            .Append("           ,ImporteTotal")
                            .Append("           ,DescuentoRecargoProducto")
                            .Append("           ,DescuentoRecargoPorc")
                            .Append("           ,DescRecGeneralProducto")
                            .Append("           ,PrecioNeto")
                            .Append("           ,ImporteTotalNeto")
                            .Append("           ,Kilos")
                            .Append("           ,DescuentoRecargoPorc2")
                            .Append("           ,NombreProducto")
                            .Append("           ,IdTipoImpuesto")
                            .Append("           ,AlicuotaImpuesto")
                            .Append("           ,ImporteImpuesto")
                            .Append("           ,ComisionVendedorPorc")
                            .Append("           ,ComisionVendedor")
                            .Append(" )    VALUES")
                            .AppendFormat("           ({0}", 1)
                            .AppendFormat("           ,'{0}'", EscaparTexto(tipoComprobante))
                            .AppendFormat("           ,'{0}'", EscaparTexto(dr("LetraDoc").ToString))
                            .AppendFormat("           ,{0}", dr("PuestoDoc").ToString)
                            .AppendFormat("           ,{0}", dr("NroDoc").ToString)
                            .AppendFormat("           ,{0}", cpr("renglon").ToString)
                            .AppendFormat("           ,'{0}'", EscaparTexto(cpr("codigo").ToString))
                            .AppendFormat("           ,{0}", cantidad_a_la_matriz)
                            .AppendFormat("           ,{0}", precioVta)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            ' ImporteTotal is quantity times price minus the discount, so 2 × 50 −
                            ' 10 gives 90.
                            .AppendFormat("           ,{0}", (cantidad_a_la_matriz * precioVta) - ImporteDescuento)
                            .AppendFormat("           ,{0}", ImporteDescuento.ToString)
                            .AppendFormat("           ,{0}", cpr("PorDcto").ToString)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            ' The description goes through NormalizarString and then Truncar with
                            ' a limit of 60 before it is escaped.
                            .AppendFormat("           ,'{0}'", EscaparTexto(StringExtensions.Truncar(StringExtensions.NormalizarString(cpr("Descripcion").ToString), 60)))
                            .AppendFormat("           ,'{0}'", "IVA")
                            .AppendFormat("           ,{0}", 21)
                            .AppendFormat("           ,{0}", Decimal.Parse(cpr("IvaRI").ToString) * coefValores)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat("           ,{0}", 0)
                            .AppendFormat(")")
                        End With
                        Log.Escribir("Inserto producto." + cpr("codigo").ToString)
                        inserts.Add(_stb.ToString)
                    Next

                    ' The queued statements run in the order they were added, header first, all
                    ' inside the transaction opened by ProcesoGeneral.
                    For Each ins As String In inserts
                        Log.Escribir("Inserto todo junto." + _regActual.ToString)
                        _sql.Execute(ins)
                    Next

                Else
                    ' An existing sale goes to the next row with nothing queued or executed.
                    Continue For
                End If
            Next

            Me.SetRegistros()
        Catch ex As Exception
            ' The error is logged and rethrown unchanged, so ProcesoGeneral stops without
            ' committing.
            Log.Escribir("Dio error en MigrarTablaVentas.")
            Throw
        End Try

    End Sub

    Public Sub ActualizaTablaVentasNumeros(ByRef TablaActual As Long)
        Dim dt, dtVentas As DataTable
        Dim dr As DataRow
        Dim ultimoNumero As Long

        IndicadorMigracionSQLServer(TablaActual)

        Log.Escribir("Migro tabla " + Me.lblTablaDestino.Text + ".")

        Me.tslPie.Text = "Actualizando tabla VentasNumeros"
        Application.DoEvents()

        ' Every numbering row in SQL Server is realigned, including those for types that had no
        ' migrated sales.
        dt = _sql.GetDataTable("SELECT * FROM ventasnumeros")
        _registros = dt.Rows.Count

        _regActual = 0

        For Each dr In dt.Rows

            If CancelarProceso Then
                Throw New Exception("Proceso Cancelado por el Usuario")
            End If

            Me.SetRegistros()

            ultimoNumero = 0

            ' Takes the highest NumeroComprobante for the row's type, letter and centro emisor. If
            ' Ventas holds 15, 16 and 20 for that key, Numero becomes 20.
            dtVentas = _sql.GetDataTable("select max(numeroComprobante) numero from ventas" + _
                            " WHERE IdTipoComprobante = '" + EscaparTexto(dr("IdTipoComprobante").ToString) + "'" + _
                            " AND Letra = '" + EscaparTexto(dr("LetraFiscal").ToString) + "'" + _
                            " AND CentroEmisor = " + dr("CentroEmisor").ToString)

            ' MAX always returns one row, with NULL when nothing matches, so the empty-string
            ' check leaves ultimoNumero at 0 and the counter is set to 0.
            If dtVentas.Rows.Count > 0 Then
                If Not String.IsNullOrEmpty(dtVentas.Rows(0)("numero").ToString) Then
                    ultimoNumero = Long.Parse(dtVentas.Rows(0)("numero").ToString)
                End If
            End If

            ' The tab before each clause keeps the SQL keywords apart when the fragments are
            ' joined.
            With _stb
                .Length = 0
                .Append("UPDATE VentasNumeros ")
                .AppendFormat(vbTab & vbTab & "SET Numero = {0} ", ultimoNumero)
                .AppendFormat(vbTab & vbTab & "WHERE IdTipoComprobante = '{0}'", EscaparTexto(dr("IdTipoComprobante").ToString))
                .AppendFormat(vbTab & vbTab & "AND LetraFiscal = '{0}' ", EscaparTexto(dr("LetraFiscal").ToString))
                .AppendFormat(vbTab & vbTab & "AND CentroEmisor = {0}", dr("CentroEmisor").ToString)
            End With

            _sql.Execute(_stb.ToString)

            ' Each numbering row counts once toward the progress shown by SetRegistros and
            ' recorded by AnotarInfo.
            _regActual += 1
        Next

        Me.SetRegistros()

    End Sub

#End Region

End Class
