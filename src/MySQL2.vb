Imports System.Data.Odbc
Public Class MySQL2
    Private _cn As OdbcConnection
    Private _cm As OdbcCommand
    Private _da As OdbcDataAdapter

    Private _tr As OdbcTransaction

    Public Sub New(ByVal cadenaConexion As String)
        MyBase.New()

        _cn = New OdbcConnection
        _cn.ConnectionString = cadenaConexion

        _cm = New OdbcCommand
        _da = New OdbcDataAdapter

        ' One command object is reused by every call, so an instance must not be used from two
        ' threads at once.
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
        _cn.Close()
        ' debemos liberar los recursos de la pool de conexiones
        OdbcConnection.ReleaseObjectPool()
        ' After Dispose this instance cannot be reopened; create a new MySQL2 instead.
        _cn.Dispose()
    End Sub

    ''' <summary>
    ''' Marca el inicio de una transacción
    ''' </summary>
    Public Sub BeginTran()
        _tr = _cn.BeginTransaction()
        ' The shared command must carry the transaction, or ODBC refuses to run it.
        _cm.Transaction = _tr
    End Sub
    ''' <summary>
    ''' Marca el final de la transacción
    ''' </summary>
    Public Sub CommitTran()
        ' _tr is Nothing until BeginTran runs, so calling this first throws
        ' NullReferenceException.
        _tr.Commit()
    End Sub
    ''' <summary>
    ''' Descarta el resto de la transacción en curso
    ''' </summary>
    Public Sub RollbackTran()
        _tr.Rollback()
    End Sub

    ''' <summary>
    ''' Ejecuta una consulta donde NO se espera el resultado de una XML
    ''' </summary>
    ''' <param name="query">Consulta que se va a ejecutar. Indicar una instrucción válida por el gestor</param>
    Public Sub Execute(ByVal query As String)
        _cm.CommandType = CommandType.Text
        _cm.CommandText = query
        _cm.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Ejecuta una consulta donde se espera el resultado de una XML
    ''' </summary>
    ''' <param name="query">Consulta que se va a ejecutar. Indicar una instrucción válida por el gestor</param>
    ''' <returns>DataTable</returns>
    Public Function GetDataTable(ByVal query As String) As DataTable
        Try
            Dim resultDT As New DataTable
            _cm.CommandType = CommandType.Text
            _cm.CommandText = query
            ' The adapter reads through the same shared command, so the last query text stays on
            ' it.
            _da.SelectCommand = _cm
            _da.Fill(resultDT)
            Return resultDT
        Catch ex As Exception
            ' A bare Throw keeps the original exception and its stack trace.
            Throw
        End Try

    End Function


End Class
