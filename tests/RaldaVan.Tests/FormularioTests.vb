''' <summary>
''' Checks the main form as it opens, the Varias box that checks or clears all seven module boxes at
''' once, and the exit button, each through ConFormulario.
''' </summary>
Public Class FormularioTests

    <Fact>
    Public Sub AbreConSuTituloVersionEImagenes()
        ConFormulario(
            Sub(f)
                Assert.Equal("ALNEVEL - Migración de datos - " & GetType(frmPrincipal).Assembly.GetName.Version.ToString, f.Text)
                Assert.NotNull(f.btnCargarInfo.Image)
                Assert.NotNull(f.btnDatosSQLServer.BackgroundImage)
                ' Iniciar Datos stays disabled until a load succeeds, as the load tests show it
                ' enabled afterwards.
                Assert.False(f.btnDatosSQLServer.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub VariasMarcaYDesmarcaCadaModuloYUnCambioAManoLoDejaIndeterminado()
        ConFormulario(
            Sub(f)
                Dim modulos As CheckBox() = {f.chbRubros, f.chbMarcas, f.chbProductos, f.chbEmpleados, f.chbTransportistas, f.chbProveedores, f.chbClientes}
                Assert.All(modulos, Sub(m) Assert.True(m.Checked))
                f.chbVarias.Checked = False
                Assert.All(modulos, Sub(m) Assert.False(m.Checked))
                f.chbVarias.Checked = True
                Assert.All(modulos, Sub(m) Assert.True(m.Checked))
                ' Changing one module by hand leaves the others as they were and only moves Varias
                ' to its third, indeterminate state.
                f.chbMarcas.Checked = False
                Assert.Equal(CheckState.Indeterminate, f.chbVarias.CheckState)
                Assert.All(modulos.Where(Function(m) m IsNot f.chbMarcas), Sub(m) Assert.True(m.Checked))
            End Sub)
    End Sub

    <Fact>
    Public Sub SalirCierraElFormulario()
        ConFormulario(
            Sub(f)
                f.btnSalir.PerformClick()
                ' DoEvents lets the form handle the pending close before Visible is read.
                Application.DoEvents()
                Assert.False(f.Visible)
            End Sub)
    End Sub

End Class
