' Declares the designer half of a partial Windows Forms class: disposal of the designer's
' component container, the WithEvents fields for its controls, and private fields that keep state
' between the form's methods. Every field here starts at its type's default value. Reference
' fields such as the StringBuilders, DataTables and the list start as Nothing, so the methods that
' use them must create or assign them first.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.OleDb

''' <summary>
''' Formulario principal del Migrador.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not during finalization. It may
        ' still be Nothing if the designer never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's own resources are freed whether or not
        ' the container existed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any method with a Handles clause naming them
    ''' is attached when the field is assigned. Assigning a different control moves those handlers
    ''' to the new control.
    ''' </summary>
    Friend WithEvents prgRegistros As System.Windows.Forms.ProgressBar
    Friend WithEvents prgTablas As System.Windows.Forms.ProgressBar

    Friend WithEvents txtClave As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtServidor As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseDestino As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtOdbcOrigen As System.Windows.Forms.TextBox
    Friend WithEvents optMigrarFoxSQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents txtBaseFinal As System.Windows.Forms.TextBox
    Friend WithEvents grbModulos As System.Windows.Forms.GroupBox
    Friend WithEvents chbVarias As System.Windows.Forms.CheckBox
    Friend WithEvents btnTestODBC As System.Windows.Forms.Button
    Friend WithEvents btnTestSQL As System.Windows.Forms.Button
    Friend WithEvents sstPie As System.Windows.Forms.StatusStrip
    Friend WithEvents tslPie As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssTiempo As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The timer raises Tick to its handlers only while this field refers to it and the timer is
    ''' enabled.
    ''' </summary>
    Friend WithEvents tmrTiempo As System.Windows.Forms.Timer
    Friend WithEvents grbVentas As System.Windows.Forms.GroupBox
    Friend WithEvents dtpVentasHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpVentasDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblVentasHasta As System.Windows.Forms.Label
    Friend WithEvents lblVentasDesde As System.Windows.Forms.Label
    Friend WithEvents chbVentas As System.Windows.Forms.CheckBox
    Friend WithEvents lnkPrimera As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUltima As System.Windows.Forms.LinkLabel
    Friend WithEvents txtClaveODBC As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuarioODBC As System.Windows.Forms.TextBox
    Friend WithEvents rtbInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents chbEmpleados As System.Windows.Forms.CheckBox
    Friend WithEvents chbMarcas As System.Windows.Forms.CheckBox
    Friend WithEvents chbRubros As System.Windows.Forms.CheckBox
    Friend WithEvents chbUsuarios As System.Windows.Forms.CheckBox
    Friend WithEvents chbTransportistas As System.Windows.Forms.CheckBox
    Friend WithEvents chbProductos As System.Windows.Forms.CheckBox
    Friend WithEvents chbProveedores As System.Windows.Forms.CheckBox
    Friend WithEvents chbClientes As System.Windows.Forms.CheckBox
    Friend WithEvents btnCargarInfo As System.Windows.Forms.Button
    Friend WithEvents tbcPrincipal As System.Windows.Forms.TabControl
    Friend WithEvents tbpMarcas As System.Windows.Forms.TabPage
    Friend WithEvents dgvMarcas As System.Windows.Forms.DataGridView
    Friend WithEvents tbpRubros As System.Windows.Forms.TabPage
    Friend WithEvents dgvRubros As System.Windows.Forms.DataGridView
    Friend WithEvents tbpProductos As System.Windows.Forms.TabPage
    Friend WithEvents rdbProductosSoloTamaniosKG As System.Windows.Forms.RadioButton
    Friend WithEvents lblProductos As System.Windows.Forms.Label
    Friend WithEvents rdbProductos As System.Windows.Forms.RadioButton
    Friend WithEvents rdbProductosYRelacionados As System.Windows.Forms.RadioButton
    Friend WithEvents dgvProductos As System.Windows.Forms.DataGridView
    Friend WithEvents tbpClientes As System.Windows.Forms.TabPage
    Friend WithEvents dgvClientes As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' Both connections stay Nothing until some method assigns them. Calling a member through
    ''' either before that throws a NullReferenceException.
    ''' </summary>
    Private _sql As SQLServer
    Private _mys As MySQL2

    ''' <summary>
    ''' Starts as Nothing until a method assigns it.
    ''' </summary>
    Private strExcluido As String

    ''' <summary>
    ''' Both table counters start at zero.
    ''' </summary>
    Private CantTablasMySQL As Long 'cantidad de tablas en la base, para seguir el avance
    Private _cantTablasSQLServer As Long 'lo mismo pero para SQL Server
    Private TablaListaDBFS As DataTable 'Tabla que contendra la lista de tablas
    Private _stb As StringBuilder 'para capturar los errores
    ''' <summary>
    ''' Both record counters start at zero. Any ratio built from them, such as progress, needs a
    ''' nonzero _registros first.
    ''' </summary>
    Private _registros As Integer
    Private _regActual As Integer


    ''' <summary>
    ''' Like _stb, this is Nothing until instantiated, so calling Append before that fails.
    ''' </summary>
    Private _info As StringBuilder
    ''' <summary>
    ''' Holds DateTime.MinValue until assigned, so an elapsed time measured from it is meaningless
    ''' before the first assignment.
    ''' </summary>
    Private ahora As Date

    ''' <summary>
    ''' Needs a New List before Add can be called.
    ''' </summary>
    Private inserts As List(Of String)

    Private _dt1 As DataTable   'Variable para guardar los datos

    ''' <summary>
    ''' Defaults to zero until a method sets it.
    ''' </summary>
    Private _idCalle As Integer

    ''' <summary>
    ''' Starts as Nothing. Code that concatenates onto it works anyway, because VB treats a Nothing
    ''' string as empty in concatenation.
    ''' </summary>
    Private _str As String   'Para ir cargando los comandos SQL
    Private _dt As DataTable    'Tabla para guardar las consultas.

    ''' <summary>
    ''' Starts as Nothing until a method assigns a value.
    ''' </summary>
    Private _codiZonaG As String 'Código de zona Global.

End Class
