' Event handlers for the migration form: OnLoad fixes the thread's number and date formats, the
' test buttons check each connection, and btnCargarInfo loads source tables into grids before it
' enables the migrate button. cmdDatosSQLServer then opens the MySQL2 source and the SQLServer
' destination, runs ProcesoGeneral and reports the result. The progress helpers and code-mapping
' functions are called during that run. The shared fields _mys, _sql, ahora, _info and the flag
' cambioMasivo carry state between handlers.
Imports System.Globalization
Imports System.Text
Imports System.Threading

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Dim cultureEs As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        ' Passing False ignores the user's Control Panel overrides, so the separators start from
        ' the culture's defaults before being replaced below.
        Dim nonCulture As CultureInfo = New CultureInfo(CultureInfo.CurrentCulture.ToString(), False)

        Dim nf As NumberFormatInfo = nonCulture.NumberFormat
        nf.NumberDecimalSeparator = "."
        nf.NumberGroupSeparator = ","
        nf.NumberDecimalDigits = 2
        nf.CurrencyDecimalDigits = 2
        nf.CurrencyDecimalSeparator = "."
        nf.CurrencyGroupSeparator = ","

        ' The clone is writable, so its number format can be swapped for the one built above.
        cultureEs.NumberFormat = nf
        cultureEs.DateTimeFormat.DateSeparator = "/"
        cultureEs.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        cultureEs.DateTimeFormat.ShortTimePattern = "HH:mm:ss"

        ' Only the UI thread gets this culture; DateTime.Parse, number ToString and the date
        ' pickers on this thread follow it.
        Thread.CurrentThread.CurrentCulture = cultureEs

        Me.Text = Me.Text & " - " & My.Application.Info.Version.ToString
        Me.inserts = New List(Of String)

        ' The sales date range defaults to the last 30 days.
        Me.dtpVentasDesde.Value = Date.Today.AddDays(-30)
        Me.dtpVentasHasta.Value = Date.Today
    End Sub

    Private Sub tmrTiempo_Tick(sender As Object, e As EventArgs) Handles tmrTiempo.Tick
        ' Elapsed seconds since the migration started, rounded with banker's rounding, so 12.5 s
        ' shows "12" and 12.6 s shows "13".
        tssTiempo.Text = Math.Round((Date.Now - ahora).TotalSeconds, 0).ToString
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdDatosSQLServer_Click(sender As Object, e As EventArgs) Handles btnDatosSQLServer.Click
        Dim strError As String
        Dim strInsert As String
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The Finally block does not re-enable this button. It comes back only through
            ' btnCargarInfo, which the Finally block enables again.
            Me.btnDatosSQLServer.Enabled = False

            _info.Length = 0

            _sql = New SQLServer(Me.GetCadenaDestino)
            _mys = New MySQL2(Me.GetCadenaOrigen)

            Me.btnSalir.Enabled = False
            Me.btnTestODBC.Enabled = False
            Me.btnTestSQL.Enabled = False

            Me.ahora = Date.Now

            ' Answering No leaves through Exit Sub, but the Finally block still runs, closing both
            ' objects, clearing the progress display and re-enabling the buttons.
            If MessageBox.Show("¿Quiere realmente migrar toda la información?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            Me.tmrTiempo.Start()

            Me.prgTablas.Value = 0
            Me.prgRegistros.Value = 0

            Me._blnError = False
            Me.CancelarProceso = False

            ' Both connections are open before ProcesoGeneral runs, and any exception it raises
            ' lands in the Catch below.
            _mys.OpenConection()
            _sql.OpenConection()

            ProcesoGeneral()

            Me.tmrTiempo.Stop()
            MessageBox.Show("!!! PROCESO FINALIZADO EXITOSAMENTE !!!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Me.tmrTiempo.Stop()

            ' RollbackTran is called on the destination before the error is reported.
            _sql.RollbackTran()
            strError = "!!! ERROR - PROCESO CANCELADO !!! - " & ex.Message & " |||| " & vbCr
            If ex.InnerException IsNot Nothing Then strError &= " " & ex.InnerException.Message & " "
            ' The message joins the exception text, any inner exception, the contents of _stb and
            ' every collected insert string, each on its own line.
            strError &= _stb.ToString
            For Each strInsert In inserts
                strError &= strInsert & vbCr
            Next
            MessageBox.Show(strError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            _mys.CloseConection()
            _sql.CloseConection()

            ' Only the source object is dropped here; _sql stays assigned, which is why the link
            ' handlers check it before closing.
            _mys = Nothing

            Me.tmrTiempo.Dispose()

            Me.prgTablas.Value = 0
            Me.prgRegistros.Value = 0
            Me.lblTablaActual.Text = ""
            Me.lblTablaDestino.Text = ""
            Me.lblAvanceRegistros.Text = ""
            Me.lblAvanceTablas.Text = ""
            Me.tslPie.Text = ""

            Me.btnSalir.Enabled = True
            Me.btnTestODBC.Enabled = True
            Me.btnTestSQL.Enabled = True
            Me.btnCargarInfo.Enabled = True

        End Try
    End Sub

    Private Sub btnTestConexion_Click(sender As Object, e As EventArgs) Handles btnTestODBC.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            _mys = New MySQL2(Me.GetCadenaOrigen)
            _mys.OpenConection()
            ' Reads Localidades, so a success means the DSN, the credentials and that table are
            ' all usable.
            _mys.GetDataTable("SELECT * FROM Localidades")
            Me.Cursor = Cursors.Default
            MessageBox.Show("Test exitosa!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            _mys.CloseConection()
            _mys = Nothing
        End Try
    End Sub

    Private Sub btnTestSQL_Click(sender As Object, e As EventArgs) Handles btnTestSQL.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            _sql = New SQLServer(Me.GetCadenaDestino)
            _sql.OpenConection()
            _sql.GetDataTable("SELECT * FROM Localidades")
            Me.Cursor = Cursors.Default
            MessageBox.Show("Test exitosa!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            _sql.CloseConection()
        End Try
    End Sub
#Region "CheckBoxes"
    Private Sub chbVarias_CheckedChanged(sender As Object, e As EventArgs) Handles chbVarias.CheckedChanged

        ' Indeterminate is only set by the child handler below; returning here keeps that state
        ' from being pushed onto the children.
        If Me.chbVarias.CheckState = CheckState.Indeterminate Then Exit Sub

        ' While this flag is True, the child handler ignores the changes made next, so the master
        ' box keeps its checked or unchecked state.
        Me.cambioMasivo = True

        ' Seven boxes follow the master; chbUsuarios is not set here, although its own changes
        ' still mark the master Indeterminate.
        Me.chbRubros.Checked = Me.chbVarias.Checked
        Me.chbMarcas.Checked = Me.chbVarias.Checked
        Me.chbEmpleados.Checked = Me.chbVarias.Checked

        Me.chbTransportistas.Checked = Me.chbVarias.Checked
        Me.chbProveedores.Checked = Me.chbVarias.Checked
        Me.chbClientes.Checked = Me.chbVarias.Checked
        Me.chbProductos.Checked = Me.chbVarias.Checked
        Me.cambioMasivo = False
    End Sub

    Private Sub chbClientes_CheckedChanged(sender As Object, e As EventArgs) Handles chbProveedores.CheckedChanged, chbProductos.CheckedChanged, chbRubros.CheckedChanged, chbMarcas.CheckedChanged, chbEmpleados.CheckedChanged, chbTransportistas.CheckedChanged, _
            chbUsuarios.CheckedChanged, chbClientes.CheckedChanged
        If Me.cambioMasivo Then Exit Sub
        ' Any single change the user makes marks the master Indeterminate, even if all boxes end
        ' up checked.
        Me.chbVarias.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub lnkPrimera_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPrimera.LinkClicked
        Try
            Me._mys = New MySQL2(Me.GetCadenaOrigen)

            Me._mys.OpenConection()
            ' An empty ventas table yields DBNull, whose ToString is empty, so the Parse below
            ' throws and the Catch shows the message.
            Dim dt As DataTable = _mys.GetDataTable("select min(fecha) fecha from ventas")
            ' The value is written and parsed under the same thread culture, so dd/MM/yyyy
            ' round-trips.
            Me.dtpVentasDesde.Value = DateTime.Parse(dt.Rows(0)(0).ToString)
            ' Also closes a destination left open by an earlier run or test.
            If Me._sql IsNot Nothing Then Me._sql.CloseConection()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me._mys.CloseConection()
        End Try
    End Sub

    Private Sub lnkUltima_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUltima.LinkClicked
        Try
            Me._mys = New MySQL2(Me.GetCadenaOrigen)

            Me._mys.OpenConection()
            Dim dt As DataTable = _mys.GetDataTable("select max(fecha) fecha from ventas")
            Me.dtpVentasHasta.Value = DateTime.Parse(dt.Rows(0)(0).ToString)
            If Me._sql IsNot Nothing Then Me._sql.CloseConection()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me._mys.CloseConection()
        End Try
    End Sub

#End Region
    Private Sub frmPrincipal_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            ' Comparison binds tighter than And, so this reads as Control held and the key is I.
            If e.Control And e.KeyCode = Keys.I Then
                ' The text is refreshed from _info on every toggle, including when the panel is
                ' hidden.
                Me.rtbInfo.Text = _info.ToString
                Me.rtbInfo.Visible = Not Me.rtbInfo.Visible
                ' The panel lies under the tabs in the designer's order; bring it over them.
                Me.rtbInfo.BringToFront()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnCargarInfo_Click(sender As Object, e As EventArgs) Handles btnCargarInfo.Click
        Try
            Me.btnCargarInfo.Enabled = False

            Me._mys = New MySQL2(Me.GetCadenaOrigen)
            Me._mys.OpenConection()

            ' All four queries run before any grid is bound, so a failure leaves the grids
            ' unchanged.
            Dim dt3 As DataTable = Me._mys.GetDataTable("SELECT * FROM Familias ")
            Dim dt2 As DataTable = Me._mys.GetDataTable("SELECT * FROM Marcas ")
            Dim dt4 As DataTable = Me._mys.GetDataTable("SELECT * FROM Articulos A INNER JOIN Marcas M ON M.id_marca = A.id_marca INNER JOIN Familias F ON F.id_familia = A.id_flia ORDER BY id_articulo")

            Dim dt5 As DataTable = Me._mys.GetDataTable("SELECT * FROM clientes")

            Me.dgvMarcas.DataSource = dt2
            Me.dgvRubros.DataSource = dt3
            Me.dgvProductos.DataSource = dt4
            Me.dgvClientes.DataSource = dt5

            ' The migrate button becomes usable only after a successful load.
            Me.btnDatosSQLServer.Enabled = True

            Me._mys.CloseConection()
            Me._mys = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' A failed load closes the source and can be tried again.
            If Me._mys IsNot Nothing Then Me._mys.CloseConection()
            Me.btnCargarInfo.Enabled = True
        End Try
    End Sub

    Private Function GetCadenaOrigen() As String
        ' Builds an ODBC string from the DSN, user and password boxes.
        Return "DSN=" & Me.txtOdbcOrigen.Text & ";UID=" & Me.txtUsuarioODBC.Text & ";PWD=" & Me.txtClaveODBC.Text & ";OPTION=16384"
    End Function

    Private Function GetCadenaDestino() As String
        ' Uses SQL Server login rather than Windows login, with a 120-second connect timeout.
        Return "Data Source=" & Me.txtServidor.Text & ";Initial Catalog=" & Me.txtBaseFinal.Text & ";Integrated Security=False;User Id=" & Me.txtUsuario.Text & "; Password=" & Me.txtClave.Text & ";Connect Timeout=120"
    End Function

    ''' <summary>
    ''' ByRef lets the caller's counter advance with each call.
    ''' </summary>
    Private Sub IndicadorMigracionSQLServer(ByRef TablaActual As Long)
        Try
            TablaActual += 1

            Me.lblAvanceTablas.Text = TablaActual.ToString & " / " & Me._cantTablasSQLServer.ToString
            ' Int truncates: with 7 tables, the 3rd gives 300/7 = 42.857, shown as 42%.
            Me.prgTablas.Value = CInt(Int((TablaActual * 100) / Me._cantTablasSQLServer))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetRegistros()
        Try
            Me.lblAvanceRegistros.Text = Me._regActual.ToString & " / " & Me._registros.ToString
            ' "/" divides as floating point: 45 of 200 gives 0.225 × 100 = 22.5, truncated to 22.
            Me.prgRegistros.Value = CInt(Int((Me._regActual / Me._registros) * 100))

            ' Lets the form repaint and handle pending messages while the long migration loop
            ' holds the UI thread.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Codes 1 to 4 map to 6, 2, 4 and 5; code 5 and any other value give 1.
    ''' </summary>
    Private Function GetCategoriaFiscal(ByVal catfis As Integer) As Integer
        Select Case catfis
            Case 1
                Return 6
            Case 2
                Return 2
            Case 3
                Return 4
            Case 4
                Return 5
            Case 5
                Return 1
            Case Else
                Return 1
        End Select
    End Function

    Private Function GetCodigoSubRubro(idRubro As Integer, idSubRubro As Integer) As Integer
        ' Joins the two numbers' digits: rubro 12 with sub-rubro 3 gives "123", so 123. Joined
        ' digits past Integer range, such as 99999 and 99999, make Parse throw.
        Return Integer.Parse(idRubro.ToString & idSubRubro.ToString)
    End Function

    ''' <summary>
    ''' Codes 1 and 10 and any unlisted code give 1; 2 gives 3, and 4 gives 2.
    ''' </summary>
    Private Function GetFormasPago(CondVenta As Integer) As Integer
        Select Case CondVenta
            Case 1 : Return 1
            Case 2 : Return 3
            Case 4 : Return 2
            Case 10 : Return 1
            Case Else
                Return 1
        End Select
    End Function

    Private Function GetTiposComercios(descripcion As String) As Integer
        ' Trimming and upper-casing let " bar " match "BAR"; any unmatched description gives 13.
        Select Case descripcion.Trim.ToUpper
            Case "ALMACEN" : Return 1
            Case "BAR" : Return 2
            Case "BAR-MINIMARKET" : Return 3
            Case "CANICERIA" : Return 4
            Case "CIBER" : Return 6
            Case "CLUB" : Return 7
            Case "DIETETICA" : Return 8
            Case "ESTACIONAMIENTO" : Return 12
            Case Else
                Return 13
        End Select
    End Function

    Private Function GetTiposComprobantes(tipoLogistica As String, letra As String) As String
        Select Case tipoLogistica.Trim.ToUpper
            ' The letter is compared as given, so only an uppercase "X" yields COTIZACION.
            Case "FV" : If letra = "X" Then Return "COTIZACION" Else Return "FACT"
            ' AN and RB, like any unknown type, give an empty string.
            Case "AN" : Return ""
            Case "NC" : Return "NCRED"
            Case "ND" : Return "NDEB"
            Case "PP" : Return "PEDIDO"
            Case "RB" : Return ""
            Case Else
                Return ""
        End Select
    End Function

    Private Sub btnObtenerLocalidades_Click(sender As Object, e As EventArgs)

    End Sub

End Class
