Imports System.Data.SqlClient
Public Class SQLServer
    Private _cn As SqlConnection
    Private _cm As SqlCommand
    Private _da As SqlDataAdapter

    Private _tr As SqlTransaction

    ' Variable indicadora de que la conexión esta en transacción
    Private _transaccionCreada As Boolean = False

    Public Sub New(ByVal cadenaConexion As String)
        MyBase.New()

        _cn = New SqlConnection
        _cn.ConnectionString = cadenaConexion

        _cm = New SqlCommand
        _da = New SqlDataAdapter

        _cm.Connection = _cn
    End Sub

    ''' <summary>
    ''' Abre la conexión a la BD
    ''' </summary>
    Public Sub OpenConection()
        _cn.Open()
    End Sub

    ''' <summary>
    ''' cierra la conexión a la BD
    ''' </summary>
    Public Sub CloseConection()
        ' Close without Dispose, so the same instance can be opened again.
        _cn.Close()
    End Sub

    ''' <summary>
    ''' Marca el inicio de una transacción
    ''' </summary>
    Public Sub BeginTran()
        _tr = _cn.BeginTransaction()
        _transaccionCreada = True
    End Sub
    ''' <summary>
    ''' Marca el final de la transacción
    ''' </summary>
    Public Sub CommitTran()
        _tr.Commit()
        ' If Commit throws, this line is skipped and the flag stays True.
        _transaccionCreada = False
    End Sub
    ''' <summary>
    ''' Descarta el resto de la transacción en curso
    ''' </summary>
    Public Sub RollbackTran()
        ' An error before BeginTran, such as a failed login, leaves nothing to undo.
        If Not _transaccionCreada Then Exit Sub
        _tr.Rollback()
        _transaccionCreada = False
    End Sub

    ''' <summary>
    ''' Ejecuta una consulta donde NO se espera el resultado de una XML
    ''' </summary>
    ''' <param name="query">Consulta que se va a ejecutar. Indicar una instrucción válida por el gestor</param>
    ''' <param name="parametros">Valores de los @parámetros de la consulta, si los tiene</param>
    Public Sub Execute(ByVal query As String, ByVal ParamArray parametros As SqlParameter())
        Try
            ' SqlClient requires commands on a connection with an open local transaction to carry
            ' that transaction, or execution throws InvalidOperationException.
            If _transaccionCreada Then
                _cm.Transaction = _tr
            End If
            _cm.CommandType = CommandType.Text
            _cm.CommandText = query
            _cm.Parameters.Clear()
            _cm.Parameters.AddRange(parametros)
            _cm.ExecuteNonQuery()
        Catch ex As SqlException
            ' Callers get a plain Exception, not a SqlException; its message ends with the query
            ' text, to show which statement failed.
            Throw New Exception(ex.Message + "  " + query)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Ejecuta una consulta donde SI se espera el resultado de una XML
    ''' </summary>
    ''' <param name="query">Consulta que se va a ejecutar. Indicar una instrucción válida por el gestor</param>
    ''' <returns>DataTable</returns>
    Public Function GetDataTable(ByVal query As String) As DataTable
        Dim resultDT As New DataTable
        ' Same rule as in Execute: enlist the command while a transaction is open.
        If _transaccionCreada Then
            _cm.Transaction = _tr
        End If
        _cm.CommandType = CommandType.Text
        _cm.CommandText = query
        _da.SelectCommand = _cm
        _da.Fill(resultDT)
        Return resultDT
    End Function

End Class
