' Builds the main window's behaviour: its custom title-bar buttons and tab buttons, the update
' check on first show, the grids that open detail windows, and reading sentences from a text file
' or a TCP connection. Incoming lines go into the shared queue mvarVectorDatosRecibidosParcial.
' Ejecutar_Bucle_Procesar_Tramas drains that queue on the UI thread until mvarStopRead is set.
' Both the file import and the TCP open start that loop through Hilo1 after filling or opening
' their source. A server hang-up comes back through ClienteTCP_ConexionTerminada and runs the same
' close path as the button.
Imports System.Runtime.CompilerServices
Imports System.Text

Namespace BraviZa
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Dim mFiltroMMSI As New clsFiltroMMSI
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to DatosRecibidos and
    ''' ConexionTerminada.
    ''' </summary>
    Friend WithEvents ClienteTCP As New clsCliente

    Dim mvarModificandoOpcionesPorCodigo As Boolean = False
    Dim mvarchkMsg6msm As Boolean = False
    Dim mvarchkMsg6 As Boolean = False
    Dim mvarchkMsg8 As Boolean = False
    Dim mvarchkMsg21 As Boolean = False
    Dim mvarchkMsg181924 As Boolean = False
    Dim mvarchkMsg12 As Boolean = False
    Dim mvarchkMsg6srb As Boolean = False
    Dim mvarchkMsg6svm As Boolean = False
    Dim mvarchkMMSI As Boolean = False
    Dim mvarchkMsg6ocean As Boolean = False

    Dim mvarRutaFileExport As String = ""
    Dim mvarGuardarLog As Boolean = False
    Dim mvarRutaFileLog As String = ""

    ''' <summary>
    ''' Holds TCP text that arrived while an earlier chunk was still being processed; it is merged
    ''' into mvarDatosRecibidosParcial on the next received chunk.
    ''' </summary>
    Dim mvarDatosRecibidosPuertoTCP As String = ""
    Dim mvarDatosRecibidosParcial As String = ""
    ''' <summary>
    ''' Queue of lines waiting to be processed, consumed from index 0. The file import, the
    ''' processing loop and the hang-up handler all touch it.
    ''' </summary>
    Dim mvarVectorDatosRecibidosParcial As New List(Of String)
    ''' <summary>
    ''' Re-entrancy guard for ClienteTCP_DatosRecibidos. While it is True, new chunks are only
    ''' buffered and are not processed.
    ''' </summary>
    Dim mvarProcesandoTramoAnterior As Boolean = False

    Dim mvarDatosRecibidosPuertoCOM As String = ""
    Dim mvarHistorialTramas As New List(Of DatoTramas)

    Dim mvarMinutoCompleto As Boolean = False

    Public Sub New()
        InitializeComponent()
        Me.Text = String.Empty
        ' With no control box and an empty caption, the form relies on btnMaximizar, btnMinimizar
        ' and btnCerrar for window control.
        Me.ControlBox = False
        Me.DoubleBuffered = True
        ' Keeps a maximized window inside the primary screen's working area, so it does not cover
        ' the taskbar.
        Me.MaximizedBounds = Screen.PrimaryScreen.WorkingArea
    End Sub

    Private Sub btnMaximizar_Click(sender As Object, e As EventArgs) Handles btnMaximizar.Click
        If Me.WindowState = FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        ' Open connections are closed before the form is disposed, while the client objects still
        ' exist.
        Cerrar_Posibles_ConexionesAbiertas()
        Me.Dispose()
        Application.Exit()
        ' Under Mono the frame loop's DoEvents can take the quit that Application.Exit posts,
        ' leaving the process running with no window; End ends it.
        End
    End Sub

    Private Sub btnMinimizar_Click(sender As Object, e As EventArgs) Handles btnMinimizar.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Comprobamos versiones
        Comprobar_Actualizaciones()
    End Sub

    ''' <summary>
    ''' Hides the real tab headers (flat buttons of height 1) and places three buttons just above
    ''' dgvResumen in their place. Each button is 191 px wide and overlaps the previous one by 10
    ''' px. For example, the third button sits at pt.X + 181 * 2 = pt.X + 362. This needs TabPage1
    ''' to TabPage3 to exist; otherwise Find(...)(0) throws and the error is shown in a message box.
    ''' </summary>
    Private Sub GenerarBotonesTabAutomaticamente()
        Try
            TabControl1.Appearance = TabAppearance.FlatButtons
            TabControl1.ItemSize = New Size(0, 1)
            TabControl1.SizeMode = TabSizeMode.Fixed

            ' Calculamos la posición del panel
            Dim pt As Point = dgvResumen.PointToScreen(Drawing.Point.Empty)
            ' Converts the grid's on-screen origin into form coordinates, because the buttons are
            ' parented to the form, not to the tab page.
            pt = Me.PointToClient(pt)
            Dim mvarTab As TabPage

            TabControl1.SendToBack()

            For i As Integer = 1 To 3
                mvarTab = CType(Controls.Find("TabPage" & i, True)(0), TabPage)

                Dim mvarBotonTab As New Button
                mvarBotonTab.Name = "btnTabPage" & i
                mvarBotonTab.Text = mvarTab.Text
                mvarBotonTab.TextAlign = ContentAlignment.MiddleCenter
                mvarBotonTab.FlatStyle = FlatStyle.Flat
                mvarBotonTab.FlatAppearance.BorderColor = Color.FromArgb(255, 0, 74, 108)
                mvarBotonTab.FlatAppearance.BorderSize = 1
                mvarBotonTab.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 230, 236, 240)
                mvarBotonTab.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 245, 245, 247)
                mvarBotonTab.BackColor = Color.White
                mvarBotonTab.ForeColor = Color.FromArgb(255, 0, 31, 81)
                mvarBotonTab.Font = New Font("Roboto", 11, FontStyle.Bold)
                ' Tag stores the zero-based tab index that EventoTab_Click selects.
                mvarBotonTab.Tag = i - 1
                mvarBotonTab.Parent = Me
                mvarBotonTab.BringToFront()
                AddHandler mvarBotonTab.Click, AddressOf EventoTab_Click

                mvarBotonTab.Height = 30
                mvarBotonTab.Width = 191

                If i = 1 Then
                    mvarBotonTab.Location = New Point(pt.X, pt.Y - mvarBotonTab.Height)
                    ' The first tab starts selected, so its button starts with the highlighted
                    ' colour.
                    mvarBotonTab.BackColor = Color.FromArgb(255, 230, 236, 240)
                Else
                    mvarBotonTab.Location = New Point(pt.X + (mvarBotonTab.Width - 10) * (i - 1), pt.Y - mvarBotonTab.Height)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the tab stored in the clicked button's Tag and highlights that button. Every other
    ''' tab button is reset to white.
    ''' </summary>
    Private Sub EventoTab_Click(sender As Object, e As EventArgs)
        Try
            TabControl1.SelectedIndex = sender.tag
            sender.BackColor = Color.FromArgb(255, 230, 236, 240)

            Dim mvarBotonTab As Button

            For i As Integer = 0 To TabControl1.TabCount - 1
                If i <> sender.tag Then
                    ' In VB, + binds tighter than &, so for i = 1 this looks up "btnTabPage2".
                    ' That matches the one-based button names.
                    mvarBotonTab = CType(Controls.Find("btnTabPage" & i + 1, True)(0), Button)
                    mvarBotonTab.BackColor = Color.White
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when ActualizacionAuto is on. The download dialog opens for any result other than
    ''' the up-to-date or changelog-error strings. Any exception is ignored, so a failed check never
    ''' blocks startup.
    ''' </summary>
    Sub Comprobar_Actualizaciones()
        ' Comprobamos versiones
        Try
            If My.Settings.ActualizacionAuto Then

                Dim ResultadoActualizarApp As String = BuscarActualizaciones(My.Settings.URLActualizaciones & "dais.log", CTE_VERSION, True)

                If ResultadoActualizarApp <> "VERSION_ACTUALIZADA_OK" Then
                    If ResultadoActualizarApp <> "ERROR_CHANGELOG" Then
                        frmDownload.ShowDialog()
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub dgvResumen_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvResumen.CellMouseMove
        Try
            ' Shows a hand cursor only over the NMEA and comment columns. All other columns get
            ' the default cursor.
            If ((e.ColumnIndex <> COL_NMEA) AndAlso (e.ColumnIndex <> COL_COMENT)) Then
                sender.Cursor = Cursors.Default
            Else
                sender.Cursor = Cursors.Hand
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the selected source is active: queued lines for a file, or a connect button
    ''' reading "CLOSE" for TCP or serial. The non-short-circuit And evaluates both operands each
    ''' time.
    ''' </summary>
    Private Function HayDatosEntrando() As Boolean
        Try
            If (rbtnFile.Checked And mvarVectorDatosRecibidosParcial.Count > 0) Then
                Return True
            ElseIf (rbtnTCP.Checked And btnTCPConectar.Text = "CLOSE") Then
                Return True
            ElseIf (rbtnCOM.Checked And btnOpenSerialPort.Text = "CLOSE") Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears the displayed text, counters and both grids. The pending queue and the receive
    ''' buffers are left untouched.
    ''' </summary>
    Private Sub BtnBorrar_Click(sender As Object, e As EventArgs) Handles btnBorrar.Click
        Try
            txtEntrada.Text = ""
            IniciarCalculoTramasMinuto()
            mvarContadorTramasTotal = 0
            lblTramasTotal.Text = ""

            If dgvResumen.Rows.Count > 0 Then
                dgvResumen.Rows.Clear()
            End If

            If dgvFiltro.Rows.Count > 0 Then
                dgvFiltro.Rows.Clear()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the three text buffers and clears the re-entrancy flag. The queue itself is not
    ''' cleared here.
    ''' </summary>
    Public Sub Inicializar_contenedores_tramas()
        Try
            mvarDatosRecibidosPuertoCOM = ""
            mvarDatosRecibidosPuertoTCP = ""
            mvarDatosRecibidosParcial = ""
            mvarProcesandoTramoAnterior = False

        Catch ex As Exception
        End Try
    End Sub


    Private Sub dgvResumen_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvResumen.CellDoubleClick
        Try
            ' Uses the selected row rather than e.RowIndex. With no selection, SelectedRows(0)
            ' throws and the error is shown in a message box.
            Dim fila_actual As Integer = Me.dgvResumen.SelectedRows(0).Index

            If fila_actual < 0 Then
                Exit Sub
            End If
            ' Windows are keyed by the cInd value. If one already shows this row, it is brought
            ' forward instead of a second one being opened.
            If Not Detectar_Ventana_Abierta(CInt(dgvResumen("cInd", fila_actual).Value)) Then
                Mostrar_Detalles_Trama(CInt(dgvResumen("cInd", fila_actual).Value), CInt(dgvResumen("cTipo", fila_actual).Value), CStr(dgvResumen("cNMEAinterno", fila_actual).Value), CStr(dgvResumen("cStrbit", fila_actual).Value), True, CInt(dgvResumen("cDAC", fila_actual).Value), CInt(dgvResumen("cFI", fila_actual).Value), CInt(dgvResumen("cSID", fila_actual).Value))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub dgvFiltro_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFiltro.CellDoubleClick
        Try
            Dim fila_actual As Integer = Me.dgvFiltro.SelectedRows(0).Index

            If fila_actual < 0 Then
                Exit Sub
            End If
            If Not Detectar_Ventana_Abierta(CInt(dgvFiltro("cInd_Filtro", fila_actual).Value)) Then
                Mostrar_Detalles_Trama(CInt(dgvFiltro("cInd_Filtro", fila_actual).Value), CInt(dgvFiltro("cTipo_Filtro", fila_actual).Value), CStr(dgvFiltro("cNMEAinterno_Filtro", fila_actual).Value), CStr(dgvFiltro("cStrbit_Filtro", fila_actual).Value), True, CInt(dgvFiltro("cDAC_Filtro", fila_actual).Value), CInt(dgvFiltro("cFI_Filtro", fila_actual).Value), CInt(dgvFiltro("cSID_Filtro", fila_actual).Value))
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Abrir_Ventana_Nueva(fila As Integer)
        Try
            ' Solo se abre una ventana
            Mostrar_Detalles_Trama(CInt(dgvResumen("cInd", fila).Value), CInt(dgvResumen("cTipo", fila).Value), CStr(dgvResumen("cNMEAinterno", fila).Value), CStr(dgvResumen("cStrbit", fila).Value), True, CInt(dgvResumen("cDAC", fila).Value), CInt(dgvResumen("cFI", fila).Value), CInt(dgvResumen("cSID", fila).Value))

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans open forms for one named "frmInfoTrama" whose mvarIdVentana equals IdFila, and brings
    ''' the first match to the front. Name and field are read through late binding on Object.
    ''' </summary>
    Private Function Detectar_Ventana_Abierta(IdFila As Integer) As Boolean
        Try
            For Each x As Object In My.Application.OpenForms
                If x.name = "frmInfoTrama" Then
                    Dim miFrmInfoTrama As frmInfoTrama = x
                    If miFrmInfoTrama.mvarIdVentana = IdFila Then
                        miFrmInfoTrama.BringToFront()
                        Return True
                    End If
                End If
            Next

            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops any running loop and empties the queue. It then reads the chosen file line by line
    ''' into the queue and starts the processing loop. The choice of file as the source is saved in
    ''' the settings.
    ''' </summary>
    Private Sub BtnImportarFichero_Click(sender As Object, e As EventArgs) Handles btnImportarFichero.Click
        Try
            mvarStopRead = True
            mvarDatosRecibidosParcial = ""
            mvarVectorDatosRecibidosParcial.Clear()
            My.Settings.OpcionConexion = 0 'Fichero
            My.Settings.Save()

            Inicializar_contenedores_tramas()

            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.RestoreDirectory = True
            OpenFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim ruta As String = OpenFileDialog1.FileName
                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' Definimos la fuente, a donde ira el datos
                    mvarStopRead = False
                    ' Hilo1 only posts the loop to the UI thread and then ends. That posted loop
                    ' runs once the UI thread is free again, so the file below is fully queued
                    ' before any line is processed.
                    If IsNothing(Hilo1) OrElse Hilo1.IsAlive = False Then
                        Hilo1 = New Threading.Thread(AddressOf Ejecutar_Bucle_Procesar_Tramas)
                        Hilo1.Start()
                    End If

                    Dim miString As String = ""
                    Dim TramaNMEA As String = ""
                    Dim MiCabeceraTelsaRex As String = ""
                    Dim ind_tramaNMEA As Long = 0

                    ' Reads as ASCII unless a byte-order mark says otherwise, because
                    ' detectEncodingFromByteOrderMarks is True.
                    Dim Reader = New System.IO.StreamReader(ruta, System.Text.Encoding.ASCII, True)

                    ' miString starts as "", so the first pass just reads the first line. The loop
                    ' ends when ReadLine returns Nothing at end of file.
                    While Not miString Is Nothing
                        Try
                            If miString <> "" Then
                                MiCabeceraTelsaRex = ExtraerCabeceraTelsaRex(miString)
                                TramaNMEA = ExtraerTrama(miString, ind_tramaNMEA)
                                ' Each queued item is the extracted sentence with its extracted
                                ' header appended after it. A line whose extraction throws is
                                ' skipped silently.
                                mvarVectorDatosRecibidosParcial.Add(TramaNMEA & MiCabeceraTelsaRex)
                            End If

                        Catch ex As Exception

                        End Try
                        miString = Reader.ReadLine
                    End While

                    Reader.Close()
                    Me.Cursor = Cursors.Default

                    Activar_BotonPlayPausa()

                Catch ex As Exception
                    MsgBox("Error file.")
                End Try
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Function ValidaIP(ByRef direccionIP As String) As Boolean
        Try
            Dim ip As New System.Net.IPAddress(New Byte() {0, 0, 0, 0})
            System.Net.IPAddress.TryParse(direccionIP.Replace(" ", ""), ip)

            If ip.ToString() = "0.0.0.0" Then
                Return False
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    '---------------------------------------------------------------------------------------
    ' procedure : btnTCPConectar_click
    ' date      : 12/06/2008
    ' purpose   : finish / disconnect connection
    '---------------------------------------------------------------------------------------
    Private Sub btnTCPConectar_click(sender As Object, e As EventArgs) Handles btnTCPConectar.Click
        Dim mensajeError As String
        Dim mvarIPURL As String
        Try
            mvarIPURL = txtIP.Text
            mvarIPURL = mvarIPURL.Replace(" ", "")
            ' The address is checked only to open: CLOSE, and a hang-up that presses it, must
            ' still close whatever the box now holds.
            If ValidaIP(mvarIPURL) OrElse btnTCPConectar.Text <> "OPEN" Then
                lblWarning.Text = ""
            Else
                lblWarning.Text = "Wrong IP address."
                Exit Sub
            End If

            ' Only one live source is kept: an open serial port is closed before the TCP button
            ' acts.
            If btnOpenSerialPort.Text = "CLOSE" Then
                btnOpenSerialPort_Click(Nothing, Nothing)
            End If

            lblWarning.Text = ""

            ' Clears leftover partial text, so data from the previous connection cannot join the
            ' start of the new one.
            Inicializar_contenedores_tramas()

            If btnTCPConectar.Text = "OPEN" Then
                ClienteTCP.IPDelHost = mvarIPURL
                ClienteTCP.PuertoDelHost = nudPuertoClienteIP.Value
                ' Communication timeout for the client, in milliseconds (20 s).
                ClienteTCP.TimeoutComunicaciones = 20000

                mensajeError = ""
                ' Cleared before the connection opens: a chunk that arrives while it is still set
                ' keeps only its first sentence.
                mvarStopRead = False
                If ClienteTCP.Conectar(mensajeError) Then
                    My.Settings.OpcionConexion = 2 'TCP
                    My.Settings.CadenaConexionTCP = mvarIPURL & ":" & nudPuertoClienteIP.Value
                    My.Settings.Save()

                    Activar_BotonPlayPausa()
                    btnTCPConectar.Text = "CLOSE"
                    btnTCPConectar.BackColor = COLOR_TELSAREX_NARANJA
                    btnTCPConectar.FlatAppearance.BorderSize = 0

                    ' Starts the UI-thread processing loop only if the launcher thread is not
                    ' still alive.
                    If IsNothing(Hilo1) OrElse Hilo1.IsAlive = False Then
                        Hilo1 = New Threading.Thread(AddressOf Ejecutar_Bucle_Procesar_Tramas)
                        Hilo1.Start()
                    End If

                    lblTramasMinuto.Visible = True

                Else
                    lblWarning.Text = "Warning: " & mensajeError
                End If
            Else

                ' The close branch. Stopping the reads ends the processing loop, which then
                ' empties the queue. The button is reset even when the client was no longer
                ' connected.
                If ClienteTCP.EstoyConectado Then
                    mvarDatosRecibidosPuertoTCP = ""
                    mvarDatosRecibidosParcial = ""
                    mvarStopRead = True
                    ClienteTCP.Desconectar()
                End If

                btnTCPConectar.Text = "OPEN"
                btnTCPConectar.BackColor = COLOR_AZUL_TELSAREX_CLARO
                btnTCPConectar.FlatAppearance.BorderSize = 1
            End If

        Catch ex As Exception
            ' Any failure also stops the processing loop.
            mvarStopRead = True
            lblWarning.Text = "Warning TCP connection: " & ex.Message
        End Try
    End Sub

    '---------------------------------------------------------------------------------------
    ' procedure : ClienteTCP_DatosRecibidos
    ' date      : 12/06/2008
    ' purpose   : data received
    '---------------------------------------------------------------------------------------
    Private Sub ClienteTCP_DatosRecibidos(datos() As Byte) Handles ClienteTCP.DatosRecibidos
        Try
            'Se traduce el arreglo de bytes que se envía por el socket a una cadena:
            Dim str As String = System.Text.Encoding.ASCII.GetString(datos)

            ' Each chunk is first appended to the TCP buffer. If another chunk is still being
            ' processed, the text simply waits there. For example, if chunk B arrives while A is
            ' processed, B is merged together with the next chunk C.
            mvarDatosRecibidosPuertoTCP = mvarDatosRecibidosPuertoTCP & str

            If mvarProcesandoTramoAnterior = False Then
                mvarProcesandoTramoAnterior = True

                mvarDatosRecibidosParcial = mvarDatosRecibidosParcial & mvarDatosRecibidosPuertoTCP
                mvarDatosRecibidosPuertoTCP = ""

                ' Works on the accumulated partial text, so a sentence split across chunks can be
                ' completed by a later chunk.
                Extraer_y_Procesar_Tramas_Validas(mvarDatosRecibidosParcial)

                mvarProcesandoTramoAnterior = False
            End If

        Catch ex As Exception
            ' Resets the guard after an error, so later chunks are not held back forever.
            mvarProcesandoTramoAnterior = False
        End Try
    End Sub


    ''' <summary>
    ''' Called on Hilo1, it reposts itself to the UI thread through BeginInvoke and returns, which
    ''' ends that thread. On the UI thread it loops until mvarStopRead is True. DoEvents keeps the
    ''' window responsive while the loop runs.
    ''' </summary>
    Private Sub Ejecutar_Bucle_Procesar_Tramas()
        Try
            If Me.InvokeRequired Then
                Dim MiDelegado As New Delegate_ProcesarBufferTramas(AddressOf Ejecutar_Bucle_Procesar_Tramas)
                Me.BeginInvoke(MiDelegado)
            Else
                While mvarStopRead = False

                    My.Application.DoEvents()

                    ' Items are handled one per pass in arrival order, and nothing is handled
                    ' while mvarPausa is set. A line that throws is dropped alone, its error is
                    ' shown, and the loop goes on with the rest of the queue.
                    If mvarVectorDatosRecibidosParcial.Count > 0 And mvarPausa = False Then
                        ' Llamada sincrona. Ejecuta en el mismo hilo
                        Try
                            Procesar_Trama_Delegado(mvarVectorDatosRecibidosParcial.Item(0))
                        Catch ex As Exception
                            lblWarning.Text = "Warning: " & ex.Message
                        End Try
                        mvarVectorDatosRecibidosParcial.RemoveAt(0)
                    End If
                End While
                ' After the loop stops, leftover partial text and queued lines are discarded.
                mvarDatosRecibidosParcial = ""
                mvarVectorDatosRecibidosParcial.Clear()

            End If

        Catch ex As Exception
            mvarDatosRecibidosParcial = ""
            mvarVectorDatosRecibidosParcial.Clear()
        End Try
    End Sub

    '---------------------------------------------------------------------------------------
    ' procedure : ClienteTCP_ConexionTerminada
    ' date      : 15/10/2020
    ' purpose   : cliente tcp - error
    '---------------------------------------------------------------------------------------
    '
    Private Sub ClienteTCP_ConexionTerminada() Handles ClienteTCP.ConexionTerminada
        ' > SE PROGRAMA UN BOTON

        If Me.InvokeRequired Then
            ' The hang-up event may arrive off the UI thread, so the control work is marshalled
            ' through BeginInvoke.
            Dim MiDelegado As New Delegate_PermitirHabilitarConexion(AddressOf Permitir_HabilitarConexion)
            Me.BeginInvoke(MiDelegado)
        Else
            Permitir_HabilitarConexion()
        End If

    End Sub

    Private Sub Permitir_HabilitarConexion()
        Try
            ' This reuses the close branch of the button handler. It acts only while the button
            ' still reads "CLOSE", so it has no effect once the connection is already shown as
            ' closed. The lines the server sent before it hung up are processed first, since the
            ' close ends the processing loop and empties the queue.
            If btnTCPConectar.Text = "CLOSE" Then
                Do While mvarVectorDatosRecibidosParcial.Count > 0
                    Procesar_Trama_Delegado(mvarVectorDatosRecibidosParcial.Item(0))
                    mvarVectorDatosRecibidosParcial.RemoveAt(0)
                Loop
                btnTCPConectar_click(Nothing, Nothing)
                ' Set after the close call, so this message replaces any warning that the close
                ' branch left behind.
                lblWarning.Text = "Warning: Connection terminated by the server."
                Me.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The warning panel is shown only while lblWarning has text, so clearing the text hides it.
    ''' </summary>
    Private Sub lblWarning_TextChanged(sender As Object, e As EventArgs) Handles lblWarning.TextChanged
        Try
            If lblWarning.Text = "" Then
                pnlWarning.Visible = False
            Else
                pnlWarning.Visible = True
            End If
            pnlWarning.BringToFront()
            pnlWarning.Refresh()
            Me.Refresh()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Waits without blocking the message loop, pumping events until the wall clock passes the
    ''' target. Zero or a negative value returns at once. A change to the system clock shortens or
    ''' lengthens the wait.
    ''' </summary>
    Public Sub Mi_Sleep(MiliSegundosIn As Integer)
        Try
            Dim ts As Date = Now
            Dim tfuture As Date = ts.AddMilliseconds(MiliSegundosIn) '- set time for future
            Do While Now < tfuture
                Try
                    System.Windows.Forms.Application.DoEvents()
                Catch ex As Exception

                End Try
            Loop
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
