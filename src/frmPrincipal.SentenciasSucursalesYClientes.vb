' Builds the text of SQL statements for the ProductosSucursales, ProductosSucursalesPrecios and
' Clientes tables as part of the frmPrincipal class; none of these functions opens a connection or
' runs anything, they only return a string for the caller to execute. Every value is written into
' the statement as a literal: text goes through TextoSql so embedded single quotes are doubled,
' dates go through ObtenerFecha or a fixed format string, and many optional client fields turn
' into NULL when they carry a sentinel such as zero, a negative number or an empty string. The two
' price functions take the same arguments and address the same three-part row key. Every function
' here depends on TextoSql at the end of the class.
Imports System.Text
Imports System.Net.Mail
Imports System.Data.SqlClient
Partial Public Class frmPrincipal
    Inherits Form

#Region "ProductosSucursales"

    ''' <summary>
    ''' Returns an UPDATE that overwrites every price, stock and location column of one product at
    ''' one branch, matched by the pair IdProducto and IdSucursal; if no row has that pair the
    ''' statement changes nothing rather than failing. For example, product A'1 at branch 3 yields
    ''' WHERE IdProducto = 'A''1' AND IdSucursal = 3.
    ''' </summary>
    Function ProductosSucursales_U(ByVal idProducto As String, ByVal idSucursal As Integer, ByVal precioFabrica As Decimal, ByVal precioCosto As Decimal, ByVal stock As Decimal, ByVal puntoDePedido As Decimal, ByVal stockMinimo As Decimal, ByVal stockMaximo As Decimal, ByVal usuario As String, ByVal ubicacion As String, ByVal stockReservado As Decimal, ByVal stockDefectuoso As Decimal, ByVal stockFuturo As Decimal, ByVal stockFuturoReservado As Decimal)
        Dim queryUpdate As New StringBuilder("")

        With queryUpdate
            .Length = 0

            .Append("UPDATE ProductosSucursales SET ")

            ' Decimal values become text through ToString with no format argument, so their digits
            ' and decimal separator follow the current culture of the running thread.
            .Append("   PrecioFabrica = " & precioFabrica.ToString())
            .Append("   ,PrecioCosto = " & precioCosto.ToString())
            .Append("   ,Stock = " & stock.ToString())
            .Append("   ,PuntoDePedido = " & puntoDePedido.ToString())
            .Append("   ,StockMinimo = " & stockMinimo.ToString())
            .Append("   ,StockMaximo = " & stockMaximo.ToString())
            ' usuario and ubicacion are quoted and escaped; a Nothing value passes through
            ' TextoSql unchanged and the & operator treats it as an empty string, giving ''.
            .Append("   ,Usuario = '" & TextoSql(usuario) & "'")
            ' The timestamp is taken when the text is built, not when it is run, so a statement
            ' built now and executed later records the build time.
            .Append("   ,FechaActualizacion = '" & ObtenerFecha(Date.Now, True) & "'")
            .Append("   ,Ubicacion = '" & TextoSql(ubicacion) & "'")
            .Append("   ,StockReservado = " & stockReservado.ToString())
            .Append("   ,StockDefectuoso = " & stockDefectuoso.ToString())
            .Append("   ,StockFuturo = " & stockFuturo.ToString())
            .Append("   ,StockFuturoReservado = " & stockFuturoReservado.ToString())
            .Append(" WHERE IdProducto = '" & TextoSql(idProducto) & "'")
            ' idSucursal is an Integer, so it is appended unquoted and needs no escaping.
            .Append("   AND IdSucursal = " & idSucursal)

        End With
        Return queryUpdate.ToString()
    End Function

#End Region

