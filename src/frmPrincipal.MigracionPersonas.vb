Imports System.Text

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Public Sub MigrarTablaCalles(ByRef TablaActual As Long)

        ' TablaActual is passed by reference, so the indicator increments the caller's counter and
        ' the tables label and bar show the new position before this table's work starts.
        IndicadorMigracionSQLServer(TablaActual)

        lblTablaActual.Text = "Calles"
        lblTablaDestino.Text = "Calles"

        Log.Escribir("Migro tabla " & lblTablaDestino.Text & ".")

        tslPie.Text = "Haciendo consulta MySQL"
        ' DoEvents repaints the labels and status text set above before the source query blocks
        ' the UI thread.
        Application.DoEvents()

        Dim dtCalles As DataTable

        ' _stb is a form-wide builder shared by every migration method, and the Catch in
        ' cmdDatosSQLServer_Click appends its text to the error report. Each use therefore resets
        ' Length to 0 first, and on failure the report shows the last statement built.
        With _stb
            .Length = 0

            ' Grouping keeps one row for each distinct street, postal code and locality name, so a
            ' street used under two postal codes yields two rows and is written twice.
            .Append("select ca.codigo, ca.nombre, pe.codpostal, lo.nombre from calles ca ")
            .Append(" inner join personas pe on ca.codigo = pe.idcalle")
            .Append(" inner join localidades lo on lo.codpostal = pe.codpostal")
            .Append(" group by ca.codigo, ca.nombre, pe.codpostal, lo.nombre")
            .Append(" order by pe.codpostal, ca.codigo")
        End With

        dtCalles = _mys.GetDataTable(_stb.ToString())

        With _stb
            .Length = 0

            ' This second query covers the streets referenced by the persons' partner address. It
            ' aliases codpostalP as codpostal so the merged rows fill the same column as the first
            ' query.
            .Append("select ca.codigo, ca.nombre, pe.codpostalP codpostal, lo.nombre from calles ca  ")
            .Append(" inner join personas pe on ca.codigo = pe.paridcalle")
            .Append(" inner join localidades lo on lo.codpostal = pe.codpostalP")
            .Append(" group by ca.codigo, ca.nombre, pe.codpostalP, lo.nombre")
            .Append(" order by pe.codpostal, ca.codigo")
        End With

        ' Merge appends the partner-address rows to dtCalles. The loop below then handles both
        ' sets in one pass, and the row total counts both.
        dtCalles.Merge(_mys.GetDataTable(_stb.ToString()))

        Dim IdCalle As Integer = 0


        ' _registros and _regActual are the form-wide counters that SetRegistros turns into the
        ' records label and bar. They must be reset here because every table reuses them.
        _registros = dtCalles.Rows.Count
        _regActual = 0

        For Each row As DataRow In dtCalles.Rows
            ' Cancellation is checked before each row. The exception reaches the Catch in
            ' cmdDatosSQLServer_Click, which rolls back the destination transaction.
            If CancelarProceso Then
                Throw New Exception("Proceso Cancelado por el Usuario")
            End If

            SetRegistros()

            ' Clearing the builder before the skip test means a skipped row leaves _stb empty
            ' rather than holding the previous row's statement.
            _stb.Length = 0

            ' A DBNull postal code also gives an empty string here. Skipped rows never reach the
            ' increment at the end, so _regActual can finish below _registros.
            If String.IsNullOrEmpty(row("codpostal").ToString) Then
                Continue For
            End If

            ' The street is matched by its name and postal code, not by its source code. A result
            ' of 0 is taken as no existing street, and the code then inserts one.
            IdCalle = GetIdCalleNueva(row("Nombre").ToString(), Integer.Parse(row("codpostal").ToString()))

            If IdCalle = 0 Then

                ' MAX is NULL while Calles is empty, so the first street gets 1.
                IdCalle = CInt(Val(_sql.GetDataTable("SELECT MAX(IdCalle) FROM Calles").Rows(0)(0).ToString) + 1)
                ' The new id comes from the MAX read just above on every insert, so ids are
                ' consecutive in the order rows arrive. For example, with 40 rows already present
                ' the next street gets 41.
                _stb.Append("INSERT INTO Calles")
                _stb.Append("           (IdCalle")
                _stb.Append("           ,NombreCalle")
                _stb.Append("           ,IdLocalidad)")
                _stb.Append("     VALUES")
                _stb.Append(String.Format("           ({0}", IdCalle))
                ' Doubling single quotes keeps a name containing an apostrophe inside the SQL
                ' string literal, so Don Bosco's stays one value as Don Bosco''s.
                _stb.Append(String.Format("           ,'{0}'", row("Nombre").ToString().Replace("'", "''")))
                ' The postal code itself is stored as IdLocalidad. For example, a row with
                ' codpostal 3700 links the street to locality 3700.
                _stb.Append(String.Format("           ,{0})", Integer.Parse(row("codpostal").ToString())))
            Else
                ' An existing street is rewritten in place, so its name and locality take the
                ' values of the latest source row that maps to it.
                _stb.Append("UPDATE Calles")
                _stb.Append("   SET ")
                _stb.Append(String.Format("      NombreCalle = '{0}'", row("Nombre").ToString().Replace("'", "''")))
                _stb.Append(String.Format("      ,IdLocalidad = {0} ", Integer.Parse(row("codpostal").ToString())))
                _stb.Append(String.Format("     WHERE IdCalle = {0} ", IdCalle))
            End If

            ' The statement runs through _sql, whose transaction the caller's Catch rolls back if
            ' a later row fails.
            _sql.Execute(_stb.ToString())

            ' The counter advances only after Execute returns, so a failing statement is not
            ' counted.
            _regActual += 1
        Next

        ' Street 99999 is the fallback that GetIdCalle returns when no street can be resolved.
        ' Creating it here once, after the loop, lets later references to it point at an existing
        ' row.
        If Not ExisteCalle(99999) Then
            _stb.Length = 0
            _stb.Append("INSERT INTO Calles")
            _stb.Append("           (IdCalle")
            _stb.Append("           ,NombreCalle")
            _stb.Append("           ,IdLocalidad)")
            _stb.Append("     VALUES")
            _stb.Append(String.Format("           ({0}", 99999))
            _stb.Append(String.Format("           ,'{0}'", "POR MIGRACION"))
            ' The fallback street is stored with locality 9999 rather than a real postal code.
            _stb.Append(String.Format("           ,{0})", 9999))

            _sql.Execute(_stb.ToString())
        End If

        ' This final call shows the completed count. Inside the loop, SetRegistros runs before
        ' each increment, so its last display lags by one.
        SetRegistros()
    End Sub

    ''' <summary>
    ''' The incoming idCalle is only validated and never used for the lookup, which goes by name and
    ''' postal code. For example, ("", ..) gives 99999, ("-3", ..) gives 99999, ("15", "Mitre", "")
    ''' gives 99999, and ("15", "Mitre", "3700") gives the matched id or 99999. Non-numeric text
    ''' throws from Integer.Parse.
    ''' </summary>
    Private Function GetIdCalle(idCalle As String, nombreCalle As String, codPostal As String) As Integer

        If String.IsNullOrEmpty(idCalle) Then Return 99999

        If Integer.Parse(idCalle) <= 0 Then Return 99999

        If codPostal <> "" Then
            ' The result is also left in the form-wide _idCalle field, which keeps the last
            ' resolved id after this returns.
            _idCalle = GetIdCalleNueva(nombreCalle, CInt(codPostal))
            If _idCalle <> 0 Then
                Return _idCalle
            Else
                Return 99999
            End If
        Else
            Return 99999
        End If

    End Function

    Private Function ExisteTransportista(idTransportista As Integer) As Boolean
        ' Each Existe* helper runs one destination query and reports whether at least one row came
        ' back. The migrations use this to choose between UPDATE and INSERT.
        If _sql.GetDataTable("select IdTransportista from transportistas where idTransportista = " & idTransportista.ToString()).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteProveedor(idProveedor As Integer) As Boolean
        ' The parameter is compared with CodigoProveedor, the supplier code column, and not with
        ' the idProveedor key that is selected.
        If _sql.GetDataTable("select idProveedor from Proveedores where CodigoProveedor = " & idProveedor.ToString()).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function

    Private Function ExisteCliente(idCliente As Long) As Boolean
        ' Clients are matched on CodigoCliente. MigrarTablaPersonasClientes passes the numeric
        ' part of the source id_cliente here.
        If _sql.GetDataTable("select CodigoCliente from Clientes where CodigoCliente = " & idCliente.ToString()).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function

    Private Function ExisteVenta(IdSucursal As Integer, IdTipoComprobante As String, Letra As String, CentroEmisor As Integer, NumeroComprobante As Long) As Boolean
        ' A sale exists only when all five parts match: branch, voucher type, letter, issuing
        ' point and number. The two text parts have their quotes doubled before they go into the
        ' literal.
        If _sql.GetDataTable("select NumeroComprobante from Ventas where IdSucursal = " & IdSucursal.ToString() & " AND IdTipoComprobante = '" & IdTipoComprobante.ToString().Replace("'", "''") & "' AND Letra = '" & Letra.ToString().Replace("'", "''") & "' AND CentroEmisor = " & CentroEmisor.ToString() & " AND NumeroComprobante = " & NumeroComprobante.ToString()).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteCalle(idCalle As Long) As Boolean
        ' Street 99999 is looked up through this helper before the fallback street is inserted.
        If _sql.GetDataTable(String.Format("SELECT * FROM Calles WHERE IdCalle = {0}", idCalle)).Rows.Count > 0 Then Return True

        Return False
    End Function

    Private Function GetUltimoRubro() As Integer
        Dim _rubros As DataTable

        ' Ids of 9999 and above are left out because 9999 is the fallback id that GetRubro returns
        ' for an unknown name. The placeholder therefore never pushes the computed highest id up.
        _rubros = _sql.GetDataTable("SELECT MAX(IdRubro) as IdRubro FROM Rubros  WHERE IdRubro < 9999")

        Dim UltimoRubro As Integer = 0

        ' MAX over an empty or filtered-out table returns one row with NULL, so the DBNull test is
        ' what makes the result 0.
        If _rubros.Rows.Count > 0 AndAlso Not IsDBNull(_rubros.Rows(0)("IdRubro")) Then
            UltimoRubro = Integer.Parse(_rubros.Rows(0)("IdRubro").ToString())
        Else
            UltimoRubro = 0
        End If

        Return UltimoRubro
    End Function
    Private Function GetUltimaMarca() As Integer
        Dim _marca As DataTable

        ' As with rubros, the 9999 fallback that GetMarca returns is left out of the highest brand
        ' id.
        _marca = _sql.GetDataTable("SELECT MAX(IdMarca) as IdMarca FROM Marcas  WHERE IdMarca < 9999")

        Dim UltimaMarca As Integer = 0

        If _marca.Rows.Count > 0 AndAlso Not IsDBNull(_marca.Rows(0)("IdMarca")) Then
            UltimaMarca = Integer.Parse(_marca.Rows(0)("IdMarca").ToString())
        Else
            UltimaMarca = 0
        End If

        Return UltimaMarca
    End Function
    Public Function GetMarca(nombreMarca As String) As Integer
        Dim _marca As DataTable

        ' The match is exact on NombreMarca, and only the first matching row's IdMarca is used.
        _marca = _sql.GetDataTable("SELECT * FROM Marcas WHERE NombreMarca = '" & Replace(nombreMarca, "'", "''") & "'")

        Dim Marca As Integer = 0

        If _marca.Rows.Count > 0 Then
            Marca = Integer.Parse(_marca.Rows(0)("IdMarca").ToString())
        Else
            ' An unknown brand maps to the 9999 fallback id rather than failing.
            Marca = 9999
        End If

        Return Marca
    End Function
    Public Function GetRubro(nombreRubro As String) As Integer
        Dim _rubro As DataTable

        ' The lookup works like GetMarca: exact name match, first row, and 9999 when the name is
        ' absent.
        _rubro = _sql.GetDataTable("SELECT * FROM Rubros WHERE NombreRubro = '" & Replace(nombreRubro, "'", "''") & "'")

        Dim rubro As Integer = 0

        If _rubro.Rows.Count > 0 Then
            rubro = Integer.Parse(_rubro.Rows(0)("IdRubro").ToString())
        Else
            rubro = 9999
        End If

        Return rubro
    End Function

    Public Function GetLocalidad(nombrelocalidad As String) As Integer
        Dim _localidad As DataTable

        ' An empty name would match every locality; it gets the default, as a name not found does.
        If String.IsNullOrEmpty(nombrelocalidad) Then Return 3700

        ' LIKE with wildcards on both sides matches any locality whose name contains the given
        ' text. For example, Luis matches San Luis. When several match, the first row returned
        ' wins, and the query has no ORDER BY.
        _localidad = _sql.GetDataTable("SELECT * FROM Localidades WHERE NombreLocalidad LIKE '%" & Replace(nombrelocalidad, "'", "''") & "%'")

        Dim localidad As Integer = 0

        If _localidad.Rows.Count > 0 Then
            localidad = Integer.Parse(_localidad.Rows(0)("IdLocalidad").ToString())
        Else
            ' 3700 is the default locality for both an empty name and a name not found.
            localidad = 3700
        End If

        Return localidad
    End Function

    ''' <summary>
    ''' Suppliers come from source personas rows of tipo P. The supplier code NumeroP decides
    ''' whether the destination row is updated or inserted.
    ''' </summary>
    Public Sub MigrarTablaPersonasProveedores(ByRef TablaActual As Long)
        Dim _ProveedoresMysql As DataTable
        Dim IdLocalidad As Integer
        Dim CodigoProveedor As Integer
        Dim NombreLocalidad As String = String.Empty
        Dim dtLocalidades As DataTable

        Dim stbErrores As New StringBuilder
        Dim cantidadErrores As Integer = 0

        IndicadorMigracionSQLServer(TablaActual)
        lblTablaActual.Text = "proveedores"
        lblTablaDestino.Text = "Proveedores"
        Log.Escribir("Migro tabla " & lblTablaDestino.Text & ".")

        tslPie.Text = "Haciendo consulta MySQL de proveedores para Proveedores."

        Application.DoEvents()

        ' Rows with Codigo 0 are left out of the supplier set.
        _ProveedoresMysql = _mys.GetDataTable("SELECT * FROM personas where tipo = 'P' AND Codigo <> 0")

        _registros = _ProveedoresMysql.Rows.Count
        tslPie.Text = "Recorriendo registros de proveedores para Proveedores."

        _regActual = 0

        For Each Row As DataRow In _ProveedoresMysql.Rows
            ' RowError is cleared first, so after a run only the row that failed carries a
            ' message.
            Row.RowError = String.Empty
            Try
                If CancelarProceso Then
                    Throw New Exception("Proceso Cancelado por el Usuario")
                End If

                SetRegistros()

                ' The source locality name is looked up by the row's id_loc value, which is
                ' compared as quoted text.
                dtLocalidades = _mys.GetDataTable("SELECT Localidad FROM Localidades WHERE id_loc = '" & Row("id_Loc").ToString().Replace("'", "''") & "'")

                If dtLocalidades.Rows.Count <> 0 Then
                    NombreLocalidad = dtLocalidades.Rows(0)("Localidad").ToString
                End If

                IdLocalidad = GetLocalidad(NombreLocalidad)

                If IdLocalidad = 0 Then
                    IdLocalidad = 3700
                End If

                ' CInt throws on a DBNull or non-numeric NumeroP, and that exception lands in the
                ' Catch below.
                CodigoProveedor = CInt(Row("NumeroP"))

                ' The existence check uses the same NumeroP value that is then passed as both code
                ' arguments of the update or insert.
                If ExisteProveedor(CodigoProveedor) Then
                    _sql.Execute(Proveedores_U(CLng(Row("NumeroP")), CLng(Row("NumeroP")), "",
                         0, Row("RSocial").ToString().Replace("'", ""), ".", 2000, "", Nothing,
                         "", 1, "", Nothing, "", 1,
                         2, 4, True, False, 0, "",
                         0, 0, False, Nothing, Nothing,
                         Nothing, False, 0, False, 0,
                         0, Nothing, "", 5, 1, Nothing))
                Else
                    _sql.Execute(Proveedores_I(CLng(Row("NumeroP")), CLng(Row("NumeroP")), "",
                         0, Row("RSocial").ToString().Replace("'", ""), ".", 2000, "", Nothing,
                         "", 1, "", Nothing, "", 1,
                         2, 4, True, False, 0, "",
                         0, 0, False, Nothing, Nothing,
                         Nothing, False, 0, False, 0,
                         0, Nothing, "", 5, 1, Nothing))
                End If


            Catch ex As Exception
                'No reconocida la excepción

                Row.RowError = ex.Message

                ' The row position is 1-based within the source table. For example, the third
                ' supplier row reports Linea 3.
                stbErrores.AppendLine(String.Format("ERROR - Linea: {0} - Id: {1} - Mensaje: {2}.", Row.Table.Rows.IndexOf(Row) + 1, CodigoProveedor, ex.Message))
                cantidadErrores += 1

                ' Rethrowing stops the table at the first failing row. The Catch in
                ' cmdDatosSQLServer_Click shows the inner message, which carries the collected
                ' error line, and then rolls back.
                Throw New Exception("No se grabaron los registros.", New Exception(stbErrores.ToString))

            End Try

            ' This increment sits outside the Try, so it is reached only when the row succeeded.
            _regActual += 1
        Next

        tslPie.Text = "Finalizado carga de Proveedores."
        Application.DoEvents()

        SetRegistros()
    End Sub

    ''' <summary>
    ''' Employees come from source personas rows of tipo R. Each one is keyed in the destination by
    ''' document type COD and its Codigo as the document number.
    ''' </summary>
    Public Sub MigrarTablaPersonasEmpleados(ByRef TablaActual As Long)
        Dim _PersonasMysql As DataTable

        IndicadorMigracionSQLServer(TablaActual)
        lblTablaActual.Text = "personas"
        lblTablaDestino.Text = "Empleados"
        Log.Escribir("Migro tabla " & lblTablaDestino.Text & ".")

        tslPie.Text = "Haciendo consulta MySQL de Personas para Empleados."

        Application.DoEvents()

        ' The LEFT JOIN keeps persons whose street code has no match. Their calles_nombre is then
        ' DBNull, which contributes an empty string to the address.
        _PersonasMysql = _mys.GetDataTable("SELECT personas.*, calles.nombre AS calles_nombre FROM personas LEFT JOIN calles ON calles.codigo = personas.IdCalle WHERE personas.tipo = 'R'")

        _registros = _PersonasMysql.Rows.Count
        tslPie.Text = "Recorriendo registros de personas para Empleados."

        _regActual = 0

        For Each row As DataRow In _PersonasMysql.Rows
            ' The builder is cleared at the top of each row because both branches below only
            ' append.
            _stb.Length = 0
            If CancelarProceso Then
                Throw New Exception("Proceso Cancelado por el Usuario.")
            End If

            SetRegistros()

            With _stb
                ' The check passes Codigo as text. The update below uses the same COD plus Codigo
                ' pair in its WHERE clause.
                If Not ExisteEmpleado("COD", row("Codigo").ToString) Then
                    .Append("INSERT INTO Empleados")
                    .Append(" (TipoDocEmpleado,NroDocEmpleado,NombreEmpleado,TelefonoEmpleado,CelularEmpleado,EsVendedor,EsComprador,ComisionPorVenta,Direccion,IdLocalidad")
                    .Append("  ,IdEmpleado, IdUsuario, GeoLocalizacionLat, GeoLocalizacionLng, Color)")
                    .Append(" VALUES")
                    ' The address joins street name, number and department with spaces. For
                    ' example, Mitre, 123 and 4 give Mitre 123 4, and empty parts leave extra
                    ' spaces.
                    .AppendFormat("('{0}',{1},'{2}','{3}','{4}',{5},{6},{7},'{8}',{9}",
                                  "COD",
                                  CLng(row("Codigo")),
                                  row("Nombre").ToString().Replace("'", "''"),
                                  row("ParTel").ToString().Replace("'", "''"),
                                  row("Celular").ToString().Replace("'", "''"),
                                  1,
                                  1,
                                  0,
                                  (row("calles_nombre").ToString() & " " & row("DirNum").ToString() & " " & row("IdDpto").ToString()).Replace("'", "''"),
                                  CLng(row("CodPostal")))

                    ' IdEmpleado takes the same Codigo value as the document number, and the
                    ' remaining columns start as NULL.
                    .AppendFormat("  ,{0}, NULL, NULL, NULL, NULL)", CLng(row("Codigo")))

                Else
                    ' The update reuses the insert's argument order, so placeholders {0} and {1}
                    ' appear only in the WHERE clause.
                    .Append("UPDATE Empleados SET")
                    .AppendFormat(" NombreEmpleado = '{2}',TelefonoEmpleado = '{3}',CelularEmpleado = '{4}',EsVendedor = {5},EsComprador = {6},ComisionPorVenta = {7},Direccion = '{8}',IdLocalidad = {9} WHERE TipoDocEmpleado = '{0}' AND NroDocEmpleado = {1}",
                                  "COD",
                                  CLng(row("Codigo")),
                                  row("Nombre").ToString().Replace("'", "''"),
                                  row("ParTel").ToString().Replace("'", "''"),
                                  row("Celular").ToString().Replace("'", "''"),
                                  1,
                                  1,
                                  0,
                                  (row("calles_nombre").ToString() & " " & row("DirNum").ToString() & " " & row("IdDpto").ToString()).Replace("'", "''"),
                                  CLng(row("CodPostal"))
                                  )
                End If

            End With

            ' This method has no Try, so any failing row propagates at once to the caller's Catch.
            _sql.Execute(_stb.ToString())

            _regActual += 1
        Next

        SetRegistros()
    End Sub

    Public Sub MigrarTablaPersonasClientes(ByRef TablaActual As Long)
        Dim _ClientesMysql As DataTable
        Dim FechaAlta As Date
        Dim FechaNac As Date

        Dim IdLocalidad As Integer
        Dim IdCondicionFiscal As Integer
        Dim TipoDocumento As String
        Dim NroDocumento As Long

        Dim IdCliente As Integer
        Dim CUIT As String
        Dim NombreLocalidad As String = String.Empty
        Dim dtLocalidades As DataTable

        Dim stbErrores As New StringBuilder
        Dim cantidadErrores As Integer = 0

        ' The counter is reset again after the query at 916. This earlier reset only covers the
        ' indicator call.
        _regActual = 0

        IndicadorMigracionSQLServer(TablaActual)
        lblTablaActual.Text = "clientes"
        lblTablaDestino.Text = "Clientes"
        Log.Escribir("Migro tabla " & lblTablaDestino.Text & ".")

        tslPie.Text = "Haciendo consulta MySQL de Clientes para Clientes."
        Application.DoEvents()

        With _stb
            .Length = 0
            .Append("SELECT * FROM clientes")
        End With

        _ClientesMysql = _mys.GetDataTable(_stb.ToString)

        _registros = _ClientesMysql.Rows.Count
        tslPie.Text = "Recorriendo registros de clientes para Clientes."
        _regActual = 0


        Dim idLocalidadSql As Integer = 0
        Dim NombreLocalidadSql As String = String.Empty
        Dim TipoDocumentoSql As String = String.Empty
        Dim NroDocumentoSql As Long = 0

        stbErrores = New StringBuilder
        cantidadErrores = 0

        Dim valor As String

        ' Every client is written with zone General and seller COD 1, so these two destination
        ' rows are created first when missing. The client inserts then have rows to point at.
        If _sql.GetDataTable("Select * from ZonasGeograficas where IdZonaGeografica = 'General'").Rows.Count = 0 Then
            _sql.Execute("INSERT INTO ZonasGeograficas (IdZonaGeografica,NombreZonaGeografica) VALUES ('General','General')")
        End If

        If _sql.GetDataTable("SELECT TipoDocEmpleado FROM Empleados WHERE TipoDocEmpleado = 'COD' AND NroDocEmpleado = 1").Rows.Count = 0 Then
            ' The placeholder employee gets locality 2000 and the address Sin Migrar.
            _sql.Execute("INSERT INTO Empleados (TipoDocEmpleado,NroDocEmpleado,EsVendedor, EsComprador, ComisionPorVenta, Direccion, IdLocalidad) VALUES ('COD',1, 1, 1,0, 'Sin Migrar', 2000)")
        End If

        For Each Row As DataRow In _ClientesMysql.Rows
            Row.RowError = String.Empty

            Try
                If CancelarProceso Then
                    Throw New Exception("Proceso Cancelado por el Usuario")
                End If

                SetRegistros()

                ' Unlike the supplier loop, this branch resets the name to empty when id_loc has
                ' no match, so GetLocalidad then falls back to 3700.
                dtLocalidades = _mys.GetDataTable("SELECT Localidad FROM Localidades WHERE id_loc = '" & Row("id_Loc").ToString().Replace("'", "''") & "'")

                If dtLocalidades.Rows.Count <> 0 Then
                    NombreLocalidad = dtLocalidades.Rows(0)("Localidad").ToString
                Else
                    NombreLocalidad = String.Empty
                End If

                IdLocalidad = GetLocalidad(NombreLocalidad)

                If IdLocalidad = 0 Then
                    IdLocalidad = 3700
                End If

                valor = Row("id_categoria").ToString()

                ' Only category 1 gets fiscal condition 2. Category 5 and every other value,
                ' including an empty one, give 1.
                Select Case valor
                    Case Is = "1"
                        IdCondicionFiscal = 2
                    Case Is = "5"
                        IdCondicionFiscal = 1
                    Case Else
                        IdCondicionFiscal = 1
                End Select


                ' Dashes and underscores are removed before the length test. For example,
                ' 20-12345678-9 becomes 20123456789.
                CUIT = Row("CUIT").ToString().Replace("-", "").Replace("_", "").Trim()

                ' A CUIT is kept only with exactly 11 characters and not all zeros. For example,
                ' 2012345678 (10 characters) and 00000000000 both become empty.
                If Not (CUIT.Length = 11 And CUIT <> "00000000000") Then
                    CUIT = ""
                End If

                If IsNumeric(Row("nro_documento")) Then
                    ' The length is taken from the raw text. For example, 20123456 (8 characters)
                    ' becomes DNI 20123456, while 1234567 (7 characters) leaves no document.
                    If Row("nro_documento").ToString.Length > 7 Then
                        TipoDocumento = "DNI"
                        NroDocumento = Long.Parse(Row("nro_documento").ToString.Replace("|", ""))
                    Else
                        TipoDocumento = ""
                        NroDocumento = 0
                    End If
                Else
                    TipoDocumento = ""
                    NroDocumento = 0
                End If

                If IsDate(Row("dalta")) Then
                    ' The date text is parsed under the thread culture set in OnLoad. Years up to
                    ' and including 1900 collapse to 1 January 1900, the same value used when the
                    ' field is not a date.
                    If Date.Parse(Row("dalta").ToString).Year > 1900 Then
                        FechaAlta = Date.Parse(Row("dalta").ToString)
                    Else
                        FechaAlta = New Date(1900, 1, 1)
                    End If
                Else
                    FechaAlta = New Date(1900, 1, 1)
                End If

                If IsDate(Row("dfechanac")) Then
                    If Date.Parse(Row("dfechanac").ToString).Year > 1900 Then
                        FechaNac = Date.Parse(Row("dfechanac").ToString)
                    Else
                        FechaNac = New Date(1900, 1, 1)
                    End If
                Else
                    FechaNac = New Date(1900, 1, 1)
                End If

                ' A leading C is stripped before conversion. For example, C0042 becomes 42. Any
                ' other non-numeric remainder throws, and the Catch reports it with the previous
                ' IdCliente.
                IdCliente = CInt(Row("id_cliente").ToString.Replace("C", "").Trim)

                If ExisteCliente(IdCliente) Then

                    ' Apostrophes in the names are swapped for an acute accent rather than
                    ' doubled. For example, O'Neil becomes O´Neil. Phones join with spaces and the
                    ' two emails with a semicolon.
                    _sql.Execute(Clientes_U(IdCliente, IdCliente,
                        Row("nombres").ToString.Replace("'", "´").ToString + " " + Row("Apellido").ToString.Replace("'", "´").ToString,
                        "",
                        Row("Domicilio").ToString,
                        IdLocalidad,
                        Row("domicilio").ToString,
                        FechaNac, 0, "", Row("tel1").ToString & " " & Row("tel2").ToString & " " & Row("cel1").ToString & " " & Row("cel2").ToString,
                        "", "", "", "",
                        0, New Date(1900, 1, 1), FechaAlta, 0, 0, 1, CShort(IdCondicionFiscal), CUIT,
                        "COD", "1",
                        "", 0, "General", 0, 0, 0,
                        True, "", 0, 0, "", False, False,
                        False, 0,
                        0, 0, 0, 0, 0, "", "", TipoDocumento, NroDocumento, 0, 0, "",
                        0, False, False, Row("email1").ToString + ";" + Row("email2").ToString,
                        1, 1, 1,
                        "", "",
                        "", "", "", "", "", "", "",
                        "", "", "",
                        False, False, False, "", Nothing, Nothing, Nothing, Nothing, "", False, False, False, False, "", 0, 0, 0, "", 0, 0, "", "", False, 0, ""))
                Else

                    _sql.Execute(Clientes_I(IdCliente, IdCliente,
                        Row("nombres").ToString.Replace("'", "´").ToString + " " + Row("Apellido").ToString.Replace("'", "´").ToString,
                        "",
                        Row("Domicilio").ToString,
                        IdLocalidad,
                        Row("domicilio").ToString,
                        FechaNac, 0, "", Row("tel1").ToString & " " & Row("tel2").ToString & " " & Row("cel1").ToString & " " & Row("cel2").ToString,
                        "", "", "", "",
                        0, New Date(1900, 1, 1), FechaAlta, 0, 0, 1, CShort(IdCondicionFiscal), CUIT,
                        "COD", "1",
                        "", 0, "General", 0, 0, 0,
                        True, "", 0, 0, "", False, False,
                        False, 0,
                        0, 0, 0, 0, 0, "", "", TipoDocumento, NroDocumento, 0, 0, "",
                        0, False, False, Row("email1").ToString + ";" + Row("email2").ToString,
                        1, 1, 1,
                        "", "",
                        "", "", "", "", "", "", "",
                        "", "", "",
                        False, False, False, "", Nothing, Nothing, Nothing, Nothing, "", False, False, False, False, "", 0, 0, 0, "", 0, 0, "", "", False, 0, ""))

                End If


            Catch ex As Exception
                'No reconocida la excepción

                Row.RowError = ex.Message

                stbErrores.AppendLine(String.Format("ERROR - Linea: {0} - Id: {1} - Mensaje: {2}.", Row.Table.Rows.IndexOf(Row) + 1, IdCliente, ex.Message))
                cantidadErrores += 1

                ' As with suppliers, the first failing client stops the table, and the inner
                ' exception carries the error line.
                Throw New Exception("No se grabaron los registros.", New Exception(stbErrores.ToString))

            End Try

            ' Reached only when the row's Try finished, so _regActual counts written clients.
            _regActual += 1
        Next

        tslPie.Text = "Finalizado carga de Clientes."
        Application.DoEvents()

        SetRegistros()
    End Sub

    Private Function ExisteEmpleado(TipoDocEmpleado As String, NroDocEmpleado As String) As Boolean
        ' Both values are quoted as text, including the document number, and single quotes are
        ' doubled in each.
        If _sql.GetDataTable(String.Format("select TipoDocEmpleado from empleados where TipoDocEmpleado = '{0}' and NroDocEmpleado = '{1}'", Replace(TipoDocEmpleado, "'", "''"), Replace(NroDocEmpleado, "'", "''"))).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function

    Private Function ExisteProducto(IdProducto As String) As Boolean
        ' The product id is compared as a quoted string, so an id like 001 matches only 001 and
        ' not 1.
        If _sql.GetDataTable("select IdProducto from Productos where IdProducto = '" & IdProducto.ToString().Replace("'", "''") & "'").Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteProductoSucursal(IdProducto As String, idSucursal As Integer) As Boolean
        ' The product and branch pair must both match. The branch id is appended as a number.
        If _sql.GetDataTable("select IdProducto from ProductosSucursales where IdProducto = '" & IdProducto.ToString().Replace("'", "''") & "' AND IdSucursal = " & idSucursal).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteProductoSucursalPrecio(IdProducto As String, idSucursal As Integer, IdListaPrecios As Integer) As Boolean
        ' A price row is identified by product, branch and price list together.
        If _sql.GetDataTable("select IdProducto from ProductosSucursalesPrecios where IdProducto = '" & IdProducto.ToString().Replace("'", "''") & "' AND IdSucursal = " & idSucursal & " AND IdListaPrecios = " & IdListaPrecios).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function

    Private Function ExisteNombreMarca(Marca As String) As Boolean
        ' Brand names match exactly, and GetMarca uses the same rule to find the id.
        If _sql.GetDataTable(String.Format("select IdMarca from marcas where NombreMarca = '{0}'", Replace(Marca, "'", "''"))).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteMarca(Marca As Integer) As Boolean
        ' This checks by numeric id, where ExisteNombreMarca checks by name.
        If _sql.GetDataTable(String.Format("select IdMarca from marcas where idMarca = {0}", Marca)).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteFamilia(idFamilia As Integer) As Boolean
        ' Families are checked by numeric id only.
        If _sql.GetDataTable(String.Format("select IdFamilia from Familias where idFamilia = {0}", idFamilia)).Rows.Count > 0 Then
            Return True
        End If

        Return False

    End Function
    Private Function ExisteSubRubro(idSubRubro As Integer) As Boolean
        ' Sub-category ids checked here may be built by GetCodigoSubRubro, which joins the two ids
        ' as text.
        If _sql.GetDataTable(String.Format("SELECT IdSubRubro FROM SubRubros where IdSubRubro = {0}", idSubRubro)).Rows.Count > 0 Then
            Return True
        End If

        Return False
    End Function
    Private Function ExisteNombreRubro(Rubro As String) As Boolean
        ' The rubro name matches exactly, as in GetRubro.
        If _sql.GetDataTable(String.Format("SELECT IdRubro FROM Rubros where NombreRubro = '{0}'", Replace(Rubro, "'", "''"))).Rows.Count > 0 Then Return True

        Return False
    End Function
    Private Function ExisteRubro(Rubro As Integer) As Boolean
        ' This checks by numeric id, where ExisteNombreRubro checks by name.
        If _sql.GetDataTable(String.Format("SELECT IdRubro FROM Rubros where idRubro = {0}", Rubro)).Rows.Count > 0 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Only 1 counts as active. For example, 0, 2 and -1 all give False.
    ''' </summary>
    Private Function GetEstado(estado As Integer) As Boolean
        Select Case estado
            Case 1
                Return True
            Case Else
                Return False
        End Select

    End Function
End Class
