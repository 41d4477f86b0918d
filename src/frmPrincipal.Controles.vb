' Declares the main form's labels, buttons and status strips as fields, along with a few flags
' that every method of the partial class can share. The constructor creates the controls first and
' then the StringBuilders, so none of these control fields should be used before construction
' ends. System.Text is imported for StringBuilder.
Imports System.Text

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control is declared WithEvents, so handlers anywhere in this partial class can bind to
    ''' it with a Handles clause. Assigning a new object to one of these fields moves those bindings
    ''' to the new object.
    ''' </summary>
    Public WithEvents lblAvanceRegistros As System.Windows.Forms.Label
    Public WithEvents lblAvanceTablas As System.Windows.Forms.Label
    Public WithEvents lblTablaActual As System.Windows.Forms.Label
    Public WithEvents lblTablas As System.Windows.Forms.Label
    Public WithEvents lblRegistros As System.Windows.Forms.Label
    Public WithEvents btnSalir As System.Windows.Forms.Button
    Public WithEvents lblClave As System.Windows.Forms.Label
    Public WithEvents lblUsuario As System.Windows.Forms.Label
    Public WithEvents lblServidor As System.Windows.Forms.Label
    Public WithEvents lblBaseDestino As System.Windows.Forms.Label
    Public WithEvents lblTablaDestino As System.Windows.Forms.Label
    Public WithEvents lblDestino As System.Windows.Forms.Label
    Public WithEvents lblOdbcOrigen As System.Windows.Forms.Label
    Public WithEvents lblTipoMigracion As System.Windows.Forms.Label
    Public WithEvents btnDatosSQLServer As System.Windows.Forms.Button
    Public WithEvents lblBaseFinal As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The status strips come in matched sets, one each for Marcas, Productos and Clientes plus
    ''' StatusStrip1. Each set has an info label, a progress bar and a Registros label. The strip,
    ''' label and bar are Protected Friend, but the Registros labels are only Protected, so code
    ''' elsewhere in the assembly cannot reach them.
    ''' </summary>
    Protected Friend WithEvents stsEstadoMarcas As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoMarcas As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraMarcas As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosMarcas As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoProductos As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoProductos As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraProductos As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosProductos As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents stsEstadoClientes As System.Windows.Forms.StatusStrip
    Protected Friend WithEvents tssInfoClientes As System.Windows.Forms.ToolStripStatusLabel
    Protected Friend WithEvents tspBarraClientes As System.Windows.Forms.ToolStripProgressBar
    Protected WithEvents tssRegistrosClientes As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' The field is Public, so code outside the form can set it. Each new form starts with it
    ''' False.
    ''' </summary>
    Public CancelarProceso As Boolean = False
    ''' <summary>
    ''' The private flags start False and the dots string starts empty each time a form is
    ''' constructed.
    ''' </summary>
    Private _blnError As Boolean = False
    Private puntos As String = String.Empty
    Private cambioMasivo As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first because the controls declared above are Nothing until it
    ''' runs. Only then are the StringBuilders created. Any extra setup belongs after both.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me._info = New StringBuilder()
        ' The error report of "Iniciar Datos" reads it even when the run fails before ProcesoGeneral.
        Me._stb = New StringBuilder()

    End Sub

End Class
