' Builds SQL command text for the client and supplier tables as plain strings: one UPDATE for a
' client row, plus an INSERT and an UPDATE for a supplier row. Each argument becomes an inline SQL
' literal. Text goes through TextoSQL and is wrapped in single quotes, numbers use ToString, flags
' use GetStringFromBoolean to give 1, 0 or NULL, and dates use ObtenerFecha or a fixed yyyyMMdd
' pattern. Many ids and texts that are zero, negative or empty are written as NULL instead of
' their value. The methods only return the text; none of the shown code opens a connection or runs
' it.
Imports System.Text
Partial Public Class frmPrincipal
    Inherits Form


    ''' <summary>
    ''' Builds one UPDATE that overwrites every listed column of the Clientes row whose IdCliente
    ''' matches the first argument. IdCliente appears only in the WHERE clause, while CodigoCliente
    ''' is rewritten like any other column. The arguments are positional and many share a type, so
    ''' swapping two Integer or String arguments still compiles but writes each value into the
    ''' other's column. The statement is returned as text for the caller to execute.
    ''' </summary>
    Function Clientes_U(IdCliente As Long, CodigoCliente As Long, nombreCliente As String, nombreDeFantasia As String,
                    direccion As String, idLocalidad As Integer, telefono As String, _
                    fechaNacimiento As Date, nroOperacion As Integer, _
                    correoElectronico As String, _
                    celular As String, _
                    nombreTrabajo As String, _
                    direccionTrabajo As String, _
                    telefonoTrabajo As String, _
                    correoTrabajo As String, _
                    idLocalidadTrabajo As Integer, _
                    fechaIngresoTrabajo As Date, _
                    fechaAlta As Date, _
                    saldoPendiente As Double, _
                    IdClienteGarante As Long, _
                    idCategoria As Integer, _
                    idCategoriaFiscal As Short, _
                    cuit As String, _
                    tipoDocVendedor As String, _
                    nrodocVendedor As String, _
                    observacion As String, _
                    idListaPrecios As Integer, _
                    IdZonaGeografica As String, _
                    limiteDeCredito As Double, _
                    idSucursalAsociada As Integer, _
                    descuentoRecargoPorc As Decimal, _
                    Activo As Boolean, _
                    IdTipoComprobante As String, _
                    IdFormasPago As Integer, _
                    IdTransportista As Integer, _
                    IngresosBrutos As String, _
                    InscriptoIBStaFe As Boolean, _
                    LocalIB As Boolean, _
                    ConvMultilateralIB As Boolean, _
                    NumeroLote As Long, _
                    IdCaja As Integer, _
                    GeoLocalizacionLat As Double, _
                    GeoLocalizacionLng As Double, _
                    IdTipoDeExension As Short, _
                    AnioExension As Integer, _
                    NroCertExension As String, _
                    NroCertPropio As String, _
                    tipoDocCliente As String, _
                    nroDocCliente As Long, _
                    descuentoRecargoPorc2 As Decimal, _
                    IdClienteCtaCte As Long, _
                    paginaWeb As String, _
                    LimiteDiasVtoFactura As Integer, _
                    ModificarDatos As Boolean, _
                    EsResidente As Boolean, _
                    CorreoAdministrativo As String, _
                    IdEstadoCliente As Integer, _
                    IdCobrador As Integer, _
                    IdTipoCliente As Integer, _
                    HoraInicio As String, _
                    HoraFin As String, _
                    HoraInicio2 As String, _
                    HoraFin2 As String, _
                    HoraSabInicio As String, _
                    HoraSabFin As String, _
                    HoraSabInicio2 As String, _
                    HoraSabFin2 As String, _
                    HoraDomInicio As String, _
                    HoraDomFin As String, _
                    HoraDomInicio2 As String, _
                    HoraDomFin2 As String, _
                    HorarioCorrido As Boolean, _
                    HorarioCorridoSab As Boolean, _
                    HorarioCorridoDom As Boolean, _
                    NroVersion As String, _
                    FechaActualizacionVersion As Date?, _
                    FechaInicio As Date?, _
                    FechaInicioReal As Date?, _
                    VencimientoLicencia As Date?, _
                    BackupAutoCuenta As String, _
                    BackupAutoConfig As Boolean?, _
                    TienePreciosConIVA As Boolean?, _
                    ConsultaPreciosConIVA As Boolean?, _
                    TieneServidorDedicado As Boolean?, _
                    MotorBaseDatos As String, _
                    CantidadDePCs As Integer, _
                    HorasCapacitacionPactadas As Integer, _
                    HorasCapacitacionRealizadas As Integer, _
                    CBU As String, _
                    IdBanco As Integer, _
                    IdCuentaBancariaClase As Integer, _
                    NumeroCuentaBancaria As String, _
                    CuitCtaBancaria As String, _
                    usaArchivoAImprimir2 As Boolean, _
                    cantidadVisitas As Integer, _
                    BackupNroVersion As String)
        Dim sSQL As StringBuilder
        sSQL = New StringBuilder("")

        With sSQL
            .Length = 0
            .AppendFormat("UPDATE Clientes ")
            ' Only the first two assignments end with AppendLine; every later fragment is glued on
            ' directly. Each one must therefore begin with its own spaces and comma, or two
            ' assignments would run together into invalid SQL.
            .AppendFormat("   SET CodigoCliente = {0}", CodigoCliente.ToString).AppendLine()
            .AppendFormat("     , NombreCliente = '{0}'", TextoSQL(nombreCliente)).AppendLine()
            .Append("     , NombreDeFantasia = '" & TextoSQL(nombreDeFantasia) & "'")
            .Append("     , Direccion = '" & TextoSQL(direccion) & "'")
            .Append("     , IdLocalidad = " & idLocalidad & "")
            .Append("     , Telefono = '" & TextoSQL(telefono) & "'")
            ' FechaNacimiento and FechaIngresoTrabajo go through ObtenerFecha with traerHoraReal
            ' False, so their time part is always written as midnight. FechaAlta on the line below
            ' passes True and keeps its real hour, minute and second.
            .Append("     , FechaNacimiento = '" & ObtenerFecha(fechaNacimiento, False) & "'")
            .Append("     , NroOperacion = " & nroOperacion.ToString) 'NroOperacion: Es un stock que se va descontando 
            .Append("     , CorreoElectronico = '" & TextoSQL(correoElectronico) & "'")
            .Append("     , Celular = '" & TextoSQL(celular) & "'")
            .Append("     , NombreTrabajo = '" & TextoSQL(nombreTrabajo) & "'")
            .Append("     , DireccionTrabajo = '" & TextoSQL(direccionTrabajo) & "'")
            .Append("     , TelefonoTrabajo = '" & TextoSQL(telefonoTrabajo) & "'")
            .Append("     , CorreoTrabajo = '" & TextoSQL(correoTrabajo) & "'")
            ' An idLocalidadTrabajo of zero or less is stored as NULL. IdLocalidad above has no
            ' such test and is written as a number even when it is 0.
            If idLocalidadTrabajo > 0 Then
                .Append("     , IdLocalidadTrabajo = " & idLocalidadTrabajo.ToString)
            Else
                .Append("     , IdLocalidadTrabajo = NULL")
            End If
            .Append("     , FechaIngresoTrabajo = '" & ObtenerFecha(fechaIngresoTrabajo, False) & "'")
            .Append("     , FechaAlta = '" & ObtenerFecha(fechaAlta, True) & "'")
            .Append("     , SaldoPendiente = " & saldoPendiente.ToString)
            ' A guarantor id of zero or less means no guarantor and becomes NULL. Any positive
            ' value is written unquoted, followed by a line break.
            If IdClienteGarante > 0 Then
                .AppendFormat(", IdClienteGarante = {0}", IdClienteGarante).AppendLine()
            Else
                .AppendFormat(", IdClienteGarante = NULL ")
            End If
            .Append(", IdCategoria = " & idCategoria.ToString)
            .Append(", IdCategoriaFiscal = " & idCategoriaFiscal.ToString)
            ' Cuit is trimmed before the test, so a value of only spaces counts as empty and
            ' becomes NULL. Trim is called on the argument, so cuit must not be Nothing; the same
            ' holds for observacion below.
            If cuit.Trim.Length > 0 Then
                .Append(", Cuit = '" & TextoSQL(cuit) & "' ")
            Else
                .Append(", Cuit = NULL ")
            End If
            ' Both seller document fields are always quoted text, even when empty. No NULL branch
            ' exists for them.
            .Append(", TipoDocVendedor = '" & TextoSQL(tipoDocVendedor) & "' ")
            .Append(", NroDocVendedor = '" & TextoSQL(nrodocVendedor) & "' ")

            If observacion.Trim.Length > 0 Then
                .Append(", Observacion = '" & TextoSQL(observacion) & "' ")
            Else
                .Append(", Observacion = NULL ")
            End If


            ' idListaPrecios and LimiteDeCredito are always written as numbers, with zero kept as
            ' 0 rather than NULL.
            .Append(", idListaPrecios = " & idListaPrecios.ToString())
            .Append(", IdZonaGeografica = '" & TextoSQL(IdZonaGeografica) & "'")
            .Append(", LimiteDeCredito = " & limiteDeCredito.ToString())
            'sea id o NULL
            If idSucursalAsociada > 0 Then
                ' Same rule as the other optional ids here: a positive value is written unquoted,
                ' while zero or a negative value becomes NULL.
                .Append(", idSucursalAsociada = " & idSucursalAsociada.ToString())
            Else
                .Append(", idSucursalAsociada = NULL ")
            End If
            .Append(", DescuentoRecargoPorc = " & descuentoRecargoPorc.ToString())
            ' Activo is written as the text 'True' or 'False' inside quotes. This differs from
            ' HorarioCorrido, which is '1' or '0', and from the backup and price flags, which are
            ' 1, 0 or NULL. ModificarDatos and EsResidente further down follow the same
            ' 'True'/'False' form.
            .Append(", Activo = '" & Activo.ToString() & "'")

            If Not String.IsNullOrEmpty(IdTipoComprobante) Then
                ' IsNullOrEmpty is the test here, so Nothing and "" both give NULL. Unlike Cuit, a
                ' string of spaces is not trimmed and is stored quoted as it is.
                .Append(", IdTipoComprobante = '" & TextoSQL(IdTipoComprobante) & "'")
            Else
                .Append(", IdTipoComprobante = NULL ")
            End If

            'sea id o NULL
            If IdFormasPago > 0 Then
                ' Forma de pago and transportista share the positive-or-NULL rule. A caller passes
                ' 0 to clear the link.
                .Append(", idFormasPago = " & IdFormasPago.ToString())
            Else
                .Append(", idFormasPago = NULL ")
            End If


            'sea id o NULL
            If IdTransportista > 0 Then
                .Append(", IdTransportista = " & IdTransportista.ToString())
            Else
                .Append(", IdTransportista = NULL ")
            End If


            'sea IB o NULL
            If Not String.IsNullOrEmpty(IngresosBrutos) Then
                ' An empty or Nothing IngresosBrutos becomes NULL here. The supplier statements
                ' further down always quote it, even when empty.
                .Append(", IngresosBrutos = '" & TextoSQL(IngresosBrutos) & "'")
            Else
                .Append(", IngresosBrutos = NULL ")
            End If


            'Cliente inscripto en IB
            If InscriptoIBStaFe = True Then

                ' When the client is registered, LocalIB and ConvMultilateralIB are written as the
                ' caller passed them.
                .Append(", InscriptoIBStaFe = '" & InscriptoIBStaFe.ToString() & "'")
                .Append(", LocalIB = '" & LocalIB.ToString() & "'")
                .Append(", ConvMultilateralIB = '" & ConvMultilateralIB.ToString() & "'")

            Else 'no esta inscripto y puede ser local y no local
                ' When not registered, both sub-flags are forced to 'False' whatever the caller
                ' passed. For example, LocalIB True with InscriptoIBStaFe False still stores
                ' 'False'.
                .Append(", InscriptoIBStaFe = '" & InscriptoIBStaFe.ToString() & "'")
                .Append(", LocalIB = 'False'")
                .Append(", ConvMultilateralIB = 'False'") 'Debe estar en false si se confirmo que no esta inscripto.
            End If

            'sea numero de lote o NULL
            If NumeroLote > 0 Then
                ' NumeroLote and IdCaja are nullable links: only values above zero are kept.
                .Append(", NumeroLote = " & NumeroLote.ToString())
            Else
                .Append(", NumeroLote = NULL ")
            End If


            'sea numero de Caja o NULL
            If IdCaja > 0 Then
                .Append(", IdCaja = " & IdCaja.ToString())
            Else
                .Append(", IdCaja = NULL ")
            End If

            'sea geoLocalizacionLat o NULL
            If GeoLocalizacionLat <> 0 Then
                ' Only an exact 0 is treated as a missing coordinate and written as NULL. A
                ' negative latitude such as -31.6 is written as is, because the test is <> 0 and
                ' not > 0.
                .Append(", GeoLocalizacionLat = " & GeoLocalizacionLat.ToString())
            Else
                .Append(", GeoLocalizacionLat = NULL ")
            End If


            'sea geoLocalizacionLng o NULL
            If GeoLocalizacionLng <> 0 Then
                .Append(", GeoLocalizacionLng = " & GeoLocalizacionLng.ToString())
            Else
                .Append(", GeoLocalizacionLng = NULL ")
            End If


            'sea idTipoExension o NULL
            If IdTipoDeExension >= 0 Then
                ' Unlike the ids above, zero passes this test and is written as 0. Only a negative
                ' value such as -1 produces NULL.
                .Append(", IdTipoDeExension = " & IdTipoDeExension.ToString())
            Else
                .Append(", IdTipoDeExension = NULL ")
            End If


            'sea anioExencion o NULL
            If AnioExension <> 0 And InscriptoIBStaFe = True Then
                ' The year is kept only when it is non-zero and the client is registered. A year
                ' passed for an unregistered client is discarded and NULL is stored. VB's And
                ' evaluates both sides, which is harmless here because neither side has side
                ' effects.
                .Append(", AnioExension = " & AnioExension.ToString())
            Else
                .Append(", AnioExension = NULL ")
            End If


            'sea nro de Certificado de Exencion o NULL
            If Not String.IsNullOrEmpty(NroCertExension) And InscriptoIBStaFe = True Then
                ' Both certificate numbers follow the same rule as the year: they are stored only
                ' for a registered client with a non-empty value. Otherwise they are cleared to
                ' NULL.
                .Append(", NroCertExension = '" & TextoSQL(NroCertExension) & "'")
            Else
                .Append(", NroCertExension = NULL ")
            End If


            'sea nro Certificado o NULL
            If Not String.IsNullOrEmpty(NroCertPropio) And InscriptoIBStaFe = True Then
                .Append(", NroCertPropio = '" & TextoSQL(NroCertPropio) & "'")
            Else
                .Append(", NroCertPropio = NULL ")
            End If

            'Doc del Cliente (se agrega doble campo).
            If nroDocCliente > 0 Then
                ' The document type and number are written together and only when the number is
                ' positive. With a number of 0, tipoDocCliente is ignored and both columns become
                ' NULL. The number is a Long written without quotes.
                .AppendFormat(" ,TipoDocCliente = '{0}'", TextoSQL(tipoDocCliente)).AppendLine()
                .AppendFormat(" ,NroDocCliente = {0}", nroDocCliente.ToString).AppendLine()
            Else
                .AppendFormat(", TipoDocCliente = NULL ")
                .AppendFormat(", NroDocCliente = NULL ")
            End If

            ' The second discount percentage is always written as a number. Unlike most ids here,
            ' it has no NULL branch.
            .Append(", DescuentoRecargoPorc2 = " & descuentoRecargoPorc2.ToString())
            If IdClienteCtaCte > 0 Then
                ' A positive current-account client id is kept; zero or less becomes NULL.
                .AppendFormat(" ,IdClienteCtaCte = {0}", IdClienteCtaCte).AppendLine()
            Else
                .AppendFormat(", IdClienteCtaCte = NULL ")
            End If
            .Append(", paginaWeb = '" & TextoSQL(paginaWeb) & "'")
            .Append(", LimiteDiasVtoFactura = " & LimiteDiasVtoFactura.ToString())
            .Append(", ModificarDatos = '" & ModificarDatos.ToString() & "'")
            .Append(", EsResidente = '" & EsResidente.ToString() & "'")
            .Append(", CorreoAdministrativo = '" & TextoSQL(CorreoAdministrativo) & "'")
            ' The IdEstadoCliente argument lands in the column named IdEstado. IdCobrador and
            ' IdTipoCliente below are always written as numbers, 0 included, with no NULL branch.
            .Append(", IdEstado = " & IdEstadoCliente.ToString)
            .AppendFormat(", IdCobrador = {0}", IdCobrador)
            .AppendFormat(", IdTipoCliente = {0}", IdTipoCliente)

            ' Opening hours are passed as text and quoted without any format check. There are two
            ' intervals each for weekdays, Saturday and Sunday, and an empty string is stored as
            ' an empty string rather than NULL.
            .AppendFormat(", HoraInicio = '{0}'", TextoSQL(HoraInicio))
            .AppendFormat(", HoraFin = '{0}'", TextoSQL(HoraFin))
            .AppendFormat(", HoraInicio2 = '{0}'", TextoSQL(HoraInicio2))
            .AppendFormat(", HoraFin2 = '{0}'", TextoSQL(HoraFin2))

            .AppendFormat(", HoraSabInicio = '{0}'", TextoSQL(HoraSabInicio))
            .AppendFormat(", HoraSabFin = '{0}'", TextoSQL(HoraSabFin))
            .AppendFormat(", HoraSabInicio2 = '{0}'", TextoSQL(HoraSabInicio2))
            .AppendFormat(", HoraSabFin2 = '{0}'", TextoSQL(HoraSabFin2))

            .AppendFormat(", HoraDomInicio = '{0}'", TextoSQL(HoraDomInicio))
            .AppendFormat(", HoraDomFin = '{0}'", TextoSQL(HoraDomFin))
            .AppendFormat(", HoraDomInicio2 = '{0}'", TextoSQL(HoraDomInicio2))
            .AppendFormat(", HoraDomFin2 = '{0}'", TextoSQL(HoraDomFin2))

            ' These three flags are written as '1' or '0' inside quotes. The backup, price and
            ' server flags below are written as 1, 0 or NULL without quotes.
            .AppendFormat(", HorarioCorrido = '{0}'", GetStringFromBoolean(HorarioCorrido))
            .AppendFormat(", HorarioCorridoSab = '{0}'", GetStringFromBoolean(HorarioCorridoSab))
            .AppendFormat(", HorarioCorridoDom = '{0}'", GetStringFromBoolean(HorarioCorridoDom))
            ' NroVersion and, further down, BackupNroVersion and MotorBaseDatos are plain quoted
            ' text with no NULL branch.
            .AppendFormat(", NroVersion = '{0}'", TextoSQL(NroVersion))
            If (FechaActualizacionVersion.HasValue) Then
                ' Nullable dates are written with their time in a 24-hour pattern; for example,
                ' hour 14, minute 5, second 0 ends in "14:05:00". A date without a value becomes
                ' an unquoted null. These use HasValue instead of the zero-means-empty rule used
                ' for ids.
                .AppendFormat(", FechaActualizacionVersion = '{0}'", FechaActualizacionVersion.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", FechaActualizacionVersion = null")
            End If

            If (FechaInicio.HasValue) Then
                .AppendFormat(", FechaInicio = '{0}'", FechaInicio.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(",  FechaInicio = null")
            End If

            If (FechaInicioReal.HasValue) Then
                .AppendFormat(", FechaInicioReal = '{0}'", FechaInicioReal.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", FechaInicioReal = null")
            End If

            If (VencimientoLicencia.HasValue) Then
                .AppendFormat(", VencimientoLicencia = '{0}'", VencimientoLicencia.Value.ToString("yyyyMMdd HH:mm:ss"))
            Else
                .AppendFormat(", VencimientoLicencia = null")
            End If

            .AppendFormat(", BackupAutoCuenta = '{0}'", TextoSQL(BackupAutoCuenta))
            ' BackupAutoConfig and the three flags after it are Boolean?, so the nullable
            ' GetStringFromBoolean overload is chosen. Nothing gives unquoted NULL, and True or
            ' False give 1 or 0.
            .AppendFormat(", BackupAutoConfig = {0}", GetStringFromBoolean(BackupAutoConfig))
            .AppendFormat(", BackupNroVersion = '{0}'", TextoSQL(BackupNroVersion))
            .AppendFormat(", TienePreciosConIVA = {0}", GetStringFromBoolean(TienePreciosConIVA))
            .AppendFormat(", ConsultaPreciosConIVA = {0}", GetStringFromBoolean(ConsultaPreciosConIVA))
            .AppendFormat(", TieneServidorDedicado = {0}", GetStringFromBoolean(TieneServidorDedicado))
            .AppendFormat(", MotorBaseDatos = '{0}'", TextoSQL(MotorBaseDatos))
            ' The PC count and both training-hour counts are always numbers, 0 included.
            .AppendFormat(", CantidadDePCs = {0}", CantidadDePCs)
            .AppendFormat(", HorasCapacitacionPactadas = {0}", HorasCapacitacionPactadas)
            .AppendFormat(", HorasCapacitacionRealizadas = {0}", HorasCapacitacionRealizadas)

            If (Not String.IsNullOrEmpty(CBU)) Then
                ' The bank fields are optional. An empty or Nothing CBU, account number or account
                ' CUIT becomes NULL, and a bank or account class id of zero or less becomes NULL.
                .AppendFormat("     ,CBU = '{0}'", TextoSQL(CBU))
            Else
                .AppendFormat("     ,CBU = NULL")
            End If

            If (IdBanco > 0) Then
                .AppendFormat("     ,IdBanco = {0}", IdBanco)
            Else
                .AppendFormat("     ,IdBanco = NULL")
            End If

            If (IdCuentaBancariaClase > 0) Then
                .AppendFormat("     ,IdCuentaBancariaClase = {0}", IdCuentaBancariaClase)
            Else
                .AppendFormat("     ,IdCuentaBancariaClase = NULL")
            End If

            If (Not String.IsNullOrEmpty(NumeroCuentaBancaria)) Then
                .AppendFormat("     ,NumeroCuentaBancaria = '{0}'", TextoSQL(NumeroCuentaBancaria))
            Else
                .AppendFormat("     ,NumeroCuentaBancaria = NULL")
            End If

            If (Not String.IsNullOrEmpty(CuitCtaBancaria)) Then
                .AppendFormat(" ,CuitCtaBancaria = '{0}'", TextoSQL(CuitCtaBancaria))
            Else
                .AppendFormat(",CuitCtaBancaria = NULL ")
            End If
            ' usaArchivoAImprimir2 is a plain Boolean, so the non-nullable overload is used and
            ' the result is always 1 or 0, never NULL.
            .AppendFormat(" ,UsaArchivoAImprimir2 = {0}", GetStringFromBoolean(usaArchivoAImprimir2))
            .AppendFormat(" ,CantidadVisitas = {0}", cantidadVisitas).ToString

            ' The WHERE clause picks the row by IdCliente. If no row has that id, the UPDATE
            ' changes nothing and this method has no way to notice.
            .AppendFormat(" WHERE IdCliente = {0}", IdCliente.ToString()).AppendLine()

        End With
        Return sSQL.ToString
    End Function

    ''' <summary>
    ''' Builds one INSERT for Proveedores, with the caller supplying the IdProveedor value written
    ''' into the new row. The parameter list is identical to Proveedores_U, so the same set of
    ''' values can feed either statement.
    ''' </summary>
    Function Proveedores_I(idProveedor As Long _
                                        , codigoProveedor As Long _
                                        , tipoDocProveedor As String _
                                        , nroDocProveedor As Long _
                                        , nombreProveedor As String _
                                        , direccionProveedor As String _
                                        , idLocalidad As Integer _
                                        , cuitProveedor As String _
                                        , telefonoProveedor As String _
                                        , faxProveedor As String _
                                        , idCategoriaFiscal As Integer _
                                        , ingresosBrutos As String _
                                        , correoElectronico As String _
                                        , observacion As String _
                                        , idCategoria As Integer _
                                        , idRubroCompra As Integer _
                                        , idCuentaCaja As Integer _
                                        , activo As Boolean _
                                        , esPasibleRetencion As Boolean _
                                        , idRegimen As Integer _
                                        , idTipoComprobante As String _
                                        , descuentoRecargoPorc As Decimal _
                                        , idFormasPago As Integer _
                                        , porCtaOrden As Boolean _
                                        , fechaHigSeg As Date? _
                                        , fechaRes559 As Date? _
                                        , fechaIndiceInc As Date? _
                                        , esPasibleRetencionIVA As Boolean _
                                        , idRegimenIVA As Integer _
                                        , esPasibleRetencionIIBB As Boolean _
                                        , idRegimenIIBB As Integer _
                                        , idRegimenGan As Integer _
                                        , idCuentaContable As Long? _
                                        , nombreDeFantasia As String _
                                        , idCuentaBanco As Integer _
                                        , nivelAutorizacion As Int16 _
                                        , fechaIndemnidad As Date? _
                                        )

        Dim sSQL As StringBuilder
        sSQL = New StringBuilder()

        With sSQL
            ' The column list and the VALUES list are written as two separate runs. The 37 columns
            ' and the 37 values below line up only by position, so a new column needs its value
            ' appended at the same position. The parameter order differs from the column order;
            ' for example, idRegimenGan is the eleventh-from-last parameter but its value follows
            ' idRegimen.
            .Append("INSERT INTO Proveedores (")
            .Append("  IdProveedor")
            .Append("  ,CodigoProveedor")
            .Append("  ,TipoDocProveedor")
            .Append("  ,NroDocProveedor")
            .Append("  ,NombreProveedor")
            .Append("  ,DireccionProveedor")
            .Append("  ,IdLocalidadProveedor")
            .Append("  ,CuitProveedor")
            .Append("  ,TelefonoProveedor")
            .Append("  ,FaxProveedor")
            .Append("  ,IdCategoriaFiscal")
            .Append("  ,IngresosBrutos")
            .Append("  ,CorreoElectronico")
            .Append("  ,Observacion")
            .Append("  ,IdCategoria")
            .Append("  ,IdRubroCompra")
            .Append("  ,idCuentaCaja")
            .Append("  ,Activo ")
            .Append("  ,EsPasibleRetencion ")
            .Append("  ,IdRegimen ")
            .Append("  ,IdRegimenGan ")
            .Append("  ,IdTipoComprobante ")
            .Append("  ,descuentoRecargoPorc ")
            .Append("  ,IdFormasPago ")
            .Append("  ,PorCtaOrden")
            .AppendFormat("  ,FechaHigSeg")
            .AppendFormat("  ,FechaRes559")
            .AppendFormat("  ,FechaIndiceInc")
            .AppendFormat("  ,EsPasibleRetencionIVA")
            .AppendFormat("  ,IdRegimenIVA")
            .AppendFormat("  ,EsPasibleRetencionIIBB")
            .AppendFormat("  ,IdRegimenIIBB")
            .AppendFormat("  ,IdCuentaContable")
            .Append("  ,NombreDeFantasia")
            .Append("  ,IdCuentaBanco")
            .Append("  ,NivelAutorizacion")
            .AppendFormat("  ,FechaIndemnidad")
            .Append(" ) VALUES (")
            ' IdProveedor and CodigoProveedor are written unquoted and first, matching the first
            ' two columns.
            .Append("  " & idProveedor.ToString)
            .Append("  ," & codigoProveedor.ToString)

            ' The document type and number travel as a pair. With a number of zero or less, both
            ' become null and tipoDocProveedor is ignored, which keeps the two value slots filled
            ' either way.
            If (nroDocProveedor > 0) Then
                .Append("  ,'" & TextoSQL(tipoDocProveedor) & "'")
                .Append("  ," & nroDocProveedor.ToString)
            Else
                .Append("  ,null")
                .Append("  ,null")
            End If

            .Append("  ,'" & TextoSQL(nombreProveedor) & "'")
            .Append("  ,'" & TextoSQL(direccionProveedor) & "'")
            ' The locality, fiscal category, category, purchase category and cash account ids are
            ' always written as numbers, even when 0. Only idRegimen, idRegimenGan, idRegimenIVA,
            ' idRegimenIIBB and idFormasPago get a NULL branch.
            .Append("  ," & idLocalidad.ToString)
            .Append("  ,'" & TextoSQL(cuitProveedor) & "'")
            .Append("  ,'" & TextoSQL(telefonoProveedor) & "'")
            .Append("  ,'" & TextoSQL(faxProveedor) & "'")
            .Append("  ," & idCategoriaFiscal.ToString)
            ' IngresosBrutos is always quoted here, so an empty value stores an empty string
            ' instead of NULL.
            .Append("  ,'" & TextoSQL(ingresosBrutos) & "'")
            .Append("  ,'" & TextoSQL(correoElectronico) & "'")
            .Append("  ,'" & TextoSQL(observacion) & "'")
            .Append("  ," & idCategoria.ToString)
            .Append("  ," & idRubroCompra.ToString)
            .Append("  ," & idCuentaCaja.ToString)
            ' activo is quoted as 'True' or 'False', while esPasibleRetencion on the next line
            ' becomes an unquoted 1 or 0 through GetStringFromBoolean.
            .Append("  ,'" & activo.ToString & "'")
            .AppendFormat("  ,{0}", GetStringFromBoolean(esPasibleRetencion))
            If idRegimen > 0 Then
                .AppendFormat("  ,{0}", idRegimen)
            Else
                .Append("  ,null")
            End If
            ' idRegimenGan is appended right after idRegimen because IdRegimenGan is the column
            ' that follows IdRegimen in the list above.
            If idRegimenGan > 0 Then
                .AppendFormat("  ,{0}", idRegimenGan)
            Else
                .Append("  ,null")
            End If
            ' An empty or Nothing idTipoComprobante becomes NULL. Otherwise it is stored as quoted
            ' text.
            If Not String.IsNullOrEmpty(idTipoComprobante) Then
                .Append(" ,'" & TextoSQL(idTipoComprobante.ToString) & "'")
            Else
                .Append(",NULL ")
            End If
            .Append("  ," & descuentoRecargoPorc.ToString)
            ' A forma de pago of zero or less becomes NULL; a positive one is written unquoted.
            If idFormasPago > 0 Then
                .Append("  ," & idFormasPago.ToString)
            Else
                .Append(",NULL ")
            End If
            .AppendFormat("  ,{0}", GetStringFromBoolean(porCtaOrden))

            If fechaHigSeg.HasValue Then
                ' Supplier dates use yyyyMMdd with no time part, unlike the client dates, which
                ' always carry a time. A date without a value becomes NULL.
                .AppendFormat("  ,'{0}'", fechaHigSeg.Value.ToString("yyyyMMdd"))
            Else
                .Append(",NULL ")
            End If
            If fechaRes559.HasValue Then
                .AppendFormat("  ,'{0}'", fechaRes559.Value.ToString("yyyyMMdd"))
            Else
                .Append(",NULL ")
            End If
            If fechaIndiceInc.HasValue Then
                .AppendFormat("  ,'{0}'", fechaIndiceInc.Value.ToString("yyyyMMdd"))
            Else
                .Append(",NULL ")
            End If

            ' Each retention flag is written as 1 or 0 and is followed by its regime id, which
            ' becomes NULL when it is zero or less.
            .AppendFormat("  ,{0}", GetStringFromBoolean(esPasibleRetencionIVA))
            If idRegimenIVA > 0 Then
                .AppendFormat("  ,{0}", idRegimenIVA)
            Else
                .Append("  ,NULL")
            End If
            .AppendFormat("  ,{0}", GetStringFromBoolean(esPasibleRetencionIIBB))
            If idRegimenIIBB > 0 Then
                .AppendFormat("  ,{0}", idRegimenIIBB)
            Else
                .Append("  ,NULL")
            End If
            ' idCuentaContable is Long?, so a value of 0 is written as 0. Only Nothing produces
            ' NULL.
            If idCuentaContable.HasValue Then
                .AppendFormat("  ,{0}", idCuentaContable.Value)
            Else
                .Append("  ,NULL")
            End If
            ' The AppendLine calls only add line breaks between values, which SQL ignores.
            ' idCuentaBanco and nivelAutorizacion are always written as numbers, 0 included.
            .AppendFormat("  ,'{0}'", TextoSQL(nombreDeFantasia)).AppendLine()
            .AppendFormat("  ,{0}", idCuentaBanco).AppendLine()
            .AppendFormat("  ,{0}", nivelAutorizacion)
            If (fechaIndemnidad.HasValue) Then
                ' FechaIndemnidad is the last column, so its value, or NULL, comes right before
                ' the closing parenthesis.
                .AppendFormat("  ,'{0}'", fechaIndemnidad.Value.ToString("yyyyMMdd"))
            Else
                .Append(",NULL ")
            End If

            .Append(")")

        End With

        Return sSQL.ToString

    End Function

    ''' <summary>
    ''' Builds one UPDATE that rewrites every supplier column except IdProveedor, which is used only
    ''' in the WHERE clause. The SET order differs from the insert's column order, which is allowed
    ''' because each value is paired with its column name. The NULL rules match Proveedores_I.
    ''' </summary>
    Function Proveedores_U(idProveedor As Long _
                                        , codigoProveedor As Long _
                                        , tipoDocProveedor As String _
                                        , nroDocProveedor As Long _
                                        , nombreProveedor As String _
                                        , direccionProveedor As String _
                                        , idLocalidad As Integer _
                                        , cuitProveedor As String _
                                        , telefonoProveedor As String _
                                        , faxProveedor As String _
                                        , idCategoriaFiscal As Integer _
                                        , ingresosBrutos As String _
                                        , correoElectronico As String _
                                        , observacion As String _
                                        , idCategoria As Integer _
                                        , idRubroCompra As Integer _
                                        , idCuentaCaja As Integer _
                                        , activo As Boolean _
                                        , esPasibleRetencion As Boolean _
                                        , idRegimen As Integer _
                                        , idTipoComprobante As String _
                                        , descuentoRecargoPorc As Decimal _
                                        , idFormasPago As Integer _
                                        , porCtaOrden As Boolean _
                                        , fechaHigSeg As Date? _
                                        , fechaRes559 As Date? _
                                        , fechaIndiceInc As Date? _
                                        , esPasibleRetencionIVA As Boolean _
                                        , idRegimenIVA As Integer _
                                        , esPasibleRetencionIIBB As Boolean _
                                        , idRegimenIIBB As Integer _
                                        , idRegimenGan As Integer _
                                        , idCuentaContable As Long? _
                                        , nombreDeFantasia As String _
                                        , idCuentaBanco As Integer _
                                        , nivelAutorizacion As Int16 _
                                        , fechaIndemnidad As Date? _
                                        )
        Dim sSQL As StringBuilder
        sSQL = New StringBuilder()

        With sSQL
            .Append("UPDATE Proveedores")
            ' SET has no leading comma; every later assignment starts with its own comma, so the
            ' first assignment must stay first.
            .Append("   SET CodigoProveedor = " & codigoProveedor.ToString)
            .Append("     ,nombreProveedor = '" & TextoSQL(nombreProveedor) & "'")
            .Append("     ,direccionProveedor = '" & TextoSQL(direccionProveedor) & "'")
            .Append("     ,idLocalidadProveedor = " & idLocalidad.ToString)
            .Append("     ,cuitProveedor = '" & TextoSQL(cuitProveedor) & "'")
            ' As in the insert, type and number are either both written or both set to null,
            ' decided by whether the number is positive.
            If (nroDocProveedor > 0) Then
                .Append("  ,tipoDocProveedor = '" & TextoSQL(tipoDocProveedor) & "'")
                .Append("  ,nroDocProveedor = " & nroDocProveedor.ToString)
            Else
                .Append("  ,tipoDocProveedor = null")
                .Append("  ,nroDocProveedor = null")
            End If
            .Append("     ,telefonoProveedor = '" & TextoSQL(telefonoProveedor) & "'")
            .Append("     ,faxProveedor = '" & TextoSQL(faxProveedor) & "'")
            .Append("     ,idCategoriaFiscal = " & idCategoriaFiscal.ToString)
            ' IngresosBrutos and observacion are always quoted text here, so clearing them stores
            ' an empty string instead of NULL.
            .Append("     ,IngresosBrutos = '" & TextoSQL(ingresosBrutos) & "'")
            .Append("     ,CorreoElectronico = '" & TextoSQL(correoElectronico) & "'")
            .Append("     ,observacion = '" & TextoSQL(observacion) & "'")
            .Append("     ,idCategoria = " & idCategoria.ToString)
            .Append("     ,IdRubroCompra = " & idRubroCompra.ToString)
            .Append("     ,idCuentaCaja = " & idCuentaCaja.ToString)
            ' activo stays 'True' or 'False' in quotes, matching how the insert writes it.
            .Append("     ,activo = '" & activo.ToString & "'")
            .AppendFormat("     ,EsPasibleRetencion = {0}", GetStringFromBoolean(esPasibleRetencion))
            ' Regime ids and the forma de pago keep the positive-or-NULL rule, so passing 0 clears
            ' an existing link.
            If idRegimen > 0 Then
                .AppendFormat("     ,IdRegimen = {0}", idRegimen)
            Else
                .Append("     ,IdRegimen = null")
            End If
            If idRegimenGan > 0 Then
                .AppendFormat("     ,IdRegimenGan = {0}", idRegimenGan)
            Else
                .Append("     ,IdRegimenGan = null")
            End If
            If Not String.IsNullOrEmpty(idTipoComprobante) Then
                .AppendFormat("     ,IdTipoComprobante = '{0}'", TextoSQL(idTipoComprobante))
            Else
                .Append("     ,IdTipoComprobante = null")
            End If
            .Append("     ,descuentoRecargoPorc = " & descuentoRecargoPorc.ToString)
            If idFormasPago > 0 Then
                .Append("     ,IdFormasPago = " & idFormasPago.ToString)
            Else
                .Append("     ,IdFormasPago = NULL")
            End If

            .AppendFormat("     ,PorCtaOrden = {0}", GetStringFromBoolean(porCtaOrden))

            ' An existing date is overwritten with NULL when the argument has no value. A caller
            ' that means to keep a date must pass it again.
            If fechaHigSeg.HasValue Then
                .AppendFormat("   ,FechaHigSeg = '{0}'", fechaHigSeg.Value.ToString("yyyyMMdd"))
            Else
                .Append("   ,FechaHigSeg = NULL")
            End If
            If fechaRes559.HasValue Then
                .AppendFormat("   ,FechaRes559 = '{0}'", fechaRes559.Value.ToString("yyyyMMdd"))
            Else
                .Append("   ,FechaRes559 = NULL")
            End If
            If fechaIndiceInc.HasValue Then
                .AppendFormat("   ,FechaIndiceInc = '{0}'", fechaIndiceInc.Value.ToString("yyyyMMdd"))
            Else
                .Append("   ,FechaIndiceInc = NULL")
            End If

            .AppendFormat("     ,EsPasibleRetencionIVA = {0}", GetStringFromBoolean(esPasibleRetencionIVA))
            If idRegimenIVA > 0 Then
                .AppendFormat("     ,IdRegimenIVA = {0}", idRegimenIVA)
            Else
                .Append("     ,IdRegimenIVA = NULL")
            End If
            .AppendFormat("     ,EsPasibleRetencionIIBB = {0}", GetStringFromBoolean(esPasibleRetencionIIBB))
            If idRegimenIIBB > 0 Then
                .AppendFormat("     ,IdRegimenIIBB = {0}", idRegimenIIBB)
            Else
                .Append("     ,IdRegimenIIBB = NULL")
            End If
            ' As in the insert, only Nothing clears the accounting account; 0 is stored as the
            ' number 0.
            If idCuentaContable.HasValue Then
                .AppendFormat("     ,IdCuentaContable = {0}", idCuentaContable.Value)
            Else
                .Append("     ,IdCuentaContable = NULL")
            End If

            .AppendFormat("    ,NombreDeFantasia = '{0}'", TextoSQL(nombreDeFantasia)).AppendLine()
            .AppendFormat("    ,IdCuentaBanco = {0}", idCuentaBanco).AppendLine()
            ' nivelAutorizacion is an Int16 written as a plain number with no NULL branch.
            .AppendFormat("    ,NivelAutorizacion = {0}", nivelAutorizacion)

            If fechaIndemnidad.HasValue Then
                .AppendFormat("   ,FechaIndemnidad = '{0}'", fechaIndemnidad.Value.ToString("yyyyMMdd"))
            Else
                .Append("   ,FechaIndemnidad = NULL")
            End If

            ' If no supplier has this IdProveedor, the UPDATE affects no rows and nothing here
            ' detects it.
            .Append(" WHERE IdProveedor = " & idProveedor.ToString)

        End With

        Return sSQL.ToString

    End Function

    ''' <summary>
    ''' The result is "1" or "0" with no quotes. Callers decide whether to quote it: HorarioCorrido
    ''' is quoted, while the supplier retention flags are not.
    ''' </summary>
    Public Function GetStringFromBoolean(valor As Boolean) As String
        If valor Then
            Return "1"
        End If
        Return "0"
    End Function

    ''' <summary>
    ''' A flag with no value gives NULL, unquoted.
    ''' </summary>
    Public Function GetStringFromBoolean(valor As Boolean?) As String
        ' A value that is present is handed to the Boolean overload, so True gives "1" and False
        ' gives "0". Passing a Boolean? argument makes VB pick this overload, and a plain Boolean
        ' picks the other.
        If Not valor.HasValue Then Return "NULL"
        Return GetStringFromBoolean(valor.Value)
    End Function

    ''' <summary>
    ''' Builds a date literal in the form yyyyMMdd HH:mm:ss from the numeric parts, so the output
    ''' does not depend on culture date formats. For example, year 5, month 3, day 7 gives
    ''' "00050307", because the year is padded to four digits and the month and day to two. With
    ''' traerHoraReal True, hour 9, minute 5, second 3 adds " 09:05:03". Hour comes from Date.Hour,
    ''' which runs 0–23, so the clock is 24-hour. With traerHoraReal False, the time is always "
    ''' 00:00:00".
    ''' </summary>
    Private Function ObtenerFecha(fecha As Date, traerHoraReal As Boolean) As String
        Dim sFecha As StringBuilder
        sFecha = New StringBuilder("")

        With sFecha
            .Append(fecha.Year.ToString("0000"))
            .Append(fecha.Month.ToString("00"))
            .Append(fecha.Day.ToString("00"))
            If traerHoraReal Then
                .Append(" ")
                .Append(fecha.Hour.ToString("00"))
                .Append(":")
                .Append(fecha.Minute.ToString("00"))
                .Append(":")
                .Append(fecha.Second.ToString("00"))
            Else
                .Append(" 00:00:00")
            End If
        End With

        Return sFecha.ToString
    End Function

End Class
