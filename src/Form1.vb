Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices


Namespace BraviZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Control de conexión TCP en modo cliente."

    'Hilo secundario:
    Private Hilo1 As System.Threading.Thread

#End Region

#Region "Variables relacionadas con la modificación de las opciones desde los menúes"



#End Region

#Region "Columnas en la grilla de resultados"
    ''' <summary>
    ''' Cells are addressed by these positions, numbered 0 to 14 with no gaps, one per column from
    ''' cInd to cNMEAinterno in the order they are declared below. Inserting, removing or reordering
    ''' a grid column shifts every later index, and reads would then silently pick up a different
    ''' field.
    ''' </summary>
    Public Const COL_IND As Integer = 0
    Public Const COL_FECHAUTC As Integer = 1
    Public Const COL_ERROR As Integer = 2
    Public Const COL_CHECKSUM As Integer = 3
    Public Const COL_MMSI As Integer = 4
    Public Const COL_NAME As Integer = 5
    Public Const COL_TIPO As Integer = 6
    Public Const COL_PARTES As Integer = 7
    Public Const COL_DAC As Integer = 8
    Public Const COL_FI As Integer = 9
    Public Const COL_SID As Integer = 10
    Public Const COL_NMEA As Integer = 11
    Public Const COL_COMENT As Integer = 12
    Public Const COL_STRBIT As Integer = 13
    ''' <summary>
    ''' COL_NMEAINTERNO is the highest index, so a row needs at least 15 cells for every constant
    ''' here to be valid.
    ''' </summary>
    Public Const COL_NMEAINTERNO As Integer = 14
#End Region

#Region "Variables relacionadas con la exportación a un nuevo fichero del texto presente en la grilla de resultados."

    ''' <summary>
    ''' Almacena la instancia stream writer del fichero que se va a utilizar para exportar los resultados.
    ''' </summary>
    Public fExport As StreamWriter


#End Region

#Region "Variables para guardar los log"

    ''' <summary>
    ''' Almacena la instancia stream writer del fichero que se va a utilizar para escribir en el log
    ''' </summary>
    Public fDebug As StreamWriter

#End Region


#Region "Variables relacionadas con la gestión de datos traídos en varias porciónes"

    ''' <summary>
    ''' Partes recibidas de los mensajes de varias sentencias, por id secuencial, hasta que llega
    ''' la última.
    ''' </summary>
    Dim mvarPartesTramas As New Dictionary(Of String, List(Of String))

#End Region

#Region "Variables relacionadas con la gestión de datos traídos en varias porciónes"

    ''' <summary>
    ''' True detiene el bucle de procesado y la lectura de las fuentes.
    ''' </summary>
    Dim mvarStopRead As Boolean = False

    ''' <summary>
    ''' True detiene la exportación en curso (botón STOP).
    ''' </summary>
    Dim mvarStopExport As Boolean = False

    ''' <summary>
    ''' Tramas recibidas en total, y en el segundo en curso (cálculo de tramas por minuto).
    ''' </summary>
    Dim mvarContadorTramasTotal As Long = 0
    Dim mvarContadorTramasMinuto As Long = 0

    Private Delegate Sub Delegate_ProcesarBufferTramas()
    Private Delegate Sub Delegate_PermitirHabilitarConexion()

    ''' <summary>
    ''' Una entrada del historial de tramas por minuto: el momento y las tramas de ese segundo.
    ''' </summary>
    Public Class DatoTramas
        Public Momento As Date
        Public NumTramas As Long

        Public Sub New(MomentoIn As Date, NumTramasIn As Long)
            Momento = MomentoIn
            NumTramas = NumTramasIn
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Hora UTC obtenida del servidor de tiempo NTP
    ''' </summary>
    Private HoraUTCServidor As Date

    ''' <summary>
    ''' Momento en que se obtuvo la última sincronización con el servidor NTP
    ''' </summary>
    Private MomentoSincronizacion As Date

    ''' <summary>
    ''' Servidor NTP para sincronizar la hora
    ''' </summary>
    Private Const ServidorNTP As String = "time.cloudflare.com"

    ''' <summary>
    ''' Tiempo en minutos entre sincronizaciones con el servidor NTP (por defecto 15 minutos)
    ''' </summary>
    Private Const IntervaloSincronizacion As Integer = 15

    ''' <summary>
    ''' The form draws its own title area, so this handler lets the label act as a drag handle.
    ''' ReleaseCapture has to run first: after MouseDown the label owns the mouse capture, and while
    ''' it does the system move loop would not get the drag.
    ''' </summary>
    Private Sub lblTitulo_MouseDown(sender As Object, e As MouseEventArgs) Handles lblTitulo.MouseDown
        'Permite mover el dAIS TELSAREX por la pantalla clickando su barra superior.
        ReleaseCapture() 'release the mouse
        ' &H112 is WM_SYSCOMMAND and 61458 is &HF012, that is SC_MOVE (&HF010) plus HTCAPTION (2),
        ' so Windows runs the same modal move loop as for a click on a native title bar.
        ' SendMessage is synchronous, so this line returns only when the drag ends.
        SendMessage(Handle, &H112, 61458, 0) 'move the form as if dragging the titlebar
    End Sub


    ''' <summary>
    ''' Declared as a Sub, so the native BOOL result is discarded.
    ''' </summary>
    <DllImport("user32.DLL", EntryPoint:="ReleaseCapture")>
    Private Shared Sub ReleaseCapture()
    End Sub

    ''' <summary>
    ''' Declared as a Sub, so the result returned by the window procedure is discarded.
    ''' </summary>
    <DllImport("user32.DLL", EntryPoint:="SendMessage")>
    Private Shared Sub SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
    End Sub

    ''' <summary>
    ''' Windows Forms reads CreateParams when the window handle is created, so this style is in
    ''' place from the first paint; changing it afterwards needs the handle to be recreated.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            ' Starting from the base values keeps the styles Windows Forms already set for this
            ' form.
            Dim Params As CreateParams = MyBase.CreateParams
            ' &H2000000 is WS_EX_COMPOSITED: the window and all its child controls are painted
            ' bottom to top in one double-buffered pass, which cuts flicker when the grids and
            ' panels redraw. The Or adds the bit without clearing the other extended styles.
            Params.ExStyle = Params.ExStyle Or &H2000000
            Return Params
        End Get
    End Property


    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTramasTotal As Label
    Friend WithEvents txtRutaLog As TextBox
    Friend WithEvents chkAlmacenarLog As CheckBox
    Friend WithEvents picLed As PictureBox
    Friend WithEvents pnlProgresoExport As Panel
    Friend WithEvents pnlIn As Panel
    Friend WithEvents lblBarraProgreso2 As Label
    Friend WithEvents lblBarraProgreso1 As Label
    Friend WithEvents lblAvisoMensaje As Label
    Friend WithEvents Label10 As Label

End Class
End Namespace
