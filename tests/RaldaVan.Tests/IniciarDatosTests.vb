Imports System.IO

''' <summary>
''' "Iniciar Datos" as a user clicks it, after "Cargar Información".
''' </summary>
Public Class IniciarDatosTests

    <Fact>
    Public Sub SinConfirmarNoEscribeYConfirmandoTerminaConSuInformeYElRegistroDeEventos()
        ' Both runs start from the bare destination, whose reserved 9999 rows are the only ones
        ' the counts below leave out.
        DestinoInicial()
        ConFormulario(
            Sub(f)
                Modulos(f, f.chbRubros, f.chbMarcas)
                f.btnCargarInfo.PerformClick()
                ' Answering No to the confirmation must be the only box shown, and the destination
                ' must then receive no Rubros.
                Assert.Equal("¿Quiere realmente migrar toda la información?", Assert.Single(Mensajes(Sub() f.btnDatosSQLServer.PerformClick(), DialogResult.No)))
                Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Rubros WHERE IdRubro <> 9999")))
                ' Not confirming leaves the data to be loaded and migrated again.
                Assert.True(f.btnCargarInfo.Enabled)
            End Sub)
        ConFormulario(
            Sub(f)
                Modulos(f, f.chbRubros, f.chbMarcas)
                f.btnCargarInfo.PerformClick()
                Dim vistos As List(Of String) = Mensajes(Sub() f.btnDatosSQLServer.PerformClick(), DialogResult.Yes)
                Assert.Equal("!!! PROCESO FINALIZADO EXITOSAMENTE !!!", vistos.Last)
                Assert.True(f.btnCargarInfo.Enabled)
                Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM Marcas WHERE IdMarca <> 9999")))

                Llamar(f, "frmPrincipal_KeyUp", f, New KeyEventArgs(Keys.Control Or Keys.I))
                Assert.True(f.rtbInfo.Visible)
                Assert.Equal(0, f.rtbInfo.Parent.Controls.GetChildIndex(f.rtbInfo))
                ' Once blank lines are dropped, the report holds one line per chosen module, in
                ' this order.
                Assert.Equal({"Rubros: 3 / 3", "Marcas: 3 / 3"}, f.rtbInfo.Lines.Where(Function(l) l <> "").ToArray)

                ' Loading and migrating again on the same form still ends well, and the brand
                ' count stays at 3.
                f.btnCargarInfo.PerformClick()
                Assert.Equal("!!! PROCESO FINALIZADO EXITOSAMENTE !!!", Mensajes(Sub() f.btnDatosSQLServer.PerformClick(), DialogResult.Yes).Last)
                Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM Marcas WHERE IdMarca <> 9999")))
            End Sub)
        Dim registro As String = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        ' The event log is only checked when Mono keeps it as local files; Substring(6) strips the
        ' "local:" prefix, and every file under its ALNEVEL folder is read.
        If registro IsNot Nothing AndAlso registro.StartsWith("local:") Then
            Dim textos As String = String.Join(vbLf, Directory.GetFiles(Path.Combine(registro.Substring(6), "ALNEVEL")).Select(Function(a) File.ReadAllText(a)))
            Assert.Contains("Migro tabla Rubros.", textos)
            Assert.Contains("Migro tabla Marcas.", textos)
        End If
    End Sub

    <Fact>
    Public Sub UnaFilaQueElDestinoRechazaDeshaceTodaLaCorridaYMuestraElError()
        DestinoInicial()
        ' The check constraint makes the destination refuse client 102; Finally drops it even when
        ' an assertion fails, so later tests get the table unchanged.
        Ejecutar("ALTER TABLE Clientes ADD CONSTRAINT prueba_rechazo CHECK (IdCliente <> 102)")
        Try
            ConFormulario(
                Sub(f)
                    Modulos(f, f.chbRubros, f.chbClientes)
                    f.btnCargarInfo.PerformClick()
                    Dim vistos As List(Of String) = Mensajes(Sub() f.btnDatosSQLServer.PerformClick(), DialogResult.Yes)
                    Assert.StartsWith("!!! ERROR - PROCESO CANCELADO !!! - No se grabaron los registros.", vistos.Last)
                    Assert.Contains("prueba_rechazo", vistos.Last)
                    Assert.True(f.btnSalir.Enabled)
                End Sub)
        Finally
            Ejecutar("ALTER TABLE Clientes DROP CONSTRAINT prueba_rechazo")
        End Try
        ' Neither Rubros nor Clientes keeps any row, and Calles keeps only the 2 rows
        ' DestinoInicial leaves, so nothing of the failed run was kept.
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Rubros WHERE IdRubro <> 9999")))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Clientes")))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM Calles")))
        ' A destination that refuses the login is reported the same way.
        ConFormulario(
            Sub(f)
                ' Only the destination password is wrong, so the load succeeds and the login error
                ' is raised by the migration, shown with the same cancel prefix.
                f.txtClave.Text = "equivocada"
                f.btnCargarInfo.PerformClick()
                Assert.StartsWith("!!! ERROR - PROCESO CANCELADO !!! - Login failed for user 'operador'.", Mensajes(Sub() f.btnDatosSQLServer.PerformClick(), DialogResult.Yes).Last)
            End Sub)
    End Sub

End Class
