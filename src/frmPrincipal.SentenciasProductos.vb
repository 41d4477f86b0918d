' Builds the SQL command text that adds or changes a product and its per-branch row, returning
' each statement as a string rather than running it. Productos_I and Productos_U take the same
' long list of product values and apply the same mapping rules, so a value given to one becomes
' the same column value in the other. Both turn "not set" inputs (zero ids, empty strings, missing
' nullable ids) into SQL NULL and pass every text value through SqlTexto, so embedded single
' quotes stay inside their literal. ProductosSucursales_I writes the separate branch row for a
' product, keyed by the same IdProducto. The methods share no state; callers can use them in any
' order.
Imports System.Text
Imports CapaNegocio
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the text of one INSERT into Productos. Each parameter feeds exactly one column, in
    ''' the same order as the column list. Optional keys and text fields use a fixed rule. A zero or
    ''' non-positive id, a missing nullable id, or an empty string becomes NULL. Required keys,
    ''' flags and measures are always written. Several text values are passed through
    ''' NormalizarString and Truncar before quoting, so the stored length is limited here.
    ''' </summary>
    Function Productos_I(ByVal idProducto As String, _
                        ByVal nombreProducto As String, _
                        ByVal tamano As Decimal, _
                        ByVal idUnidadDeMedida As String, _
                        ByVal idMarca As Integer, _
                        ByVal idModelo As Integer, _
                        ByVal idRubro As Integer, _
                        ByVal idSubRubro As Integer, _
                        ByVal mesesGarantia As Integer, _
                        ByVal idTipoImpuesto As String, _
                        ByVal alicuota As Decimal, _
                        ByVal alicuota2 As Decimal, _
                        ByVal afectaStock As Boolean, _
                        ByVal activo As Boolean, _
                        ByVal lote As Boolean, _
                        ByVal nroSerie As Boolean, _
                        ByVal codigoDeBarras As String, _
                        ByVal esServicio As Boolean, _
                        ByVal publicarEnWeb As Boolean, _
                        ByVal observacion As String, _
                        ByVal esCompuesto As Boolean, _
                        ByVal descStockComp As Boolean, _
                        ByVal esDeCompras As Boolean, _
                        ByVal esDeVentas As Boolean, _
                        ByVal idMoneda As Integer, _
                        ByVal CodigoDeBarrasConPrecio As Boolean, _
                        ByVal permiteModificarDescripcion As Boolean, _
                        ByVal esAlquilable As Boolean, _
                        ByVal EquipoMarca As String, _
                        ByVal EquipoModelo As String, _
                        ByVal caractSII As String, _
                        ByVal numeroSerie As String, _
                        ByVal anio As Integer, _
                        ByVal pagaIngresosBrutos As Boolean, _
                        ByVal embalaje As Integer, _
                        ByVal kilos As Decimal, _
                        ByVal idFormula As Integer, _
                        ByVal idProductoMercosur As String, _
                        ByVal idProductoSecretaria As String, _
                        ByVal publicarListaDePreciosClientes As Boolean, _
                        ByVal facturacionCantidadNegativa As Boolean, _
                        ByVal solicitaEnvase As Boolean, _
                        ByVal alertaDeCaja As Boolean, _
                        ByVal nombreCorto As String, _
                        ByVal esRetornable As Boolean, _
                        ByVal orden As Integer, _
                        ByVal IdProveedor As Long, _
                        ByVal CodigoLargoProducto As String, _
                        ByVal ModalidadCodigoDeBarras As String, _
                        ByVal EsObservacion As Boolean, _
                        ByVal UnidHasta1 As Decimal, _
                        ByVal UnidHasta2 As Decimal, _
                        ByVal UnidHasta3 As Decimal, _
                        ByVal UnidHasta4 As Decimal, _
                        ByVal UnidHasta5 As Decimal, _
                        ByVal UHPorc1 As Decimal, _
                        ByVal UHPorc2 As Decimal, _
                        ByVal UHPorc3 As Decimal, _
                        ByVal UHPorc4 As Decimal, _
                        ByVal UHPorc5 As Decimal, _
                        ByVal PrecioPorEmbalaje As Boolean, _
                        ByVal IdCuentaCompras As Long?, _
                        ByVal IdCuentaVentas As Long?, _
                        ByVal ImporteImpuestoInterno As Decimal, _
                        ByVal EsOferta As String, _
                        ByVal IdCuentaComprasSecundaria As Long?, _
                        ByVal IncluirExpensas As Boolean, _
                        ByVal idCentroCosto As Integer?, _
                        ByVal observacionCompras As String, _
                        ByVal solicitaPrecioVentaPorTamano As Boolean, _
                        ByVal espmm As Decimal, _
                        ByVal espPulgadas As String, _
                        ByVal codigoSAE As Integer, _
                        ByVal idProduccionProceso As Integer, _
                        ByVal idProduccionForma As Integer, _
                        ByVal calculaPreciosSegunFormula As Boolean, _
                        ByVal IdSubSubRubro As Integer, _
                        ByVal porcImpuestoInterno As Decimal, _
                        ByVal origenPorcImpInt As String, _
                        ByVal esCambiable As Boolean, _
                        ByVal esBonificable As Boolean, _
                        ByVal Alto As Decimal, _
                        ByVal Ancho As Decimal, _
                        ByVal Largo As Decimal, _
                        ByVal descRecProducto As Decimal)

        Dim sqlInsert As New StringBuilder

        With sqlInsert
            .Length = 0
            ' The column list and the VALUES list are built separately, so their order must match
            ' one to one. Adding a column means adding its value at the same position below, or
            ' every later value shifts into the wrong column.
            .Append("INSERT INTO Productos (")
            .Append("   IdProducto")
            .Append("  ,NombreProducto")
            .Append("  ,Tamano")
            .Append("  ,IdUnidadDeMedida")
            .Append("  ,IdMarca")
            .Append("  ,IdModelo")
            .Append("  ,IdRubro")
            .Append("  ,IdSubRubro")
            .Append("  ,MesesGarantia")
            .Append("  ,IdTipoImpuesto")
            .Append("  ,Alicuota")
            .Append("  ,Alicuota2")
            .Append("  ,AfectaStock")
            .Append("  ,Activo")
            .Append("  ,Lote")
            .Append("  ,NroSerie")
            .Append("  ,CodigoDeBarras")
            .Append("  ,EsServicio")
            .Append("  ,PublicarEnWeb")
            .Append("  ,Observacion")
            .Append("  ,EsCompuesto")
            .Append("  ,DescontarStockComponentes")
            .Append("  ,EsDeCompras")
            .Append("  ,EsDeVentas")
            .Append("  ,IdMoneda")
            .Append("  ,CodigoDeBarrasConPrecio")
            .Append("  ,PermiteModificarDescripcion")
            .Append("  ,EsAlquilable")
            .Append("  ,EquipoMarca")
            .Append("  ,EquipoModelo")
            .Append("  ,CaractSII")
            .Append("  ,NumeroSerie")
            .Append("  ,Anio")
            .Append("  ,PagaIngresosBrutos")
            .Append("  ,Embalaje")
            .Append("  ,Kilos")
            .Append("  ,IdFormula")
            .Append("  ,IdProductoMercosur")
            .Append("  ,IdProductoSecretaria")
            .Append("  ,publicarListaDePreciosClientes")
            .Append("  ,facturacionCantidadNegativa")
            .Append("  ,solicitaEnvase")
            .Append("  ,alertaDeCaja")
            .Append("  ,nombreCorto")
            .Append("  ,EsRetornable")
            .Append("  ,Orden")
            .Append("  ,IdProveedor")
            .Append("  ,CodigoLargoProducto")
            .Append("  ,ModalidadCodigoDeBarras")
            .Append("  ,EsObservacion")
            .Append(" ,UnidHasta1")
            .Append(" ,UnidHasta2")
            .Append(" ,UnidHasta3")
            .Append(" ,UnidHasta4")
            .Append(" ,UnidHasta5")
            .Append(" ,UHPorc1")
            .Append(" ,UHPorc2")
            .Append(" ,UHPorc3")
            .Append(" ,UHPorc4")
            .Append(" ,UHPorc5")
            .Append(" ,PrecioPorEmbalaje")
            .Append(" ,IdCuentaCompras")
            .Append(" ,IdCuentaVentas")
            .Append(" ,ImporteImpuestoInterno")
            .Append(" ,EsOferta")
            .Append(" ,IdCuentaComprasSecundaria")
            .Append(" ,IncluirExpensas")
            .Append(" ,IdCentroCosto")
            .Append(" ,ObservacionCompras")
            .Append(" ,SolicitaPrecioVentaPorTamano")
            .Append(" ,Espmm")
            .Append(" ,EspPulgadas")
            .Append(" ,CodigoSAE")
            .Append(" ,IdProduccionProceso")
            .Append(" ,IdProduccionForma")
            .Append(" ,CalculaPreciosSegunFormula")
            .Append(" ,IdSubSubRubro")
            .Append(" ,PorcImpuestoInterno")
            .Append(" ,OrigenPorcImpInt")
            .Append(" ,EsCambiable")
            .Append(" ,EsBonificable")
            .Append(" ,ALto")
            .Append(" ,Ancho")
            .Append(" ,Largo")
            .Append(" ,DescRecProducto")
            .Append(") VALUES (")

            ' The product key is written as given, with quotes doubled. Productos_U uses the same
            ' key in its WHERE clause.
            .Append("  '" & SqlTexto(idProducto) & "'")
            ' The name goes through NormalizarString, then Truncar with a limit of 60, and
            ' SqlTexto runs last. Because quote doubling comes after truncation, an apostrophe in
            ' the kept text still leads to a well-formed literal.
            .Append("  ,'" & SqlTexto(Truncar(NormalizarString(nombreProducto), 60)) & "'")
            ' Size and unit are treated as a pair: both are written, or both are NULL. For
            ' example, tamano 0.5 with unit "KG" gives 0.5, 'KG'. Tamano 2 with an empty unit, or
            ' tamano 0 with "KG", gives null, null. The plain And evaluates both sides, which is
            ' harmless here because IsNullOrEmpty accepts Nothing.
            If tamano > 0 And Not String.IsNullOrEmpty(idUnidadDeMedida) Then
                .Append("  ," & tamano.ToString & "")
                .Append("  ,'" & SqlTexto(idUnidadDeMedida) & "'")
            Else
                .Append("  ,null")
                .Append("  ,null")
            End If
            ' The brand and rubro ids are always written as numbers, even when zero. Only the
            ' model and sub-rubro ids map 0 to NULL.
            .Append("  ," & idMarca.ToString & "")
            If idModelo = 0 Then
                .Append("  ,null")
            Else
                .Append("  ," & idModelo.ToString & "")
            End If
            .Append("  ," & idRubro.ToString & "")
            If idSubRubro = 0 Then
                .Append("  ,null")
            Else
                .Append("  ," & idSubRubro.ToString)
            End If
            .Append(", " & mesesGarantia.ToString)
            .Append(", '" & SqlTexto(idTipoImpuesto.ToString) & "'")
            .Append(", " & alicuota.ToString)
            ' The second rate is stored only when it is non-negative and differs from the first.
            ' For example, alicuota 21 with alicuota2 10.5 writes 10.5. Alicuota2 21 or -1 writes
            ' NULL.
            If alicuota2 >= 0 AndAlso alicuota2 <> alicuota Then
                .Append(", " & alicuota2.ToString)
            Else
                .Append(", NULL")
            End If
            ' These four flags are written as quoted Boolean.ToString text ('True' or 'False').
            ' Most later flags instead go through GetStringFromBoolean without quotes.
            .Append(", '" & afectaStock.ToString & "'")
            .Append(", '" & activo.ToString & "'")
            .Append(", '" & lote.ToString & "'")
            .Append(", '" & nroSerie.ToString & "'")
            ' An empty or missing barcode becomes NULL. Otherwise it is normalized and truncated
            ' to 15 before quoting.
            If String.IsNullOrEmpty(codigoDeBarras) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(Truncar(NormalizarString(codigoDeBarras), 15)) & "'")
            End If
            ' The result of GetStringFromBoolean is appended without quotes, so whatever it
            ' returns lands in the statement as-is.
            .AppendFormat(", {0}", GetStringFromBoolean(esServicio))
            .AppendFormat(", {0}", GetStringFromBoolean(publicarEnWeb))
            ' The observation is not nullable here: Nothing reaches the column as whatever
            ' NormalizarString and Truncar (limit 300) yield, then quoted.
            .Append(", '" & SqlTexto(Truncar(NormalizarString(observacion), 300)) & "'")
            .AppendFormat(", {0}", GetStringFromBoolean(esCompuesto))
            .AppendFormat(", {0}", GetStringFromBoolean(descStockComp))
            .AppendFormat(", {0}", GetStringFromBoolean(esDeCompras))
            .AppendFormat(", {0}", GetStringFromBoolean(esDeVentas))
            .Append(", " & idMoneda.ToString)
            .AppendFormat(", {0}", GetStringFromBoolean(CodigoDeBarrasConPrecio))
            .AppendFormat(", {0}", GetStringFromBoolean(permiteModificarDescripcion))
            .AppendFormat(", {0}", GetStringFromBoolean(esAlquilable))
            ' These four optional text fields follow the same rule: empty or Nothing writes NULL,
            ' and any other value is quoted without truncation.
            If String.IsNullOrEmpty(EquipoMarca) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(EquipoMarca) & "'")
            End If
            If String.IsNullOrEmpty(EquipoModelo) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(EquipoModelo) & "'")
            End If
            If String.IsNullOrEmpty(caractSII) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(caractSII) & "'")
            End If
            If String.IsNullOrEmpty(numeroSerie) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(numeroSerie) & "'")
            End If
            ' A year of 0 means "not set" and becomes NULL, so year 0 itself cannot be stored.
            If anio = 0 Then
                .Append("  , NULL")
            Else
                .Append("  ," & anio.ToString)
            End If
            .AppendFormat(", {0}", GetStringFromBoolean(pagaIngresosBrutos))
            .Append(", " & embalaje.ToString)
            .Append(", " & kilos.ToString)
            ' The formula id is kept only for composite products. For example, esCompuesto False
            ' with idFormula 7 writes NULL, while esCompuesto True with idFormula 0 writes 0.
            If esCompuesto Then
                .Append("  ," & CStr(idFormula))
            Else
                .Append("  ,NULL")
            End If
            ' Empty or Nothing writes NULL. Productos_U instead writes these two columns as quoted
            ' empty text.
            If String.IsNullOrEmpty(idProductoMercosur) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(idProductoMercosur) & "'")
            End If
            If String.IsNullOrEmpty(idProductoSecretaria) Then
                .Append("  , NULL")
            Else
                .Append("  ,'" & SqlTexto(idProductoSecretaria) & "'")
            End If
            .Append("  ," & GetStringFromBoolean(publicarListaDePreciosClientes))
            .Append("  ," & GetStringFromBoolean(facturacionCantidadNegativa))
            .Append("  ," & GetStringFromBoolean(solicitaEnvase))
            .Append("  ," & GetStringFromBoolean(alertaDeCaja))
            ' Unlike the other optional strings, the short name and long code are never NULL. An
            ' empty value becomes '' after normalizing and truncating to 30.
            .Append("  ,'" & SqlTexto(Truncar(NormalizarString(nombreCorto), 30)) & "'")
            .Append("  ," & GetStringFromBoolean(esRetornable))
            .Append(", " & orden.ToString)
            ' Only a positive supplier id is written, so 0 and negatives both store NULL.
            If IdProveedor > 0 Then
                .Append(", " & IdProveedor.ToString)
            Else
                .Append(", NULL ")
            End If
            .Append(", '" & SqlTexto(Truncar(NormalizarString(CodigoLargoProducto), 30)) & "'")
            ' The barcode mode is kept only when barcodes carry a price and a mode is given. For
            ' example, mode "A" with CodigoDeBarrasConPrecio False writes NULL.
            If String.IsNullOrEmpty(ModalidadCodigoDeBarras) Or CodigoDeBarrasConPrecio = False Then
                .Append(", NULL ")
            Else
                .Append(", '" & SqlTexto(ModalidadCodigoDeBarras) & "'")
            End If
            ' The flag is followed by a comma, and each of the ten quantity and percentage values
            ' that follow ends with its own comma. PrecioPorEmbalaje closes that run with no
            ' trailing comma, and the next value starts with " , ". Moving any of these lines
            ' breaks the comma chain.
            .Append(" ," & GetStringFromBoolean(EsObservacion) & ",")
            .Append(UnidHasta1.ToString & ",")
            .Append(UnidHasta2.ToString & ",")
            .Append(UnidHasta3.ToString & ",")
            .Append(UnidHasta4.ToString & ",")
            .Append(UnidHasta5.ToString & ",")
            .Append(UHPorc1.ToString & ",")
            .Append(UHPorc2.ToString & ",")
            .Append(UHPorc3.ToString & ",")
            .Append(UHPorc4.ToString & ",")
            .Append(UHPorc5.ToString & ",")
            .AppendLine(GetStringFromBoolean(PrecioPorEmbalaje))
            ' The HasValue check comes first through AndAlso, so the > 0 test only runs on a
            ' present value. Nothing, 0 or a negative account all give NULL.
            If IdCuentaCompras IsNot Nothing AndAlso IdCuentaCompras > 0 Then
                .Append(" , " & IdCuentaCompras.Value.ToString)
            Else
                .Append(" , NULL")
            End If
            If IdCuentaVentas IsNot Nothing AndAlso IdCuentaVentas > 0 Then
                .Append(" , " & IdCuentaVentas.Value.ToString)
            Else
                .Append(" , NULL")
            End If


            ' The internal-tax amount is written as a bare number and the offer marker as quoted
            ' text. The offer marker has no NULL branch.
            .Append(" ," & ImporteImpuestoInterno.ToString)
            .Append(" ,'" & SqlTexto(EsOferta.ToString) & "'")
            If IdCuentaComprasSecundaria IsNot Nothing AndAlso IdCuentaComprasSecundaria > 0 Then
                .Append(" , " & IdCuentaComprasSecundaria.Value.ToString)
            Else
                .Append(" , NULL")
            End If
            .Append(" ," & GetStringFromBoolean(IncluirExpensas))

            ' Same rule as the accounts: a missing or non-positive cost centre is stored as NULL.
            If idCentroCosto IsNot Nothing AndAlso idCentroCosto > 0 Then
                .Append("  ," & idCentroCosto.ToString)
            Else
                .Append(" , NULL")
            End If


            ' SqlTexto turns Nothing into an empty string, so a missing purchase note is stored as
            ' '' rather than NULL.
            .AppendFormat(" ,'{0}'", SqlTexto(observacionCompras)).AppendLine()
            .AppendFormat(" ,{0}", GetStringFromBoolean(solicitaPrecioVentaPorTamano)).AppendLine()
            .AppendFormat(" ,{0}", espmm).AppendLine()
            .AppendFormat(" ,'{0}'", SqlTexto(espPulgadas)).AppendLine()
            .AppendFormat(" ,{0}", codigoSAE).AppendLine()
            ' Process, form and sub-sub-rubro ids use the same positive-or-NULL rule as the
            ' supplier.
            If idProduccionProceso > 0 Then
                .AppendFormat(" ,{0}", idProduccionProceso).AppendLine()
            Else
                .AppendFormat(" ,NULL").AppendLine()
            End If
            If idProduccionForma > 0 Then
                .AppendFormat(" ,{0}", idProduccionForma).AppendLine()
            Else
                .AppendFormat(" ,NULL").AppendLine()
            End If
            .AppendFormat(" ,{0}", GetStringFromBoolean(calculaPreciosSegunFormula)).AppendLine()
            If IdSubSubRubro > 0 Then
                .AppendFormat(" ,{0}", IdSubSubRubro).AppendLine()
            Else
                .AppendFormat(" ,NULL").AppendLine()
            End If
            ' The internal-tax percentage is wrapped in quotes, unlike the other decimals, and is
            ' sent as a text literal.
            .AppendFormat(" ,'{0}'", porcImpuestoInterno.ToString).AppendLine()
            .AppendFormat(",'{0}'", SqlTexto(origenPorcImpInt.ToString)).AppendLine()
            .AppendFormat(" ,{0}", GetStringFromBoolean(esCambiable)).AppendLine()
            .AppendFormat(" ,{0}", GetStringFromBoolean(esBonificable)).AppendLine()
            ' The three dimensions and the discount or surcharge value are written as bare numbers
            ' with no NULL case, so 0 is stored as 0.
            .Append(", " & Alto.ToString)
            .Append(", " & Ancho.ToString)
            .Append(", " & Largo.ToString)
            .AppendFormat(" ,{0}", descRecProducto).AppendLine()
            ' Closes the VALUES list. The AppendLine calls above only add line breaks, which SQL
            ' treats as whitespace.
            .Append(") ")
        End With

        Return sqlInsert.ToString
    End Function

    ''' <summary>
    ''' Returns the text of one UPDATE of Productos that sets every column except IdProducto, which
    ''' selects the row. Every column is rewritten, so callers must pass the product's full current
    ''' values and not just the changed ones. A default argument will overwrite the stored value.
    ''' The NULL rules match Productos_I. Unlike the insert, the text fields here are quoted without
    ''' NormalizarString or Truncar.
    ''' </summary>
    Function Productos_U(ByVal idProducto As String, _
                        ByVal nombreProducto As String, _
                        ByVal tamano As Decimal, _
                        ByVal idUnidadDeMedida As String, _
                        ByVal idMarca As Integer, _
                        ByVal idModelo As Integer, _
                        ByVal idRubro As Integer, _
                        ByVal idSubRubro As Integer, _
                        ByVal mesesGarantia As Integer, _
                        ByVal idTipoImpuesto As String, _
                        ByVal alicuota As Decimal, _
                        ByVal alicuota2 As Decimal, _
                        ByVal afectaStock As Boolean, _
                        ByVal activo As Boolean, _
                        ByVal lote As Boolean, _
                        ByVal nroSerie As Boolean, _
                        ByVal codigoDeBarras As String, _
                        ByVal esServicio As Boolean, _
                        ByVal publicarEnWeb As Boolean, _
                        ByVal observacion As String, _
                        ByVal esCompuesto As Boolean, _
                        ByVal descStockComp As Boolean, _
                        ByVal esDeCompras As Boolean, _
                        ByVal esDeVentas As Boolean, _
                        ByVal idMoneda As Integer, _
                        ByVal CodigoDeBarrasConPrecio As Boolean, _
                        ByVal permiteModificarDescripcion As Boolean, _
                        ByVal esAlquilable As Boolean, _
                        ByVal EquipoMarca As String, _
                        ByVal EquipoModelo As String, _
                        ByVal caractSII As String, _
                        ByVal numeroSerie As String, _
                        ByVal anio As Integer, _
                        ByVal pagaIngresosBrutos As Boolean, _
                        ByVal embalaje As Integer, _
                        ByVal kilos As Decimal, _
                        ByVal idFormula As Integer, _
                        ByVal idProductoMercosur As String, _
                        ByVal idProductoSecretaria As String, _
                        ByVal publicarListaDePreciosClientes As Boolean, _
                        ByVal facturacionCantidadNegativa As Boolean, _
                        ByVal solicitaEnvase As Boolean, _
                        ByVal alertaDeCaja As Boolean, _
                        ByVal nombreCorto As String, _
                        ByVal esRetornable As Boolean, _
                        ByVal orden As Integer, _
                        ByVal idProveedor As Long, _
                        ByVal CodigoLargoProducto As String, _
                        ByVal ModalidadCodigoDeBarras As String, _
                        ByVal EsObservacion As Boolean, _
                        ByVal UnidHasta1 As Decimal, _
                        ByVal UnidHasta2 As Decimal, _
                        ByVal UnidHasta3 As Decimal, _
                        ByVal UnidHasta4 As Decimal, _
                        ByVal UnidHasta5 As Decimal, _
                        ByVal UHPorc1 As Decimal, _
                        ByVal UHPorc2 As Decimal, _
                        ByVal UHPorc3 As Decimal, _
                        ByVal UHPorc4 As Decimal, _
                        ByVal UHPorc5 As Decimal, _
                        ByVal PrecioPorEmbalaje As Boolean, _
                        ByVal IdCuentaCompras As Long?, _
                        ByVal IdCuentaVentas As Long?, _
                        ByVal ImporteImpuestoInterno As Decimal, _
                        ByVal EsOferta As String, _
                        ByVal IdCuentaComprasSecundaria As Long?, _
                        ByVal IncluirExpensas As Boolean, _
                        ByVal idCentroCosto As Integer?, _
                        ByVal observacionCompras As String, _
                        ByVal solicitaPrecioVentaPorTamano As Boolean, _
                        ByVal espmm As Decimal, _
                        ByVal espPulgadas As String, _
                        ByVal codigoSAE As Integer, _
                        ByVal idProduccionProceso As Integer, _
                        ByVal idProduccionForma As Integer, _
                        ByVal calculaPreciosSegunFormula As Boolean, _
                        ByVal IdSubSubRubro As Integer, _
                        ByVal porcImpuestoInterno As Decimal, _
                        ByVal origenPorcImpInt As String, _
                        ByVal esCambiable As Boolean, _
                        ByVal esBonificable As Boolean, _
                        ByVal Alto As Decimal, _
                        ByVal Ancho As Decimal, _
                        ByVal Largo As Decimal, _
                        ByVal descRecProducto As Decimal)


        Dim sqlUpdate As New StringBuilder

        With sqlUpdate
            .Length = 0
            .Append("UPDATE Productos SET ")
            ' The name and short name are stored as given, with quotes doubled but no length limit
            ' applied here.
            .Append("  NombreProducto = '" & SqlTexto(nombreProducto) & "'")
            .Append(" , Nombrecorto = '" & SqlTexto(nombreCorto) & "'")
            ' Same pairing rule as the insert: size and unit are both set, or both set to NULL.
            If tamano > 0 And Not String.IsNullOrEmpty(idUnidadDeMedida) Then
                .Append("  ,Tamano = " & tamano.ToString)
                .Append("  ,IdUnidadDeMedida = '" & SqlTexto(idUnidadDeMedida) & "'")
            Else
                .Append("  ,Tamano = NULL")
                .Append("  ,IdUnidadDeMedida = null")
            End If
            .Append("  ,IdMarca = " & idMarca.ToString)
            If idModelo = 0 Then
                .Append("  ,idModelo = null")
            Else
                .Append("  ,idModelo = " & idModelo.ToString)
            End If
            .Append("  ,IdRubro = " & idRubro.ToString)
            If idSubRubro = 0 Then
                .Append("  ,idSubRubro = null")
            Else
                .Append("  ,idSubRubro = " & idSubRubro.ToString)
            End If
            .Append(", MesesGarantia = " & mesesGarantia.ToString)
            .Append(", IdTipoImpuesto = '" & SqlTexto(idTipoImpuesto.ToString) & "'")
            .Append(", Alicuota = " & alicuota.ToString)
            ' Same rule as the insert: a rate equal to Alicuota, or a negative one, clears
            ' Alicuota2.
            If alicuota2 >= 0 AndAlso alicuota2 <> alicuota Then
                .Append("  ,Alicuota2 = " & alicuota2.ToString).AppendLine()
            Else
                .Append("  ,Alicuota2 = NULL")
            End If
            ' These flags use quoted Boolean.ToString text, matching how Productos_I writes the
            ' same columns.
            .Append(", AfectaStock = '" & afectaStock.ToString & "'")
            .Append(", Activo = '" & activo.ToString & "'")
            .Append("  ,Lote = '" & lote.ToString & "'")
            .Append("  ,NroSerie = '" & nroSerie.ToString & "'")
            ' Empty or Nothing clears the barcode. Otherwise it is stored without the 15-character
            ' limit the insert applies.
            If String.IsNullOrEmpty(codigoDeBarras) Then
                .Append("  ,CodigoDeBarras = null")
            Else
                .Append("  ,CodigoDeBarras = '" & SqlTexto(codigoDeBarras) & "'")
            End If
            .Append("  ,EsServicio = " & GetStringFromBoolean(esServicio))
            .Append("  ,PublicarEnWeb = " & GetStringFromBoolean(publicarEnWeb))
            .Append("  ,Observacion = '" & SqlTexto(observacion) & "'")
            .Append("  ,EsCompuesto = " & GetStringFromBoolean(esCompuesto))
            .Append("  ,DescontarStockComponentes = " & GetStringFromBoolean(descStockComp))
            .Append("  ,EsDeCompras = " & GetStringFromBoolean(esDeCompras))
            .Append("  ,EsDeVentas = " & GetStringFromBoolean(esDeVentas))
            .Append(", IdMoneda = " & idMoneda.ToString)
            .Append("  ,CodigoDeBarrasConPrecio = " & GetStringFromBoolean(CodigoDeBarrasConPrecio))
            .Append("  ,PermiteModificarDescripcion = " & GetStringFromBoolean(permiteModificarDescripcion))
            .Append("  ,esAlquilable = " & GetStringFromBoolean(esAlquilable))
            If String.IsNullOrEmpty(EquipoMarca) Then
                .Append("  ,EquipoMarca = null")
            Else
                .Append("  ,EquipoMarca = '" & SqlTexto(EquipoMarca) & "'")
            End If
            If String.IsNullOrEmpty(EquipoModelo) Then
                .Append("  ,EquipoModelo = null")
            Else
                .Append("  ,EquipoModelo = '" & SqlTexto(EquipoModelo) & "'")
            End If
            If String.IsNullOrEmpty(caractSII) Then
                .Append("  ,caractSII = null")
            Else
                .Append("  ,caractSII = '" & SqlTexto(caractSII) & "'")
            End If
            If String.IsNullOrEmpty(numeroSerie) Then
                .Append("  ,numeroSerie = null")
            Else
                .Append("  ,numeroSerie = '" & SqlTexto(numeroSerie) & "'")
            End If
            If anio = 0 Then
                .Append("  ,anio = null")
            Else
                .Append("  ,anio = " & anio.ToString)
            End If
            .Append("  ,PagaIngresosBrutos = " & GetStringFromBoolean(pagaIngresosBrutos))
            .Append("  ,Embalaje = " & embalaje.ToString)
            .Append("  ,Kilos = " & kilos.ToString)
            ' As on insert, a non-composite product always has its formula cleared, whatever
            ' idFormula holds.
            If esCompuesto Then
                .Append("  ,IdFormula = " & CStr(idFormula))
            Else
                .Append("  ,IdFormula = null ")
            End If
            ' These two columns have no NULL branch here. An empty or missing value is stored as
            ' '', while the insert stores NULL for the same input.
            .AppendFormat("  ,IdProductoMercosur = '{0}'", SqlTexto(idProductoMercosur)).AppendLine()
            .AppendFormat("  ,IdProductoSecretaria = '{0}'", SqlTexto(idProductoSecretaria)).AppendLine()
            .Append("  ,publicarListaDePreciosClientes = " & GetStringFromBoolean(publicarListaDePreciosClientes))
            .Append("  ,facturacionCantidadNegativa = " & GetStringFromBoolean(facturacionCantidadNegativa))
            .Append("  ,solicitaEnvase = " & GetStringFromBoolean(solicitaEnvase))
            .Append("  ,alertaDeCaja = " & GetStringFromBoolean(alertaDeCaja))
            .Append("  ,esRetornable = " & GetStringFromBoolean(esRetornable))
            .Append("  ,Orden = " & orden.ToString)
            ' A non-positive supplier id clears the column.
            If idProveedor > 0 Then
                .Append("  ,IdProveedor = " & idProveedor.ToString)
            Else
                .Append("  ,IdProveedor = NULL")
            End If
            .Append("  ,CodigoLargoProducto = '" & SqlTexto(CodigoLargoProducto) & "'")
            ' Clearing CodigoDeBarrasConPrecio also clears the stored barcode mode, even when a
            ' mode string is passed.
            If String.IsNullOrEmpty(ModalidadCodigoDeBarras) Or CodigoDeBarrasConPrecio = False Then
                .Append("  ,ModalidadCodigoDeBarras = NULL")
            Else
                .Append("  ,ModalidadCodigoDeBarras = '" & SqlTexto(ModalidadCodigoDeBarras) & "'")
            End If
            ' The comma after EsObservacion starts the run of ten "name = value, " assignments.
            ' PrecioPorEmbalaje has no leading comma because the previous line supplies it.
            .Append("  ,EsObservacion = " & GetStringFromBoolean(EsObservacion) & ",")
            .Append("  UnidHasta1 = " & UnidHasta1.ToString & ", ")
            .Append("  UnidHasta2 = " & UnidHasta2.ToString & ", ")
            .Append("  UnidHasta3 = " & UnidHasta3.ToString & ", ")
            .Append("  UnidHasta4 = " & UnidHasta4.ToString & ", ")
            .Append("  UnidHasta5 = " & UnidHasta5.ToString & ", ")
            .Append("  UHPorc1 = " & UHPorc1.ToString & ", ")
            .Append("  UHPorc2 = " & UHPorc2.ToString & ", ")
            .Append("  UHPorc3 = " & UHPorc3.ToString & ", ")
            .Append("  UHPorc4 = " & UHPorc4.ToString & ", ")
            .Append("  UHPorc5 = " & UHPorc5.ToString & ", ")
            .Append("  PrecioPorEmbalaje = " & GetStringFromBoolean(PrecioPorEmbalaje))
            ' Nothing or a non-positive account id clears the column, so an update cannot keep an
            ' old account unless its id is passed again.
            If IdCuentaCompras IsNot Nothing AndAlso IdCuentaCompras > 0 Then
                .Append("  ,IdCuentaCompras = " & IdCuentaCompras.Value.ToString)
            Else
                .Append("  ,IdCuentaCompras = NULL")
            End If
            If IdCuentaVentas IsNot Nothing AndAlso IdCuentaVentas > 0 Then
                .Append("  ,IdCuentaVentas = " & IdCuentaVentas.Value.ToString)
            Else
                .Append("  ,IdCuentaVentas = NULL")
            End If


            .Append("  ,ImporteImpuestoInterno = " & ImporteImpuestoInterno.ToString)
            .AppendFormat("  ,EsOferta = '{0}'", SqlTexto(EsOferta))
            ' Same rule for the secondary purchase account and, below, the cost centre.
            If IdCuentaComprasSecundaria IsNot Nothing AndAlso IdCuentaComprasSecundaria > 0 Then
                .Append("  ,IdCuentaComprasSecundaria = " & IdCuentaComprasSecundaria.Value.ToString)
            Else
                .Append("  ,IdCuentaComprasSecundaria = NULL")
            End If
            .Append(" ,IncluirExpensas = " & GetStringFromBoolean(IncluirExpensas))

            If idCentroCosto IsNot Nothing AndAlso idCentroCosto > 0 Then
                .Append("  ,idCentroCosto = " & idCentroCosto.ToString)
            Else
                .Append("  ,idCentroCosto = NULL")
            End If

            .AppendFormat("  ,ObservacionCompras = '{0}'", SqlTexto(observacionCompras)).AppendLine()
            .AppendFormat("  ,SolicitaPrecioVentaPorTamano = {0}", GetStringFromBoolean(solicitaPrecioVentaPorTamano)).AppendLine()
            .AppendFormat("  ,Espmm = {0}", espmm).AppendLine()
            .AppendFormat("  ,EspPulgadas = '{0}'", SqlTexto(espPulgadas)).AppendLine()
            .AppendFormat("  ,CodigoSAE = {0}", codigoSAE).AppendLine()

            ' Process, form and sub-sub-rubro ids are cleared unless positive.
            If idProduccionProceso > 0 Then
                .AppendFormat("  ,IdProduccionProceso = {0}", idProduccionProceso).AppendLine()
            Else
                .AppendFormat("  ,IdProduccionProceso = NULL").AppendLine()
            End If
            If idProduccionForma > 0 Then
                .AppendFormat("  ,IdProduccionForma = {0}", idProduccionForma).AppendLine()
            Else
                .AppendFormat("  ,IdProduccionForma = NULL").AppendLine()
            End If
            .AppendFormat("  ,CalculaPreciosSegunFormula = {0}", GetStringFromBoolean(calculaPreciosSegunFormula)).AppendLine()
            If IdSubSubRubro > 0 Then
                .Append("  ,IdSubSubRubro = " & IdSubSubRubro.ToString)
            Else
                .Append("  ,IdSubSubRubro = NULL")
            End If
            ' As on insert, the percentage is sent as a quoted text literal.
            .AppendFormat("  ,PorcImpuestoInterno = '{0}'", porcImpuestoInterno.ToString).AppendLine()
            .AppendFormat("  ,OrigenPorcImpInt = '{0}'", SqlTexto(origenPorcImpInt.ToString)).AppendLine()
            .AppendFormat("  ,EsCambiable = {0}", GetStringFromBoolean(esCambiable)).AppendLine()
            .AppendFormat("  ,EsBonificable = {0}", GetStringFromBoolean(esBonificable)).AppendLine()
            .Append("  ,Alto = " & Alto.ToString)
            .Append("  ,Ancho = " & Ancho.ToString)
            .Append("  ,Largo = " & Largo.ToString)
            .AppendFormat("  ,DescRecProducto = {0}", descRecProducto).AppendLine()

            ' The WHERE clause is the only row filter. If no row has this key, the statement
            ' changes nothing and raises no error of its own.
            .AppendFormat(" WHERE IdProducto = '{0}'", SqlTexto(idProducto))

        End With

        Return sqlUpdate.ToString
    End Function

    ''' <summary>
    ''' Returns the text of one INSERT into ProductosSucursales for a product and branch. Prices,
    ''' stock levels and reserve figures are written as bare numbers with no NULL cases. The row is
    ''' stamped with the user name and the current time.
    ''' </summary>
    Function ProductosSucursales_I(ByVal idProducto As String, _
                                   ByVal idSucursal As Integer, _
                                   ByVal precioFabrica As Decimal, _
                                   ByVal precioCosto As Decimal, _
                                   ByVal stock As Decimal, _
                                   ByVal puntoDePedido As Decimal, _
                                   ByVal stockMinimo As Decimal, _
                                   ByVal stockMaximo As Decimal, _
                                   ByVal usuario As String, _
                                   ByVal ubicacion As String, _
                                   ByVal stockReservado As Decimal, _
                                   ByVal stockDefectuoso As Decimal, _
                                   ByVal stockFuturo As Decimal, _
                                   ByVal stockFuturoReservado As Decimal)

        Dim sqlInsert As New StringBuilder
        With sqlInsert
            .Length = 0
            .Append("INSERT INTO ProductosSucursales")
            .Append("   (IdProducto, ")
            .Append("   IdSucursal, ")
            .Append("   PrecioFabrica, ")
            .Append("   PrecioCosto, ")
            .Append("   Stock, ")
            .Append("   StockInicial, ")
            .Append("   PuntoDePedido, ")
            .Append("   StockMinimo, ")
            .Append("   StockMaximo, ")
            .Append("   Usuario, ")
            .Append("   FechaActualizacion, ")
            .Append("   Ubicacion")
            .Append("  ,StockReservado ")
            .Append("  ,StockDefectuoso ")
            .Append("  ,StockFuturo ")
            .Append("  ,StockFuturoReservado ")
            .Append("   ) ")
            .Append("   VALUES(")
            .Append("   '" & SqlTexto(idProducto) & "'")
            .Append("   ," & idSucursal.ToString)
            .Append("   ," & precioFabrica.ToString)
            .Append("   ," & precioCosto.ToString)
            ' The same stock value fills both Stock and StockInicial, so a new branch row starts
            ' with its initial stock equal to its current stock. For example, stock 12.5 gives
            ' 12.5 in both columns.
            .Append("   ," & stock.ToString)
            .Append("   ," & stock.ToString)
            .Append("   ," & puntoDePedido.ToString)
            .Append("   ," & stockMinimo.ToString)
            .Append("   ," & stockMaximo.ToString)
            .Append("   ,'" & SqlTexto(usuario) & "'")
            ' The update time is the current local time formatted by ObtenerFecha, quoted as text.
            ' It is taken when the string is built, not when it is run.
            .Append("   ,'" & ObtenerFecha(Date.Now, True) & "'")
            ' The user and location are quoted after SqlTexto, so Nothing becomes '' rather than
            ' NULL.
            .Append("   ,'" & SqlTexto(ubicacion) & "'")
            .Append("   ," & stockReservado.ToString)
            .Append("   ," & stockDefectuoso.ToString)
            .Append("   ," & stockFuturo.ToString)
            .Append("   ," & stockFuturoReservado.ToString)
            .Append("   )")
        End With

        Return sqlInsert.ToString
    End Function

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal by doubling each single quote. For example,
    ''' it's becomes it''s. Nothing returns an empty string, so callers get '' in the statement
    ''' rather than an exception. It is Shared and uses no form state.
    ''' </summary>
    Private Shared Function SqlTexto(ByVal valor As String) As String
        If valor Is Nothing Then Return String.Empty
        Return valor.Replace("'", "''")
    End Function

End Class