#Region "ProductosSucursalesPrecios"

    ''' <summary>
    ''' Returns an INSERT for one sale price of a product at a branch within a given price list. The
    ''' column list and the VALUES list are written in the same order, six entries each, and must
    ''' stay aligned if a column is added.
    ''' </summary>
    Function ProductosSucursalesPrecios_I(ByVal idProducto As String, ByVal idSucursal As Integer, ByVal idListaPrecios As Integer, ByVal precioVenta As Decimal, ByVal fechaActualizacion As DateTime, ByVal usuario As String) As String
        Dim strSQLInsertValues As New StringBuilder("")

        With strSQLInsertValues
            .Append("INSERT INTO ProductosSucursalesPrecios")
            .Append("           (IdProducto")
            .Append("           ,IdSucursal")
            .Append("           ,IdListaPrecios")
            .Append("           ,PrecioVenta")
            .Append("           ,FechaActualizacion")
            .Append("           ,Usuario)")
            .Append("     VALUES (")
            .AppendFormat("           '{0}'", TextoSql(idProducto))
            .AppendFormat("           ,{0}", idSucursal)
            .AppendFormat("           ,{0}", idListaPrecios)
            ' precioVenta is formatted by AppendFormat with the current culture, the same way as
            ' the ToString calls in ProductosSucursales_U.
            .AppendFormat("           ,{0}", precioVenta)
            ' Here the timestamp is the caller's fechaActualizacion rather than the current time,
            ' passed to ObtenerFecha with True like the other timestamp columns in this file.
            .AppendFormat("           ,'{0}'", ObtenerFecha(fechaActualizacion, True))
            .AppendFormat("           ,'{0}'", TextoSql(usuario))
            .Append(")")
        End With

        Return strSQLInsertValues.ToString
    End Function

    ''' <summary>
    ''' Returns the UPDATE counterpart of ProductosSucursalesPrecios_I with the same arguments, but
    ''' only PrecioVenta, FechaActualizacion and Usuario change; the three-part key IdProducto,
    ''' IdSucursal and IdListaPrecios picks the row.
    ''' </summary>
    Function ProductosSucursalesPrecios_U(ByVal idProducto As String, ByVal idSucursal As Integer, ByVal idListaPrecios As Integer, ByVal precioVenta As Decimal, ByVal fechaActualizacion As DateTime, ByVal usuario As String) As String
        Dim strSQLUpdateSet As New StringBuilder("")

        With strSQLUpdateSet
            ' UPDATE ProductosSucursalesPrecios
            .Append("UPDATE ProductosSucursalesPrecios")
            .Append("   SET ")
            .AppendFormat("      PrecioVenta = {0}", precioVenta)
            .AppendFormat("      ,FechaActualizacion = '{0}'", ObtenerFecha(fechaActualizacion, True))
            .AppendFormat("      ,Usuario = '{0}'", TextoSql(usuario))
            ' All three key parts must match, so a row for the same product and branch under
            ' another price list is left untouched.
            .AppendFormat(" WHERE IdProducto = '{0}'", TextoSql(idProducto))
            .AppendFormat("   AND IdSucursal = {0}", idSucursal)
            .AppendFormat("   AND IdListaPrecios = {0}", idListaPrecios)
        End With

        Return strSQLUpdateSet.ToString
    End Function

