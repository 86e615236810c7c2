' Reads text from a serial port, splits it into frames and hands them on, and also stores and
' restores the form's connection and filter settings and exports a grid to a text file. Each
' received chunk is added to mvarDatosRecibidosPuertoCOM and then merged into
' mvarDatosRecibidosParcial. Extraer_y_Procesar_Tramas_Validas then loops over that buffer,
' calling ExtraerCabeceraTelsaRex and then ExtraerTrama. It queues each complete frame in
' mvarVectorDatosRecibidosParcial and keeps the unfinished tail for the next chunk. The button
' texts "OPEN"/"CLOSE" act as state flags that several handlers read, and mvarStopRead is shared
' by the open/close handler, the extraction loop and Cerrar_Posibles_ConexionesAbiertas.
Imports System.IO
Imports System.IO.Ports
Imports System.ComponentModel

Namespace BraviZa
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the port, using the button text as the record of whether it is open. Any exception
    ''' puts the UI back in the closed state, refreshes the port list and shows the error.
    ''' </summary>
    Private Sub btnOpenSerialPort_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenSerialPort.Click
        'OPEN/CLOSE SERIAL PORT
        Try
            'TCP Cerrar si acaso está abierto
            If btnTCPConectar.Text = "CLOSE" Then
                ' Calling the TCP handler while its button reads "CLOSE" toggles that connection
                ' shut, so serial and TCP are never open together.
                btnTCPConectar_click(Nothing, Nothing)
            End If
            'borrado aviso
            lblWarning.Text = ""
            'iniciar contenedores de variables: tramas incompletas
            Inicializar_contenedores_tramas()
            'ABRIR PUERTO SERIE
            If btnOpenSerialPort.Text = "OPEN" Then
                ' Both checks return before the port is touched, so the button stays "OPEN" and
                ' the user can correct the choice.
                If cmbConfiguracionSerial232.Text = "" Then
                    lblWarning.Text = "Wrong baudrate!"
                    Exit Sub
                End If
                If cmbSerials.Text = "" Then
                    lblWarning.Text = "Wrong COM!"
                    Exit Sub
                End If
                'configurar parámetros de puerto serie, por defecto, 8 bits, 2 stopbits, sin paridad
                SerialPort1.BaudRate = CInt(cmbConfiguracionSerial232.Text)
                ' A non-numeric baud rate makes the CInt above throw, and the Catch block then
                ' reports it as a COM error.
                SerialPort1.PortName = cmbSerials.SelectedItem
                'tiempos de timeout en milisegundos 
                SerialPort1.ReadTimeout = 1000
                SerialPort1.WriteTimeout = 1000
                SerialPort1.DataBits = 8
                SerialPort1.StopBits = IO.Ports.StopBits.Two
                SerialPort1.Parity = IO.Ports.Parity.None
                'abrir puerto
                If Not SerialPort1.IsOpen Then

                    ' Must be False before the port opens and the thread starts, or extraction
                    ' would drop the first chunk and the loop would exit at once.
                    mvarStopRead = False
                    SerialPort1.Open()

                    ' 1 is the COM value that CargarPropiedadesConexion checks when it restores
                    ' the source at start-up.
                    My.Settings.OpcionConexion = 1
                    ' Stored as "port:baud", for example "COM3:9600", which
                    ' CargarPropiedadesConexion splits on ":" and expects as exactly two parts.
                    My.Settings.CadenaConexionCOM = cmbSerials.Text & ":" & cmbConfiguracionSerial232.Text
                    My.Settings.Save()
                    'botón play/pausa
                    Call Activar_BotonPlayPausa()

                    btnOpenSerialPort.Text = "CLOSE"
                    lnkRefrescarCOM.Enabled = False
                    btnOpenSerialPort.BackColor = COLOR_TELSAREX_NARANJA
                    btnOpenSerialPort.FlatAppearance.BorderSize = 0

                    'creamos el hilo de lectura 1 solo 1
                    If IsNothing(Hilo1) OrElse Not Hilo1.IsAlive Then
                        ' A new reader thread is created only when none is alive, so reopening the
                        ' port while the previous loop is still running reuses that thread.
                        Hilo1 = New Threading.Thread(New Threading.ThreadStart(AddressOf Ejecutar_Bucle_Procesar_Tramas))
                        Hilo1.Start()
                    End If

                    'lbl muestra la frecuencia de las tramas que entran por segundo
                    lblTramasMinuto.Visible = True

                End If
            Else

                ' Both buffers are cleared and mvarStopRead is set before the port closes, so
                ' leftover fragments can't join the next session's data and the loops see the stop
                ' request.
                mvarDatosRecibidosPuertoCOM = ""
                mvarDatosRecibidosParcial = ""
                mvarStopRead = True
                If SerialPort1.IsOpen Then
                    SerialPort1.Close()
                End If

                lnkRefrescarCOM.Enabled = True

                btnOpenSerialPort.Text = "OPEN"
                btnOpenSerialPort.BackColor = COLOR_AZUL_TELSAREX_CLARO
                btnOpenSerialPort.FlatAppearance.BorderSize = 1

            End If
        Catch ex As Exception
            mvarDatosRecibidosPuertoCOM = ""
            mvarDatosRecibidosParcial = ""
            mvarStopRead = True

            lnkRefrescarCOM.Enabled = True

            btnOpenSerialPort.Text = "OPEN"
            btnOpenSerialPort.BackColor = COLOR_AZUL_TELSAREX_CLARO
            btnOpenSerialPort.FlatAppearance.BorderSize = 1
            ' Refreshes the combo so it lists the ports that exist after the failure.
            Call lnkRefrescarCOM_LinkClicked(Nothing, Nothing)
            lblWarning.Text = "Error COM port: " & ex.Message
            Exit Sub
        End Try

    End Sub

    Private Sub lnkRefrescarCOM_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefrescarCOM.LinkClicked
        Try
            ' Remembers the selection so it can be put back after the list is rebuilt.
            Dim PuertoAnterior As String = cmbSerials.Text
            cmbSerials.Items.Clear()
            cmbSerials.Items.AddRange(System.IO.Ports.SerialPort.GetPortNames())
            ' FindString is a case-insensitive prefix match, so a previous "COM1" is also kept
            ' when only "COM10" is listed.
            If cmbSerials.FindString(PuertoAnterior) >= 0 Then
                cmbSerials.Text = PuertoAnterior
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Failed to refresh ports.")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a SerialPort worker thread. ReadLine waits up to ReadTimeout for the NewLine
    ''' sequence and returns the text without it, so the chunks are joined with no line terminators
    ''' between them.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Try
            'Impotante: ponerlo, porque si no lee carácteres por defecto
            SerialPort1.ReadTimeout = 800
            Dim TramoRecibido As String = SerialPort1.ReadLine()
            'añadimos el tramo al total recibido
            mvarDatosRecibidosPuertoCOM = mvarDatosRecibidosPuertoCOM & TramoRecibido
            ' mvarProcesandoTramoAnterior works as a re-entry guard. While one call is still
            ' extracting, new chunks pile up in mvarDatosRecibidosPuertoCOM and are merged by the
            ' next call that gets past this check.
            If mvarProcesandoTramoAnterior = False Then
                mvarProcesandoTramoAnterior = True
                'añadimos los carácteres que no han sido procesados de los tramos anteriores
                mvarDatosRecibidosParcial = mvarDatosRecibidosParcial & mvarDatosRecibidosPuertoCOM
                mvarDatosRecibidosPuertoCOM = ""
                'extraer las tramas completas
                Call Extraer_y_Procesar_Tramas_Validas(mvarDatosRecibidosParcial)
                mvarProcesandoTramoAnterior = False
            End If

        Catch ex As Exception
            ' Clears the guard on any error, including a ReadLine timeout, so one failure doesn't
            ' block extraction for good.
            mvarProcesandoTramoAnterior = False
        End Try
    End Sub

    ''' <summary>
    ''' Each pass trims leading whitespace, reads a possible header and then takes at most one frame
    ''' from the front of the buffer. The loop stops when no complete frame is left, when only CRLF
    ''' remains, when the buffer is empty, or when mvarStopRead is set.
    ''' </summary>
    Private Sub Extraer_y_Procesar_Tramas_Validas(ByRef TramasIn As String)
        'PROCESA UN TRAMO DE TEXTO VALORANDO SI EXISTE UNA TRAMA
        Try
            ' Starts non-empty so that the Do Until loop runs at least once.
            Dim ValorDevuelto As String = " "
            Dim NumerosCabeceraTelsaRex As String = ""
            Dim Indice As Long = 0

            Do Until ValorDevuelto = ""

                My.Application.DoEvents()
                TramasIn = TramasIn.TrimStart()
                Indice = 0
                'extraemos la cabecera de TELSAREX
                NumerosCabeceraTelsaRex = ExtraerCabeceraTelsaRex(TramasIn)
                'buscamos si en el array hay una trama
                ValorDevuelto = ExtraerTrama(TramasIn, Indice)
                'si hemos encontrado trama
                If ValorDevuelto <> "" Then
                    ' The header is appended after the frame. For example, frame "!AB*1F" with
                    ' header H is queued as "!AB*1F" & H.
                    mvarVectorDatosRecibidosParcial.Add(ValorDevuelto & NumerosCabeceraTelsaRex)
                End If
                'si no ha encontrado fin de trama, devuelve 0 y no entraría mas veces el bucle
                'si se ha acabado de procesar el buffer también acaba el bucle
                If Indice = 0 Or TramasIn = vbCrLf Then Exit Do

                'si se ha parado la lectura del puerto también se sale del bucle
                If mvarStopRead = True Then
                    'dejar seteado el buffer sin tramas para que se vaya
                    TramasIn = ""
                    Exit Do
                End If

                ' Carrying the remaining buffer into ValorDevuelto keeps the loop going while text
                ' is left. An empty remainder ends the loop.
                ValorDevuelto = TramasIn
            Loop

            'devolver el array incompleto sin procesar y conservar
            mvarDatosRecibidosParcial = TramasIn

        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a header only when the first "!" in the text is the one in "\!". It takes the text
    ''' before the first "\!", keeps what follows its last "\", and requires more than two
    ''' characters and no CRLF. For example, "x\abc\!..." gives "abc", which is returned as
    ''' CTE_CABECERA_TELSAREX &amp; "\abc\". DatosIn itself is not changed here, and ExtraerTrama
    ''' later drops that text.
    ''' </summary>
    Private Function ExtraerCabeceraTelsaRex(ByRef DatosIn As String) As String
        'SI EXISTE UNA CABECERA DE TelsaRex MODIFICAMOS EL ARRAY
        Try
            Dim AdmiracionTrasBarra, PrimerAdmiracion As Integer

            PrimerAdmiracion = InStr(DatosIn, "!")
            AdmiracionTrasBarra = InStr(DatosIn, "\!") + 1
            'si existe \! pero sólo hemos encontrado un ! significaria ha entrado en medio de la cabecera (los caracteres ;()\!*NO permitidos )
            If PrimerAdmiracion = AdmiracionTrasBarra Then
                'vemos si existe algún otro ! para comprobar que se ha partido la cabecera
                Dim datossplit() As String = Split(DatosIn, "\!")
                If datossplit.Length > 1 Then
                    If datossplit(0).Length > 0 Then
                        'SACAMOS EL SIGNO DE \ BARRA IZQUIERDA
                        Dim BarraInvertida As Integer = InStrRev(datossplit(0), "\")
                        If BarraInvertida = 0 Then
                            BarraInvertida = 1
                        End If
                        Dim NumerosCabecera As String = Mid(datossplit(0), BarraInvertida + 1, datossplit(0).Length)
                        If NumerosCabecera.Length > 2 And InStr(NumerosCabecera, vbCrLf) = 0 Then
                            Return CTE_CABECERA_TELSAREX & "\" & NumerosCabecera & "\"
                        End If
                    End If
                End If
            End If
            Return ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error en ExtraerCabeceraTelsaRex")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Cuts the text at the first "*", removes backslashes and splits it on "," and then ":". It
    ''' returns TimeStampToDateTime of the first field whose key is exactly lowercase "c". For
    ''' example, "c:1234,s:x*7A" yields TimeStampToDateTime("1234").
    ''' </summary>
    Public Function ProcesarCabeceraTelsaRex(DatosIn As String) As Date
        'PROCESA LA CABECERA PARA PASAR A MILIS

        Try
            'PRIMERO ELIMINAMOS LA PARTE DE CHECKSUM A LA DERECHA DEL ASTERISCO

            If InStr(DatosIn, "*") > 0 Then
                DatosIn = Split(DatosIn, "*")(0)
                DatosIn = DatosIn.Replace("\", "")
            End If

            'C: 15383384495
            Dim DatosSplit() As String = Split(DatosIn, ",")
            Dim DatosSplit2() As String = {}

            For i = 0 To DatosSplit.Length - 1

                DatosSplit2 = Split(DatosSplit(i), ":")

                If DatosSplit2.Length > 1 Then
                    Select Case DatosSplit2(0)
                        Case "c"
                            Return TimeStampToDateTime(DatosSplit2(1))
                    End Select
                End If
            Next

            ' Nothing for a Date is its default value, the same as on the error path, so callers
            ' can't tell "no c field" apart from a failure.
            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A frame runs from the first "!" to the "*" plus the two characters after it. For example,
    ''' "xx!AB*1F" &amp; vbCrLf &amp; "!C" returns "!AB*1F", leaves vbCrLf &amp; "!C" and sets Fin
    ''' to 4, the position of "*". Fin is zero whenever no frame is taken.
    ''' </summary>
    Private Function ExtraerTrama(ByRef DatosIn As String, ByRef Fin As Long) As String
        'BUSCAR UNA TRAMA los caracteres ;()\!*NO permitidos 
        Try
            Dim PosicionAdmiracion As Long
            PosicionAdmiracion = InStr(DatosIn, "!")
            'SI NO HAY ! LO DEVOLVEMOS TODO A ORIGEN, PORQUE NO HEMOS ENCONTRADO UNA TRAMA POSIBLE
            If PosicionAdmiracion = 0 Then
                ' With no "!" anywhere the whole buffer is thrown away, since nothing in it can
                ' start a frame.
                DatosIn = ""
                Return ""
            End If
            ' Anything before "!" is dropped, including a header that ExtraerCabeceraTelsaRex has
            ' already copied out.
            If PosicionAdmiracion > 1 Then
                'si hay ! positivo
                'le quitamos lo que hay a la izquierda del principio
                DatosIn = Mid(DatosIn, PosicionAdmiracion, DatosIn.Length)
            End If

            Fin = InStr(DatosIn, "*")
            ' Needs the two characters after "*". Otherwise the text from "!" onward stays in
            ' DatosIn so the next chunk can complete it.
            If Fin > 0 And (Fin + 2) <= DatosIn.Length Then
                'Si entra, significa que tenemos una trama completa
                Dim Trama As String = Mid(DatosIn, 1, Fin + 2)
                ' Skips the two characters after "*" and keeps the rest, starting at Fin + 3.
                DatosIn = Mid(DatosIn, Fin + 3, DatosIn.Length)
                Return Trama
            Else
                'no hay * de final para poder verificar el checksum, por lo tanto, es una trama incompleta
                Fin = 0
                Return ""
            End If

        Catch ex As Exception
            Fin = 0
            Return ""
        End Try
    End Function

    Private Delegate Sub Procesar_Trama_Callback(TextoIn As String)

    ''' <summary>
    ''' Can be called from any thread. Off the UI thread, BeginInvoke queues the call to the UI
    ''' thread without waiting, so the caller goes on before Resumen_UnaTrama runs.
    ''' </summary>
    Private Sub Procesar_Trama_Delegado(TextoIn As String)
        If Me.InvokeRequired Then
            Dim d As New Procesar_Trama_Callback(AddressOf Procesar_Trama_Delegado)
            Me.BeginInvoke(d, New Object() {TextoIn})
        Else
            Resumen_UnaTrama(TextoIn)
        End If
    End Sub

    Private Delegate Sub Mostrar_Recepcion_Callback(TextoIn As String)

    ''' <summary>
    ''' Same pattern as Procesar_Trama_Delegado, so Mostrar_Recepcion_Trama always touches
    ''' txtEntrada on the UI thread.
    ''' </summary>
    Private Sub Mostrar_Recepcion_Delegado(TextoIn As String)
        If Me.InvokeRequired Then
            Dim d As New Mostrar_Recepcion_Callback(AddressOf Mostrar_Recepcion_Delegado)
            Me.BeginInvoke(d, New Object() {TextoIn})
        Else
            Mostrar_Recepcion_Trama(TextoIn)
        End If
    End Sub

    ''' <summary>
    ''' The raw file gets the text exactly as received, before the CRLF is added for display.
    ''' </summary>
    Public Sub Mostrar_Recepcion_Trama(TextoIn As String)
        Try

            'GUARDA LO RECIBIDO EN UN RAW FILE BRUTO
            FileRaw(TextoIn)

            If Not TextoIn.EndsWith(vbCrLf) Then
                TextoIn = TextoIn & vbCrLf
            End If
            ' Keeps the box bounded: at 20,500 characters it is cut to the last 10,000, and new
            ' text is then appended after them.
            If txtEntrada.TextLength > 20000 Then
                txtEntrada.Text = txtEntrada.Text.Substring(txtEntrada.TextLength - 10000)
            End If

            txtEntrada.AppendText(TextoIn)
        Catch ex As Exception
            ' A failure here only logs the line, so the display may skip text but reception goes
            ' on.
            Console.WriteLine("Line: " & TextoIn)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves all nine message-filter checkboxes, so any change saves the full set.
    ''' </summary>
    Private Sub chkMsg_CheckedChanged(sender As Object, e As EventArgs) Handles chkMsg6ocean.CheckedChanged, chkMsg6msm.CheckedChanged, chkMsg12.CheckedChanged, chkMsg8.CheckedChanged, chkMsg181924.CheckedChanged, chkMsg6.CheckedChanged, chkMsg21.CheckedChanged, chkMsg6srb.CheckedChanged, chkMsg6svm.CheckedChanged
        Call GuardarOpcionesChecksFiltros()
    End Sub

    ''' <summary>
    ''' Exits while the form is hidden or while code is setting the checkboxes, so loading saved
    ''' options doesn't write them straight back. The nine values are joined in a fixed order, as
    ''' "True"/"False" text, and CargarOpcionesChecks reads them by index in that same order.
    ''' </summary>
    Public Sub GuardarOpcionesChecksFiltros()
        Try
            If Me.Visible = False Or mvarModificandoOpcionesPorCodigo = True Then Exit Sub
            My.Settings.OpcionesFiltros = chkMsg6msm.Checked & ";" & chkMsg6.Checked & ";" & chkMsg8.Checked & ";" & chkMsg21.Checked & ";" & chkMsg6srb.Checked & ";" & chkMsg6svm.Checked & ";" & chkMsg181924.Checked & ";" & chkMsg12.Checked & ";" & chkMsg6ocean.Checked
            My.Settings.Save()
            mvarchkMsg6msm = chkMsg6msm.Checked
            mvarchkMsg6 = chkMsg6.Checked
            mvarchkMsg8 = chkMsg8.Checked
            mvarchkMsg21 = chkMsg21.Checked
            mvarchkMsg6srb = chkMsg6srb.Checked
            mvarchkMsg6svm = chkMsg6svm.Checked
            mvarchkMsg181924 = chkMsg181924.Checked
            mvarchkMsg12 = chkMsg12.Checked
            mvarchkMsg6ocean = chkMsg6ocean.Checked

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub CargarOpcionesChecks()
        ' On Error Resume Next skips any failing line, such as a stored value that can't convert
        ' to Boolean, and goes on to the next line.
        On Error Resume Next
        'checks
        If My.Settings.OpcionesChecks <> "" Then
            Dim OpcionesSalvadas() As String = Split(My.Settings.OpcionesChecks, ";")
            ' OpcionesChecks is applied only when it holds exactly one field.
            If OpcionesSalvadas.Length = 1 Then
                mvarModificandoOpcionesPorCodigo = True
                mvarNuevaVentana = OpcionesSalvadas(0)
                mvarModificandoOpcionesPorCodigo = False
            End If
        End If

        'FILTROS
        If My.Settings.OpcionesFiltros <> "" Then
            Dim OpcionesSalvadas() As String = Split(My.Settings.OpcionesFiltros, ";")
            ' Needs at least nine fields. The "True"/"False" strings are converted implicitly to
            ' Boolean for both the checkboxes and the cached fields.
            If OpcionesSalvadas.Length >= 9 Then
                mvarModificandoOpcionesPorCodigo = True
                chkMsg6msm.Checked = OpcionesSalvadas(0)
                chkMsg6.Checked = OpcionesSalvadas(1)
                chkMsg8.Checked = OpcionesSalvadas(2)
                chkMsg21.Checked = OpcionesSalvadas(3)
                chkMsg6srb.Checked = OpcionesSalvadas(4)
                chkMsg6svm.Checked = OpcionesSalvadas(5)
                chkMsg181924.Checked = OpcionesSalvadas(6)
                chkMsg12.Checked = OpcionesSalvadas(7)
                chkMsg6ocean.Checked = OpcionesSalvadas(8)

                mvarchkMsg6msm = OpcionesSalvadas(0)
                mvarchkMsg6 = OpcionesSalvadas(1)
                mvarchkMsg8 = OpcionesSalvadas(2)
                mvarchkMsg21 = OpcionesSalvadas(3)
                mvarchkMsg6srb = OpcionesSalvadas(4)
                mvarchkMsg6svm = OpcionesSalvadas(5)
                mvarchkMsg181924 = OpcionesSalvadas(6)
                mvarchkMsg12 = OpcionesSalvadas(7)
                mvarchkMsg6ocean = OpcionesSalvadas(8)


                mvarModificandoOpcionesPorCodigo = False
            End If
        Else
            'por defecto todos los mensajes
            chkMsg6msm.Checked = True
            chkMsg6.Checked = True
            chkMsg8.Checked = True
            chkMsg21.Checked = True
            chkMsg6srb.Checked = True
            chkMsg6svm.Checked = True
            chkMsg181924.Checked = True
            chkMsg12.Checked = True
            chkMsg6ocean.Checked = True

            mvarchkMsg6msm = True
            mvarchkMsg6 = True
            mvarchkMsg8 = True
            mvarchkMsg21 = True
            mvarchkMsg6srb = True
            mvarchkMsg6svm = True
            mvarchkMsg181924 = True
            mvarchkMsg12 = True
            mvarchkMsg6ocean = True

            Call Form1_GuardarOpcionesChecksFiltros()

        End If

        ' The flag is raised only around this single assignment so that handlers which check it
        ' skip saving.
        mvarModificandoOpcionesPorCodigo = True
        chkFiltrarMMSI.Checked = My.Settings.chkFiltrarMMSI
        mvarModificandoOpcionesPorCodigo = False

    End Sub

    ''' <summary>
    ''' Writes the same format as GuardarOpcionesChecksFiltros, but from the cached fields rather
    ''' than the checkboxes, with the same hidden-form guard.
    ''' </summary>
    Private Sub Form1_GuardarOpcionesChecksFiltros()
        Try
            If Me.Visible = False Or mvarModificandoOpcionesPorCodigo = True Then Exit Sub
            My.Settings.OpcionesFiltros = mvarchkMsg6msm & ";" & mvarchkMsg6 & ";" & mvarchkMsg8 & ";" & mvarchkMsg21 & ";" & mvarchkMsg6srb & ";" & mvarchkMsg6svm & ";" & mvarchkMsg181924 & ";" & mvarchkMsg12 & ";" & mvarchkMsg6ocean
            My.Settings.Save()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Each part has its own Try, so a bad COM value doesn't stop the TCP values or the source
    ''' choice from loading.
    ''' </summary>
    Private Sub CargarPropiedadesConexion()
        Try

            'seleccionamos los datos de conexión
            Dim DatosConexionCOM() As String = Split(My.Settings.CadenaConexionCOM, ":")
            Dim DatosConexionTCP() As String = Split(My.Settings.CadenaConexionTCP, ":")

            Try
                If DatosConexionCOM.Length = 2 Then
                    cmbSerials.Text = DatosConexionCOM(0)
                    cmbConfiguracionSerial232.Text = DatosConexionCOM(1)
                End If
            Catch ex As Exception
            End Try

            Try
                If DatosConexionTCP.Length = 2 Then
                    txtIP.Text = DatosConexionTCP(0)
                    ' NumericUpDown.Value throws when the stored port is outside the control's
                    ' range. The inner Catch ignores this, and the control keeps its previous
                    ' value.
                    nudPuertoClienteIP.Value = DatosConexionTCP(1)
                End If
            Catch ex As Exception
            End Try

            ' 0 is file, 1 is COM, 2 is TCP. Checking a button raises rbtnFuente_CheckedChanged,
            ' which closes open connections.
            Select Case My.Settings.OpcionConexion
                Case 0
                    rbtnFile.Checked = True
                Case 1
                    rbtnCOM.Checked = True
                Case 2
                    rbtnTCP.Checked = True

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well as the one being checked, so a
    ''' switch of source runs this handler twice and closes connections both times.
    ''' </summary>
    Private Sub rbtnFuente_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnCOM.CheckedChanged, rbtnFile.CheckedChanged, rbtnTCP.CheckedChanged
        Try

            'reset a tramas minutos
            lblTramasMinuto.Visible = False
            mvarContadorTramasMinuto = 0
            lblWarning.Text = ""
            'botón play/pausa
            Call Activar_BotonPlayPausa()

            'cerrar canales que estén activos
            Cerrar_Posibles_ConexionesAbiertas()

            ' Only the panel of the checked source is enabled, so settings for inactive sources
            ' can't be edited.
            If rbtnFile.Checked = True Then
                pnlFile.Enabled = True
                pnlCOM.Enabled = False
                pnlTCP.Enabled = False
            End If
            If rbtnCOM.Checked = True Then
                pnlFile.Enabled = False
                pnlCOM.Enabled = True
                pnlTCP.Enabled = False
            End If
            If rbtnTCP.Checked = True Then
                pnlFile.Enabled = False
                pnlCOM.Enabled = False
                pnlTCP.Enabled = True
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub Form1_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Closes any open TCP or serial connection before the form closes.
        Cerrar_Posibles_ConexionesAbiertas()
    End Sub

    ''' <summary>
    ''' Each step has its own Try, so a failure closing TCP still lets the COM port and the
    ''' file-reading state be reset.
    ''' </summary>
    Private Sub Cerrar_Posibles_ConexionesAbiertas()

        Try
            'tcp
            If btnTCPConectar.Text = "CLOSE" Then
                btnTCPConectar_click(Nothing, Nothing)
            End If

        Catch ex As Exception
        End Try
        Try
            'puerto com
            If btnOpenSerialPort.Text = "CLOSE" Then
                ' Goes through the button handler because its "CLOSE" branch clears the buffers,
                ' sets mvarStopRead and restores the UI in one place.
                btnOpenSerialPort_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
        End Try
        Try
            'tipo archivo
            mvarStopRead = True
            mvarDatosRecibidosParcial = ""
            mvarVectorDatosRecibidosParcial.Clear()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The same button acts as cancel: with text "STOP" it only sets mvarStopExport and hides the
    ''' progress panel. Otherwise the grid to export is picked by the selected tab name: "TabPage1"
    ''' means dgvResumen, and any other tab means dgvFiltro.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As EventArgs) Handles btnExportar.Click
        Try
            If btnExportar.Text = "STOP" Then
                pnlProgresoExport.Visible = False
                mvarStopExport = True
                Exit Sub
            End If
            lblInfoNumExport.Text = "PLEASE WAIT"

            If TabControl1.SelectedTab.Name = "TabPage1" Then
                If dgvResumen.Rows.Count <= 0 Then
                    MsgBox("The INPUT table is empty.", MsgBoxStyle.Information)
                    Exit Sub
                End If
                If MsgBox("Do you want to export the INPUT table?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            Else
                If dgvFiltro.Rows.Count <= 0 Then
                    MsgBox("The OUTPUT table is empty.", MsgBoxStyle.Information)
                    Exit Sub
                End If
                If MsgBox("Do you want to export the OUTPUT table?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            mvarStopExport = False

            ' The dialog's own overwrite prompt is turned off because the existing-file question
            ' is asked below.
            SaveFileDialog1.OverwritePrompt = False
            SaveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"

            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim path As String = SaveFileDialog1.FileName
                If System.IO.File.Exists(path) Then
                    'Ask the user if they want to overwrite the file
                    If MsgBox("The file exists. Do you want to overwrite it?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If
                btnPlayPause.Enabled = False
                Cursor = Cursors.WaitCursor


                Apagar_BotonPlayPausa()

                Dim datos As String = ""
                ' Must be set before the grid is collected so that FileExport writes to the chosen
                ' path.
                mvarRutaFileExport = path
                If TabControl1.SelectedTab.Name = "TabPage1" Then
                    datos = Recopilar_Informacion_Salida(dgvResumen)
                Else
                    datos = Recopilar_Informacion_Salida(dgvFiltro)
                End If

                If datos Then
                    pnlProgresoExport.Visible = False
                    Cursor = Cursors.Default
                    MsgBox("File exported successfully." & vbCrLf & vbCrLf & "Path: " & path)
                End If

            End If
            ' Runs after a cancelled dialog too, putting the buttons, cursor and play/pause state
            ' back.
            Cursor = Cursors.Default
            pnlProgresoExport.Visible = False

            lblInfoNumExport.Visible = False
            btnExportar.Text = "EXPORT"
            btnPlayPause.Enabled = True
            btnBorrar.Enabled = True
            Cursor = Cursors.Default
            Refresh()
            Call Activar_BotonPlayPausa()

        Catch ex As Exception
            pnlProgresoExport.Visible = False
            lblInfoNumExport.Text = ""
            lblInfoNumExport.Visible = False
            btnExportar.Text = "EXPORT"
            btnPlayPause.Enabled = True
            btnBorrar.Enabled = True
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens an append writer on the first call and keeps it in fExport. While fExport is set,
    ''' later calls keep writing to the file opened first, whatever mvarRutaFileExport holds then.
    ''' AutoFlush pushes each write to disk, and errors are ignored.
    ''' </summary>
    Public Sub FileExport(texto As String)
        Try
            If fExport Is Nothing Then
                fExport = My.Computer.FileSystem.OpenTextFileWriter(mvarRutaFileExport, True)  'archivo a abrir para escritura, append=true
                fExport.AutoFlush = True
            End If
            fExport.Write(texto)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
