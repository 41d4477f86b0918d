Option Strict On
Option Explicit On

Imports System.Diagnostics

Public Class Log

    ''' <summary>
    ''' The "Migrador" source on the local machine writes into the "ALNEVEL" log.
    ''' </summary>
    Private Shared _log As New EventLog("ALNEVEL", _
                                        My.Computer.Name, _
                                        "Migrador")


    Public Shared Sub Escribir(mensaje As String)
        Try
            ' Any failure to write is caught and ignored, so logging never stops the caller.
            _log.WriteEntry(mensaje, EventLogEntryType.Information)
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub EscribirError(mensaje As String)
        Try
            _log.WriteEntry(mensaje, EventLogEntryType.Error)
        Catch ex As Exception

        End Try
    End Sub

End Class