#End Region
#Region "Clientes"

    ''' <summary>
    ''' Returns a single INSERT for a new client row, using the caller's IdCliente as the key value.
    ''' The column list and the list after VALUES are positional: the nth value lands in the nth
    ''' column, so a new column must be added to both lists at the same position and every branch
    ''' below must emit exactly one value.
    ''' </summary>
    Function Clientes_I(IdCliente As Long, ByVal CodigoCliente As Long, ByVal nombreCliente As String, ByVal nombreDeFantasia As String, ByVal direccion As String, ByVal idLocalidad As Integer, ByVal telefono As String, ByVal fechaNacimiento As DateTime, ByVal nroOperacion As Integer, ByVal correoElectronico As String, ByVal celular As String, ByVal nombreTrabajo As String, ByVal direccionTrabajo As String, ByVal telefonoTrabajo As String, ByVal correoTrabajo As String, ByVal idLocalidadTrabajo As Integer, ByVal fechaIngresoTrabajo As DateTime, ByVal fechaAlta As DateTime, ByVal saldoPendiente As Double, ByVal IdClienteGarante As Long, ByVal idCategoria As Integer, ByVal idCategoriaFiscal As Short, ByVal cuit As String, ByVal tipoDocVendedor As String, ByVal nrodocVendedor As String, ByVal observacion As String, ByVal idListaPrecios As Integer, ByVal IdZonaGeografica As String, ByVal limiteDeCredito As Double, ByVal idSucursalAsociada As Integer, ByVal descuentoRecargoPorc As Decimal _
        , ByVal Activo As Boolean, ByVal IdTipoComprobante As String, ByVal IdFormasPago As Integer, ByVal IdTransportista As Integer, ByVal IngresosBrutos As String, ByVal InscriptoIBStaFe As Boolean, ByVal LocalIB As Boolean _
        , ByVal ConvMultilateralIB As Boolean, ByVal NumeroLote As Long, ByVal IdCaja As Integer, ByVal GeoLocalizacionLat As Double, ByVal GeoLocalizacionLng As Double, ByVal IdTipoDeExension As Short, ByVal AnioExension As Integer, ByVal NroCertExension As String _
        , ByVal NroCertPropio As String, ByVal tipoDocCliente As String, ByVal nroDocCliente As Long, ByVal descuentoRecargoPorc2 As Decimal, ByVal IdClienteCtaCte As Long, ByVal paginaWeb As String, ByVal LimiteDiasVtoFactura As Integer _
        , ByVal ModificarDatos As Boolean, ByVal EsResidente As Boolean, ByVal CorreoAdministrativo As String _
        , ByVal IdEstadoCliente As Integer, ByVal IdCobrador As Integer, IdTipoCliente As Integer _
                          , ByVal HoraInicio As String, ByVal HoraFin As String, ByVal HoraInicio2 As String, ByVal HoraFin2 As String _
                          , ByVal HoraSabInicio As String, ByVal HoraSabFin As String, ByVal HoraSabInicio2 As String, ByVal HoraSabFin2 As String _
                          , ByVal HoraDomInicio As String, ByVal HoraDomFin As String, ByVal HoraDomInicio2 As String, ByVal HoraDomFin2 As String _
                          , ByVal HorarioCorrido As Boolean, ByVal HorarioCorridoSab As Boolean, ByVal HorarioCorridoDom As Boolean _
                          , ByVal NroVersion As String, ByVal FechaActualizacionVersion As Nullable(Of Date), ByVal FechaInicio As Nullable(Of Date), ByVal FechaInicioReal As Nullable(Of Date) _
                          , ByVal VencimientoLicencia As Nullable(Of Date), ByVal BackupAutoCuenta As String, ByVal BackupAutoConfig As Nullable(Of Boolean) _
                          , ByVal TienePreciosConIVA As Nullable(Of Boolean), ByVal ConsultaPreciosConIVA As Nullable(Of Boolean), ByVal TieneServidorDedicado As Nullable(Of Boolean) _
                          , ByVal MotorBaseDatos As String, ByVal CantidadDePCs As Integer, ByVal HorasCapacitacionPactadas As Integer _
                          , ByVal HorasCapacitacionRealizadas As Integer _
                          , ByVal CBU As String, ByVal IdBanco As Integer, ByVal IdCuentaBancariaClase As Integer, ByVal NumeroCuentaBancaria As String, ByVal CuitCtaBancaria As String _
                          , ByVal usaArchivoAImprimir2 As Boolean, ByVal cantidadVisitas As Integer, ByVal BackupNroVersion As String)

        Dim strSQLInsertValues As New StringBuilder("")

        With strSQLInsertValues
            .AppendFormat("INSERT INTO Clientes ")
            .AppendFormat("(IdCliente,")
            .AppendFormat("CodigoCliente,")
            .AppendFormat("NombreCliente, ")
            .Append("NombreDeFantasia, ")
            .Append("Direccion, ")
            .Append("IdLocalidad, ")
            .Append("Telefono, ")
            .Append("FechaNacimiento, ")
            .Append("NroOperacion, ")
            .Append("CorreoElectronico, ")
            .Append("Celular, ")
            .Append("NombreTrabajo, ")
            .Append("DireccionTrabajo, ")
            .Append("TelefonoTrabajo, ")
            .Append("CorreoTrabajo, ")
            .Append("IdLocalidadTrabajo, ")
            .Append("FechaIngresoTrabajo, ")
            .Append("FechaAlta, ")
            .Append("SaldoPendiente, ")
            .AppendFormat("IdClienteGarante,")
            .Append("IdCategoria,  ")
            .Append("IdCategoriaFiscal, ")
            .Append("Cuit, ")
            .Append("TipoDocVendedor, ")
            .Append("NroDocVendedor, ")
            .Append("Observacion, ")
            .Append("idListaPrecios, ")
            .Append("IdZonaGeografica, ")
            .Append("LimiteDeCredito, ")
            .Append("IdSucursalAsociada, ")
            .Append("DescuentoRecargoPorc, ")
            .Append("Activo, ")
            .Append("IdTipoComprobante, ")
            .Append("IdFormasPago, ")
            .Append("IdTransportista,")
            .Append("IngresosBrutos,")
            .Append("InscriptoIBStaFe,")
            .Append("LocalIB,")
            .Append("ConvMultilateralIB,")
            .Append("NumeroLote,")
            .Append("IdCaja,")
            .Append("GeoLocalizacionLat,")
            .Append("GeoLocalizacionLng,")
            .Append("IdTipoDeExension,")
            .Append("AnioExension,")
            .Append("NroCertExension,")
            .Append("NroCertPropio,")
            .AppendFormat(" TipoDocCliente,")
            .AppendFormat(" NroDocCliente,")
            .Append(" DescuentoRecargoPorc2, ")
            .AppendFormat(" IdClienteCtaCte,")
            .Append(" PaginaWeb,")
            .Append(" LimiteDiasVtoFactura,")
            .Append(" ModificarDatos,")
            .Append(" EsResidente,")
            .Append(" CorreoAdministrativo")
            ' The IdEstado column receives the IdEstadoCliente argument, so the column and
            ' parameter names differ here.
            .Append(" ,IdEstado")
            .Append(" ,IdCobrador")
            .Append(" ,IdTipoCliente")
            .Append(" ,HoraInicio")
            .Append(" ,HoraFin")
            .Append(" ,HoraInicio2")
            .Append(" ,HoraFin2")
            .Append(" ,HoraSabInicio")
            .Append(" ,HoraSabFin")
            .Append(" ,HoraSabInicio2")
            .Append(" ,HoraSabFin2")
            .Append(" ,HoraDomInicio")
            .Append(" ,HoraDomFin")
            .Append(" ,HoraDomInicio2")
            .Append(" ,HoraDomFin2")
            .Append(" ,HorarioCorrido")
            .Append(" ,HorarioCorridoSab")
            .Append(" ,HorarioCorridoDom")
            .Append(" ,NroVersion")
            .Append(" ,FechaActualizacionVersion")
            .Append(" ,FechaInicio")
            .Append(" ,FechaInicioReal")
            .Append(" ,VencimientoLicencia")
            .Append(" ,BackupAutoCuenta")
            .Append(" ,BackupAutoConfig")
            .Append(" ,TienePreciosConIVA")
            .Append(" ,ConsultaPreciosConIVA")
            .Append(" ,TieneServidorDedicado")
            .Append(" ,MotorBaseDatos")
            .Append(" ,CantidadDePCs")
            .Append(" ,HorasCapacitacionPactadas")
            .Append(" ,HorasCapacitacionRealizadas")
            .Append("           ,CBU")
            .Append("           ,IdBanco")
            .Append("           ,IdCuentaBancariaClase")
            .Append("           ,NumeroCuentaBancaria")
            .Append("           ,CuitCtaBancaria")
            .Append("           ,UsaArchivoAImprimir2")
            .Append("           ,CantidadVisitas")
            .Append("           ,BackupNroVersion")
            ' Up to CorreoAdministrativo each value carries its own trailing comma; from IdEstado
            ' onward each value starts with a leading comma instead. Both branches of every If
            ' must follow the convention of their section, otherwise the statement gains an empty
            ' slot or two values run together.
            .Append(") VALUES (")
            .Append(IdCliente.ToString & ", ")
            .Append(CodigoCliente.ToString & ", ")
            .Append("'" & TextoSql(nombreCliente) & "', ")
            .Append("'" & TextoSql(nombreDeFantasia) & "', ")

            .Append("'" & TextoSql(direccion) & "', ")

            .Append("" & idLocalidad & ", ")
            .Append("'" & TextoSql(telefono) & "', ")
            ' #12:00:00 AM# equals the default Date value, the same as an unassigned DateTime, so
            ' a birth date left unset is stored as NULL instead of a year-one date.
            If fechaNacimiento = #12:00:00 AM# Then
                .Append("null, ")
            Else
                .Append("'" & ObtenerFecha(fechaNacimiento, False) & "', ")
            End If
            ' nroOperacion is an Integer but is written inside quotes, so it goes in as a string
            ' literal; 15 becomes '15'.
            .Append("'" & nroOperacion & "', ")
            .Append("'" & TextoSql(correoElectronico) & "', ")
            .Append("'" & TextoSql(celular) & "', ")

            .Append("'" & TextoSql(nombreTrabajo) & "', ")

            .Append("'" & TextoSql(direccionTrabajo) & "', ")

            .Append("'" & TextoSql(telefonoTrabajo) & "', ")
            .Append("'" & TextoSql(correoTrabajo) & "', ")
            ' Ids of zero or below become NULL; the same greater-than-zero rule is used below for
            ' the guarantor, associated branch, payment form, carrier, batch number, cash
            ' register, bank, account class and current-account client.
            If idLocalidadTrabajo > 0 Then
                .Append(idLocalidadTrabajo.ToString & ", ")
            Else
                .Append("NULL, ")
            End If
            ' fechaIngresoTrabajo has no unset check, unlike fechaNacimiento, so it is always
            ' formatted and quoted.
            .Append("'" & ObtenerFecha(fechaIngresoTrabajo, False) & "', ")
            ' fechaAlta is the only client date formatted with True, matching the timestamp
            ' columns of the other functions; the birth and work-start dates use False.
            .Append("'" & ObtenerFecha(fechaAlta, True) & "', ")
            ' saldoPendiente and limiteDeCredito are Doubles converted with ToString, so their
            ' text also follows the current culture.
            .Append("" & saldoPendiente.ToString & ", ")
            If IdClienteGarante > 0 Then
                .Append("" & IdClienteGarante.ToString & ", ")
            Else
                .Append("null, ")
            End If
            .Append(" " & idCategoria & ", ")
            .Append(" " & idCategoriaFiscal & ", ")
            .Append(" '" & TextoSql(cuit) & "', ")
            .Append(" '" & TextoSql(tipoDocVendedor) & "', ")
            .Append(" '" & TextoSql(nrodocVendedor) & "', ")

            .Append(" '" & TextoSql(observacion) & "', ")

            .Append(idListaPrecios.ToString & ",")
            .Append(" '" & TextoSql(IdZonaGeografica) & "', ")
            .Append(limiteDeCredito.ToString & ", ")
            If idSucursalAsociada > 0 Then
                .Append(idSucursalAsociada.ToString & ", ")
            Else
                .Append("NULL, ")
            End If

            .Append(descuentoRecargoPorc.ToString & ", ")
            ' Boolean ToString gives True or False, which is quoted here; ModificarDatos and
            ' EsResidente further down get the same text through the implicit conversion done by
            ' the & operator.
            .Append(" '" & Activo.ToString & "',")

            ' String.IsNullOrEmpty treats Nothing and an empty string alike, so either gives NULL;
            ' a string of spaces is not empty and is stored quoted.
            If Not String.IsNullOrEmpty(IdTipoComprobante) Then
                .Append(" '" & TextoSql(IdTipoComprobante) & "', ")
            Else
                .Append("NULL, ")
            End If
            If IdFormasPago > 0 Then
                .Append(IdFormasPago.ToString & ", ")
            Else
                .Append("NULL, ")
            End If

            If IdTransportista > 0 Then
                .Append(IdTransportista.ToString & ", ")
            Else
                .Append("NULL, ")
            End If

            If Not String.IsNullOrEmpty(IngresosBrutos) Then
                .Append(" '" & TextoSql(IngresosBrutos) & "', ")
            Else
                .Append("NULL, ")
            End If

            ' LocalIB and ConvMultilateralIB keep the caller's values only when InscriptoIBStaFe
            ' is True; otherwise both are written as 'False' whatever was passed.
            If InscriptoIBStaFe Then
                .Append(" '" & InscriptoIBStaFe.ToString & "',")
                .Append(" '" & LocalIB.ToString & "',")
                .Append(" '" & ConvMultilateralIB.ToString & "',")
            Else
                .Append(" '" & InscriptoIBStaFe.ToString & "',")
                .Append(" 'False',")
                .Append(" 'False',")
            End If

            If NumeroLote > 0 Then
                .Append(NumeroLote.ToString & ",")
            Else
                .Append("NULL, ")
            End If

            If IdCaja > 0 Then
                .Append(IdCaja.ToString & ",")
            Else
                .Append("NULL,")
            End If

            ' A coordinate of exactly 0 is taken as not set and stored as NULL, while any nonzero
            ' value, negative included, is written; a latitude of -31.6 is kept.
            If GeoLocalizacionLat <> 0 Then
                .Append(GeoLocalizacionLat.ToString & ",")
            Else
                .Append("NULL,")
            End If

            If GeoLocalizacionLng <> 0 Then
                .Append(GeoLocalizacionLng.ToString & ",")

            Else
                .Append("NULL,")
            End If

            ' The test here is >= 0, so an IdTipoDeExension of 0 is stored as 0 and only a
            ' negative value becomes NULL, unlike the greater-than-zero ids around it.
            If IdTipoDeExension >= 0 Then
                .Append(IdTipoDeExension.ToString & ",")
            Else
                .Append("NULL,")
            End If

            If AnioExension > 0 Then
                .Append(AnioExension.ToString & ",")
            Else
                .Append("NULL,")
            End If

            If Not String.IsNullOrEmpty(NroCertExension) Then
                .Append(" '" & TextoSql(NroCertExension) & "', ")
            Else
                .Append("NULL, ")
            End If

            If Not String.IsNullOrEmpty(NroCertPropio) Then
                .Append(" '" & TextoSql(NroCertPropio) & "', ")
            Else
                .Append("NULL, ")
            End If

            ' Document type and number go together: when nroDocCliente is 0 or below both columns
            ' are NULL, even if tipoDocCliente holds text.
            If nroDocCliente > 0 Then
                .Append("'" & TextoSql(tipoDocCliente) & "',")
                .Append("" & nroDocCliente.ToString & ",")
            Else
                .Append("null, ")
                .Append("null, ")
            End If

            ' descuentoRecargoPorc2 has no NULL case; 0 is written as 0, as is
            ' LimiteDiasVtoFactura below.
            .Append(descuentoRecargoPorc2.ToString & ",")

            If IdClienteCtaCte > 0 Then
                .Append(IdClienteCtaCte & ",")
            Else
                .Append("null, ")
            End If

            .Append("'" & TextoSql(paginaWeb) & "',")
            .Append(LimiteDiasVtoFactura.ToString & ",")
            .Append("'" & ModificarDatos & "',")
            .Append("'" & EsResidente & "', ")

            ' CorreoAdministrativo ends the trailing-comma section, so it has no comma of its own;
            ' the next value supplies it.
            .Append("'" & TextoSql(CorreoAdministrativo) & "'")

            .Append("," & IdEstadoCliente.ToString)
            .AppendFormat(", {0}", IdCobrador)
            .AppendFormat(", {0}", IdTipoCliente)
            .AppendFormat(", '{0}'", TextoSql(HoraInicio))
            .AppendFormat(", '{0}'", TextoSql(HoraFin))
            .AppendFormat(", '{0}'", TextoSql(HoraInicio2))
            .AppendFormat(", '{0}'", TextoSql(HoraFin2))
            .AppendFormat(", '{0}'", TextoSql(HoraSabInicio))
            .AppendFormat(", '{0}'", TextoSql(HoraSabFin))
            .AppendFormat(", '{0}'", TextoSql(HoraSabInicio2))
            .AppendFormat(", '{0}'", TextoSql(HoraSabFin2))
            .AppendFormat(", '{0}'", TextoSql(HoraDomInicio))
            .AppendFormat(", '{0}'", TextoSql(HoraDomFin))
            .AppendFormat(", '{0}'", TextoSql(HoraDomInicio2))
            .AppendFormat(", '{0}'", TextoSql(HoraDomFin2))
            ' The three continuous-schedule flags pass through GetStringFromBoolean and the result
            ' is then wrapped in quotes.
            .AppendFormat(", '{0}'", GetStringFromBoolean(HorarioCorrido))
            .AppendFormat(", '{0}'", GetStringFromBoolean(HorarioCorridoSab))
            .AppendFormat(", '{0}'", GetStringFromBoolean(HorarioCorridoDom))
            .AppendFormat(", '{0}'", TextoSql(NroVersion))
            ' The nullable dates use the fixed pattern yyyyMMdd HH:mm:ss instead of ObtenerFecha,
            ' so year, month and day run together followed by a 24-hour time; a value without
            ' HasValue is written as an unquoted null.
            If FechaActualizacionVersion.HasValue Then
                .AppendFormat(", '{0}'", FechaActualizacionVersion.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", null")
            End If
            If FechaInicio.HasValue Then
                .AppendFormat(", '{0}'", FechaInicio.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", null")
            End If
            If FechaInicioReal.HasValue Then
                .AppendFormat(", '{0}'", FechaInicioReal.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", null")
            End If
            If VencimientoLicencia.HasValue Then
                .AppendFormat(", '{0}'", VencimientoLicencia.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", null")
            End If

            .AppendFormat(", '{0}'", TextoSql(BackupAutoCuenta))
            ' These Nullable(Of Boolean) flags also go through GetStringFromBoolean but, unlike
            ' the schedule flags above, get no quotes added, so its result is placed in the
            ' statement as it is.
            .AppendFormat(", {0}", GetStringFromBoolean(BackupAutoConfig))
            .AppendFormat(", {0}", GetStringFromBoolean(TienePreciosConIVA))
            .AppendFormat(", {0}", GetStringFromBoolean(ConsultaPreciosConIVA))
            .AppendFormat(", {0}", GetStringFromBoolean(TieneServidorDedicado))
            .AppendFormat(", '{0}'", TextoSql(MotorBaseDatos))
            ' The counts of PCs and training hours are always written, 0 included, with no NULL
            ' case.
            .AppendFormat(", {0}", CantidadDePCs)
            .AppendFormat(", {0}", HorasCapacitacionPactadas)
            .AppendFormat(", {0}", HorasCapacitacionRealizadas)

            ' Bank details follow the same rules as the earlier fields: Nothing or empty text and
            ' ids of zero or below become null.
            If Not String.IsNullOrEmpty(CBU) Then
                .AppendFormat("           ,'{0}'", TextoSql(CBU))
            Else
                .AppendFormat("           ,null")
            End If
            If IdBanco > 0 Then
                .AppendFormat("           ,{0}", IdBanco)
            Else
                .AppendFormat("           ,null")
            End If
            If IdCuentaBancariaClase > 0 Then
                .AppendFormat("           ,{0}", IdCuentaBancariaClase)
            Else
                .AppendFormat("           ,null")
            End If
            If Not String.IsNullOrEmpty(NumeroCuentaBancaria) Then
                .AppendFormat("           ,'{0}'", TextoSql(NumeroCuentaBancaria))
            Else
                .AppendFormat("           ,null")
            End If
            If Not String.IsNullOrEmpty(CuitCtaBancaria) Then
                .AppendFormat("           ,'{0}'", TextoSql(CuitCtaBancaria))
            Else
                .AppendFormat("           ,null")
            End If
            .AppendFormat("           ,{0}", GetStringFromBoolean(usaArchivoAImprimir2))
            ' AppendLine only adds line breaks inside the statement text between values; they do
            ' not change what is inserted.
            .AppendFormat("           ,{0}", cantidadVisitas).AppendLine
            .AppendFormat("           ,'{0}'", TextoSql(BackupNroVersion)).AppendLine

            ' Closes the VALUES list; the number of values written up to here must equal the
            ' number of columns listed before VALUES.
            .Append(")")
        End With

        Return strSQLInsertValues.ToString()
    End Function

#End Region

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s. Nothing is returned as Nothing, which the callers' &amp; concatenation then
    ''' treats as an empty string. Being Shared, it reads no state of the form.
    ''' </summary>
    Private Shared Function TextoSql(ByVal valor As String) As String
        If valor Is Nothing Then
            Return valor
        End If
        Return valor.Replace("'", "''")
    End Function

End Class
