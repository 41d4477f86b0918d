''' <summary>
''' Drives frmPrincipal's connection test buttons, its load button and its first/last sale links,
''' with the form running on its own thread through ConFormulario and each message box collected by
''' Mensajes. Each test first succeeds with the passwords ConFormulario types in. It then either
''' swaps in a wrong password to check the reported error and that the button is enabled again, or
''' reads what the form shows after a successful action.
''' </summary>
Public Class ConexionesTests

    <Fact>
    Public Sub TestSQLServerExitosoYConClaveErroneaElLoginFallido()
        ConFormulario(
            Sub(f)
                Assert.Equal({"Test exitosa!"}, Mensajes(Sub() f.btnTestSQL.PerformClick()))
                f.txtClave.Text = "equivocada"
                Dim vistos As List(Of String) = Mensajes(Sub() f.btnTestSQL.PerformClick())
                ' Assert.Single also proves the failed test shows exactly one box, and its text
                ' carries the server's login error.
                Assert.Contains("Login failed for user 'operador'.", Assert.Single(vistos))
                Assert.True(f.btnTestSQL.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub TestODBCExitosoYConClaveErroneaElMensajeDelDriver()
        ConFormulario(
            Sub(f)
                Assert.Equal({"Test exitosa!"}, Mensajes(Sub() f.btnTestODBC.PerformClick()))
                f.txtClaveODBC.Text = "equivocada"
                Assert.Contains("Access denied for user 'alnevel'", Assert.Single(Mensajes(Sub() f.btnTestODBC.PerformClick())))
                Assert.True(f.btnTestODBC.Enabled)
                ' A read inside a source transaction runs in that transaction.
                f.txtClaveODBC.Text = "alnevel"
                ' GetCadenaOrigen is called after the password is typed back, so it gives the
                ' form's current source connection string.
                Dim mys As New MySQL2(CStr(Llamar(f, "GetCadenaOrigen")))
                mys.OpenConection()
                mys.BeginTran()
                ' The 3 Localidades rows must come back inside the open transaction, which is then
                ' rolled back and the connection closed so nothing stays open for later tests.
                Assert.Equal(3, mys.GetDataTable("SELECT * FROM Localidades").Rows.Count)
                mys.RollbackTran()
                mys.CloseConection()
            End Sub)
    End Sub

    <Fact>
    Public Sub CargarInformacionLlenaLasGrillasYHabilitaIniciarDatos()
        ConFormulario(
            Sub(f)
                ' A failed load can be tried again.
                f.txtClaveODBC.Text = "equivocada"
                Assert.Contains("Access denied for user 'alnevel'", Assert.Single(Mensajes(Sub() f.btnCargarInfo.PerformClick())))
                Assert.True(f.btnCargarInfo.Enabled)
                f.txtClaveODBC.Text = "alnevel"
                ' An empty list means the retried load opened no message box at all.
                Assert.Empty(Mensajes(Sub() f.btnCargarInfo.PerformClick()))
                Assert.Equal(3, CType(f.dgvMarcas.DataSource, DataTable).Rows.Count)
                Assert.Equal(3, CType(f.dgvRubros.DataSource, DataTable).Rows.Count)
                ' The article whose brand is missing is left out by the join.
                Assert.Equal({1001, 1002, 1003, 1005}, CType(f.dgvProductos.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("id_articulo"))))
                Assert.Equal(3, CType(f.dgvClientes.DataSource, DataTable).Rows.Count)
                Assert.True(f.btnDatosSQLServer.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub PrimeraYUltimaPonenLasFechasDeLasVentasDelOrigen()
        ConFormulario(
            Sub(f)
                Assert.Empty(Mensajes(
                    Sub()
                        ' The link handlers are invoked through reflection, each with a click on
                        ' its label's first link, and together they must open no box.
                        Llamar(f, "lnkPrimera_LinkClicked", f.lnkPrimera, New LinkLabelLinkClickedEventArgs(f.lnkPrimera.Links(0)))
                        Llamar(f, "lnkUltima_LinkClicked", f.lnkUltima, New LinkLabelLinkClickedEventArgs(f.lnkUltima.Links(0)))
                    End Sub))
                Assert.Equal(New Date(2024, 1, 2), f.dtpVentasDesde.Value.Date)
                Assert.Equal(New Date(2024, 1, 6), f.dtpVentasHasta.Value.Date)
            End Sub)
    End Sub

End Class
