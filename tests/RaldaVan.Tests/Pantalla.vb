Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers of the tests: the main form on a thread of its own, answers to its message boxes,
''' its private members, and the destination database read through the SQL Server stand-in.
''' </summary>
Module Pantalla

    Public Const Destino As String = "Data Source=.\SQLEXPRESS;Initial Catalog=SIGA;Integrated Security=False;User Id=operador;Password=operador"

    Private Const Privados As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' Opens frmPrincipal with the sample's users and passwords typed in, runs the body on the
    ''' form's thread and closes the form.
    ''' </summary>
    Public Sub ConFormulario(cuerpo As Action(Of frmPrincipal))
        Dim fallo As Exception = Nothing
        Dim hilo As New Thread(
            Sub()
                Dim f As New frmPrincipal
                Try
                    f.Show()
                    Application.DoEvents()
                    f.txtUsuarioODBC.Text = "alnevel"
                    f.txtClaveODBC.Text = "alnevel"
                    f.txtClave.Text = "operador"
                    cuerpo(f)
                Catch ex As Exception
                    fallo = ex
                Finally
                    f.Dispose()
                End Try
            End Sub)
        hilo.SetApartmentState(ApartmentState.STA)
        hilo.Start()
        hilo.Join()
        If fallo IsNot Nothing Then Throw New Exception(fallo.ToString, fallo)
    End Sub

    ''' <summary>
    ''' Runs the action, answering each message box it opens with the next answer (OK when none
    ''' is left); returns the texts of the boxes.
    ''' </summary>
    Public Function Mensajes(accion As Action, ParamArray respuestas As DialogResult()) As List(Of String)
        Dim vistos As New List(Of String)
        Dim atendidos As New HashSet(Of Form)
        Dim cola As New Queue(Of DialogResult)(respuestas)
        Dim reloj As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick,
            Sub()
                For Each caja As Form In Application.OpenForms.Cast(Of Form).ToList
                    If caja.GetType.Name = "MessageBoxForm" AndAlso caja.Visible AndAlso atendidos.Add(caja) Then
                        vistos.Add(String.Join(" ", caja.GetType.GetFields(Privados Or BindingFlags.DeclaredOnly).Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(caja))).Where(Function(t) Not String.IsNullOrEmpty(t))))
                        caja.DialogResult = If(cola.Count > 0, cola.Dequeue, DialogResult.OK)
                    End If
                Next
            End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
        End Try
        Return vistos
    End Function

    Public Function Llamar(f As frmPrincipal, metodo As String, ParamArray argumentos As Object()) As Object
        Try
            Return GetType(frmPrincipal).GetMethod(metodo, Privados).Invoke(f, argumentos)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>
    ''' Leaves only the modules named checked, as a user does: "Varias" off, then each module on.
    ''' </summary>
    Public Sub Modulos(f As frmPrincipal, ParamArray marcados As CheckBox())
        f.chbVarias.Checked = False
        For Each modulo As CheckBox In marcados
            modulo.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Runs ProcesoGeneral as the "Iniciar Datos" handler does: both connections from the form's
    ''' own connection strings, opened, then rolled back on an error.
    ''' </summary>
    Public Sub Migrar(f As frmPrincipal)
        Dim sql As New SQLServer(CStr(Llamar(f, "GetCadenaDestino")))
        Dim mys As New MySQL2(CStr(Llamar(f, "GetCadenaOrigen")))
        GetType(frmPrincipal).GetField("_sql", Privados).SetValue(f, sql)
        GetType(frmPrincipal).GetField("_mys", Privados).SetValue(f, mys)
        mys.OpenConection()
        sql.OpenConection()
        Try
            Llamar(f, "ProcesoGeneral")
        Catch
            sql.RollbackTran()
            Throw
        Finally
            mys.CloseConection()
            sql.CloseConection()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the form up and runs ProcesoGeneral on it.
    ''' </summary>
    Public Sub MigrarCon(preparar As Action(Of frmPrincipal))
        ConFormulario(
            Sub(f)
                preparar(f)
                Migrar(f)
            End Sub)
    End Sub

    Public Function Leer(consulta As String) As DataTable
        Dim tabla As New DataTable
        Using cn As New SqlConnection(Destino)
            Call New SqlDataAdapter(consulta, cn).Fill(tabla)
        End Using
        Return tabla
    End Function

    Public Function Valor(consulta As String) As Object
        Dim tabla As DataTable = Leer(consulta)
        Return If(tabla.Rows.Count = 0, Nothing, tabla.Rows(0)(0))
    End Function

    Public Sub Ejecutar(sentencia As String)
        Using cn As New SqlConnection(Destino)
            cn.Open()
            Call New SqlCommand(sentencia, cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Takes the destination back to the rows an ERP database holds before any migration.
    ''' </summary>
    Public Sub DestinoInicial()
        For Each sentencia As String In {"DELETE FROM Rubros WHERE IdRubro <> 9999", "DELETE FROM Marcas WHERE IdMarca <> 9999",
                                         "DELETE FROM Productos", "DELETE FROM ProductosSucursales", "DELETE FROM ProductosSucursalesPrecios",
                                         "DELETE FROM Empleados", "DELETE FROM Transportistas", "DELETE FROM Proveedores", "DELETE FROM Clientes",
                                         "DELETE FROM Calles WHERE IdCalle > 2", "DELETE FROM ZonasGeograficas", "DELETE FROM Ventas",
                                         "DELETE FROM VentasImpuestos", "DELETE FROM VentasProductos", "UPDATE VentasNumeros SET Numero = 0"}
            Ejecutar(sentencia)
        Next
    End Sub

End Module
