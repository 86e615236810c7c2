Namespace BraviZa
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marker placed between the NMEA sentence and the TelsaRex header in a queue entry;
    ''' Resumen_UnaTrama splits on it and skips its 23 characters to reach the header text.
    ''' </summary>
    Private Const CTE_CABECERA_TELSAREX As String = "###CABECERA_TELSAREX###"

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lblVersion.Text = "v" & CTE_VERSION
            ' The link's click handler is reused here with Nothing for sender and arguments, so
            ' that handler must not read either of them.
            lnkRefrescarCOM_LinkClicked(Nothing, Nothing)
            CargarPropiedadesConexion()
            CargarOpcionesChecks()
            mFiltroMMSI.CargarDesdeMySettings()
            ActualizarListaMMSI()
            GenerarBotonesTabAutomaticamente()
            Sincronizar_Reloj()
        Catch ex As Exception
            ' A failure in any step skips all the steps after it; the message is shown, and the
            ' form still opens.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Procesa una entrada de la cola: la sentencia NMEA seguida, si la hubo, de la cabecera
    ''' TelsaRex. Añade una fila a dgvResumen y, si pasa los filtros, a dgvFiltro. Las partes de un
    ''' mensaje de varias sentencias se guardan hasta que llega la última.
    ''' </summary>
    Private Sub Resumen_UnaTrama(TextoIn As String)
        Try
            Dim Trama As String = TextoIn
            Dim Cabecera As String = ""
            ' InStr counts from 1 and returns 0 when the marker is absent. Example: a marker at
            ' position 20 leaves a sentence of the first 19 characters (Substring counts from 0)
            ' and header text from position 20 + 23 = 43 (Mid counts from 1), the first character
            ' after the marker.
            Dim PosCabecera As Integer = InStr(TextoIn, CTE_CABECERA_TELSAREX)
            If PosCabecera > 0 Then
                Trama = TextoIn.Substring(0, PosCabecera - 1)
                Cabecera = Mid(TextoIn, PosCabecera + CTE_CABECERA_TELSAREX.Length)
            End If
            ' A marker at position 1 leaves an empty sentence, so the entry is dropped on the next
            ' line.
            Trama = Trama.Trim()
            ' Una línea de fichero sin sentencia (sin "!") no es una trama.
            If Trama = "" Then Exit Sub

            Mostrar_Recepcion_Delegado(Cabecera & Trama)

            Dim FechaUTC As Date = Nothing
            If Cabecera <> "" Then FechaUTC = ProcesarCabeceraTelsaRex(Cabecera)
            ' A Date compared with Nothing is compared with its default value, so a missing
            ' header, or one that yields the default date, falls back to the current UTC time.
            If FechaUTC = Nothing Then FechaUTC = HoraUTCActual()

            Dim Campos() As String = Split(Trama, ",")
            ' The checksum is tested before the field count, so a corrupt sentence is reported as
            ' a checksum error whatever its field count; both failure rows pass type -1 and put
            ' the raw sentence in the sentence and full-frame columns.
            If Not ComprobarChecksum(Trama) Then
                Anadir_Fila_Resumen(FechaUTC, "Checksum error", "ERROR", "", -1, 1, Nothing, Nothing, Nothing, Trama, "", "", Trama)
                Exit Sub
            End If
            ' Seven fields (indices 0-6) are required because the payload (5) and the fill bits
            ' (6) are read below.
            If Campos.Length < 7 Then
                Anadir_Fila_Resumen(FechaUTC, "Wrong NMEA sentence", "OK", "", -1, 1, Nothing, Nothing, Nothing, Trama, "", "", Trama)
                Exit Sub
            End If

            ' Mensajes de varias sentencias: campos 1, 2 y 3 (número de partes, parte, id secuencial).
            Dim NumPartes As Integer = Val(Campos(1))
            ' Val of an empty or non-numeric field is 0, so a count of 0 or 1 takes the
            ' single-sentence path and is stored as 1.
            Dim Parte As Integer = Val(Campos(2))
            Dim TramaCompleta As String = Trama
            If NumPartes > 1 Then
                ' Parts are grouped by sequential message ID and channel, so interleaved messages
                ' with different IDs or channels are assembled separately.
                Dim Clave As String = Campos(3) & "," & Campos(4)
                If Parte = 1 Then
                    ' A part 1 always starts a fresh list, discarding any unfinished series with
                    ' the same key.
                    mvarPartesTramas(Clave) = New List(Of String)
                End If
                ' Parts are accepted only in order: for a 3-part message, part 2 needs one stored
                ' part and part 3 needs two. A repeated or skipped part, or a later part with no
                ' part 1, drops the key, and that frame adds no row.
                If Not mvarPartesTramas.ContainsKey(Clave) OrElse mvarPartesTramas(Clave).Count <> Parte - 1 Then
                    ' Falta una parte anterior: la serie se descarta.
                    mvarPartesTramas.Remove(Clave)
                    Exit Sub
                End If
                mvarPartesTramas(Clave).Add(Trama)
                ' Parts before the last add no row; only the final part produces one, and Trama
                ' then holds just that last sentence.
                If Parte < NumPartes Then Exit Sub
                ' Four spaces join the sentences so the loop below can split them again; the
                ' joined text is also what the full-frame column shows.
                TramaCompleta = String.Join("    ", mvarPartesTramas(Clave))
                mvarPartesTramas.Remove(Clave)
            Else
                NumPartes = 1
            End If

            Dim Bits As String = ""
            Dim Sentencias() As String = Split(TramaCompleta, "    ")
            For i As Integer = 0 To Sentencias.Length - 1
                Dim CamposParte() As String = Split(Sentencias(i), ",")
                Dim Relleno As Integer = 0
                ' Only the last sentence has its fill bits removed; earlier payloads contribute
                ' every bit. The fill count is the text before '*' in field 6, so "2*1F" gives 2.
                If i = Sentencias.Length - 1 Then Relleno = Val(Split(CamposParte(6), "*")(0))
                Bits &= PayloadToBits(CamposParte(5), Relleno)
            Next

            Dim Tipo As Integer = -1
            Dim MMSI As String = ""
            Dim DAC As Object = Nothing
            Dim FI As Object = Nothing
            Dim SID As Object = Nothing
            Dim Clase As String = ""
            Dim ErrorTrama As String = ""
            Try
                Tipo = BitToInt(Bits, 0, 6)
                ' The offsets follow the MSG tables: a 6-bit message ID at bit 0 and a 2-bit
                ' repeat indicator, so the 30-bit MMSI starts at bit 8. PadLeft turns 2241234 into
                ' "002241234", the form later looked up in bufferMMSI and the MMSI filter.
                MMSI = BitToInt(Bits, 8, 30).ToString.PadLeft(9, "0"c)
                Clase = "MSG " & Tipo
                Select Case Tipo
                    Case 6
                        DAC = Extraer_MSG_6_DAC(Bits)
                        FI = Extraer_MSG_6_FI(Bits)
                        Clase = Clase_MSG_6(DAC, FI)
                        ' Only DAC 1 FI 50 and FI 60 carry a SID (Mostrar_Detalles_Trama).
                        If DAC = 1 AndAlso (FI = 50 OrElse FI = 60) Then SID = Extraer_MSG_6_SID(Bits, CInt(POS_MSG_06_MSM_0(9)))
                    Case 8
                        DAC = Extraer_MSG_8_DAC(Bits)
                        FI = Extraer_MSG_8_FI(Bits)
                    Case 19
                        Extraer_NombreMMSI_DeMsg19(Bits, MMSI)
                    Case 21
                        Extraer_NombreMMSI_DeMsg21(Bits, MMSI)
                    Case 24
                        ' Part number 0 is the part A layout, the only MSG 24 part that carries a
                        ' name.
                        If Extraer_MSG_24_PARTNUMBER(Bits) = 0 Then Extraer_NombreMMSI_DeMsg24A(Bits, MMSI)
                End Select
            Catch ex As Exception
                ' A decoding failure keeps the fields already set, such as type and MMSI. Its
                ' message becomes the row's error text, and that also skips the detail pass below.
                ErrorTrama = ex.Message
            End Try

            Dim Nombre As String = ""
            If MMSI <> "" AndAlso bufferMMSI.ContainsKey(MMSI) Then Nombre = bufferMMSI(MMSI)

            ' The row is added even when decoding failed, so every complete frame appears in
            ' dgvResumen.
            Dim Fila As Integer = Anadir_Fila_Resumen(FechaUTC, ErrorTrama, "OK", MMSI, Tipo, NumPartes, DAC, FI, SID, Trama, Clase, Bits, TramaCompleta, Nombre)

            If ErrorTrama = "" Then
                ' DAC, FI and SID stay Nothing for messages that do not set them and are passed as
                ' -1. The returned text replaces the error cell; Fila counts from 1, so the grid
                ' row is Fila - 1.
                ErrorTrama = Mostrar_Detalles_Trama(Fila, Tipo, TramaCompleta, Bits, False, If(DAC, -1), If(FI, -1), If(SID, -1))
                ' The shared text buffer is emptied after each detail pass so its content does not
                ' carry into the next frame.
                mvarTextoCompletoProcesado = ""
                dgvResumen.Rows(Fila - 1).Cells(COL_ERROR).Value = ErrorTrama
            End If

            ' A frame is copied to dgvFiltro when its class passes and either MMSI filtering is
            ' off or the MMSI passes. Checksum and short-sentence rows have already exited and
            ' never reach this test.
            If Cumple_Filtro_Clase(Tipo, Clase) AndAlso (Not chkFiltrarMMSI.Checked OrElse mFiltroMMSI.CumpleFiltroMMSI(MMSI)) Then
                ' The array's upper bound is COL_NMEAINTERNO, so it holds COL_NMEAINTERNO + 1
                ' cells: columns 0 through COL_NMEAINTERNO of the new row.
                Dim Celdas(COL_NMEAINTERNO) As Object
                For i As Integer = 0 To COL_NMEAINTERNO
                    Celdas(i) = dgvResumen.Rows(Fila - 1).Cells(i).Value
                Next
                dgvFiltro.Rows.Add(Celdas)
            End If

        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Añade a dgvResumen una fila con sus 15 celdas en el orden de las constantes COL_, cuenta la
    ''' trama y devuelve su número de fila (cInd, desde 1).
    ''' </summary>
    Private Function Anadir_Fila_Resumen(FechaUTC As Date, ErrorTrama As String, Checksum As String, MMSI As String, Tipo As Integer, NumPartes As Integer, DAC As Object, FI As Object, SID As Object, Trama As String, Clase As String, Bits As String, TramaCompleta As String, Optional Nombre As String = "") As Integer
        ' The row number is the count before adding plus one, so the first row is 1; callers use
        ' Fila - 1 as the grid index.
        Dim Fila As Integer = dgvResumen.Rows.Count + 1
        ' A negative type leaves the type cell empty, as for checksum errors, which pass -1.
        dgvResumen.Rows.Add(New Object() {Fila, Format(FechaUTC, "yyyy-MM-dd HH:mm:ss"), ErrorTrama, Checksum, MMSI, Nombre,
                                          If(Tipo < 0, Nothing, CObj(Tipo)), NumPartes, DAC, FI, SID, Trama, Clase, Bits, TramaCompleta})
        ' Every row counts, error rows included; the per-minute counter is emptied by tmrTramasMin
        ' on each tick.
        mvarContadorTramasTotal += 1
        mvarContadorTramasMinuto += 1
        lblTramasTotal.Text = "Total: " & mvarContadorTramasTotal
        Return Fila
    End Function

    ''' <summary>
    ''' XOR de los caracteres entre "!" y "*", comparado con los dos dígitos hexadecimales tras "*".
    ''' </summary>
    Private Function ComprobarChecksum(Trama As String) As Boolean
        Try
            Dim Inicio As Integer = Trama.IndexOf("!"c)
            Dim Fin As Integer = Trama.IndexOf("*"c)
            ' This needs a '!', a '*' after it, and two characters after the '*'. Example "!A*41":
            ' Inicio is 0 and Fin is 2; 2 + 3 = 5 equals the length, so the test passes. The XOR
            ' of "A" is 65 and hex "41" is 65, so the function returns True.
            If Inicio < 0 OrElse Fin < Inicio OrElse Fin + 3 > Trama.Length Then Return False
            Dim Suma As Integer = 0
            For i As Integer = Inicio + 1 To Fin - 1
                Suma = Suma Xor AscW(Trama(i))
            Next
            ' Non-hexadecimal checksum characters make Convert throw, and the Catch turns that
            ' into False.
            Return Suma = Convert.ToInt32(Trama.Substring(Fin + 1, 2), 16)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' El nombre de un mensaje 6 tal como lo nombran las casillas de los filtros.
    ''' </summary>
    Private Function Clase_MSG_6(DAC As Integer, FI As Integer) As String
        ' A pair not listed, such as DAC 1 FI 11, falls through to the plain "MSG 6" class.
        If DAC = 1 And FI = 50 Then Return "MSG 6 TELSAREX"
        If DAC = 1 And FI = 60 Then Return "MSG 6 OCEAN"
        If DAC = 990 And FI = 22 Then Return "MSG 6 SRB"
        If DAC = 1 And FI = 51 Then Return "MSG 6 SVM"
        Return "MSG 6"
    End Function

    Private Function Cumple_Filtro_Clase(Tipo As Integer, Clase As String) As Boolean
        ' The class is checked first, so every MSG 6 is decided by its own checkbox; the type is
        ' consulted only when no MSG 6 class matched.
        Select Case Clase
            Case "MSG 6 TELSAREX" : Return mvarchkMsg6msm
            Case "MSG 6 OCEAN" : Return mvarchkMsg6ocean
            Case "MSG 6 SRB" : Return mvarchkMsg6srb
            Case "MSG 6 SVM" : Return mvarchkMsg6svm
            Case "MSG 6" : Return mvarchkMsg6
        End Select
        Select Case Tipo
            Case 8 : Return mvarchkMsg8
            Case 21 : Return mvarchkMsg21
            Case 12 : Return mvarchkMsg12
            Case 18, 19, 24 : Return mvarchkMsg181924
        End Select
        ' Types with no checkbox here, such as 1 or 7, and the -1 of undecoded frames never pass.
        Return False
    End Function

    ''' <summary>
    ''' Procesado en marcha: el botón muestra que un clic pausa, y está activo mientras entran
    ''' datos.
    ''' </summary>
    Public Sub Activar_BotonPlayPausa()
        mvarPausa = False
        btnPlayPause.Text = "PAUSE"
        ' The PAUSE label means a click will pause. The enabled state follows HayDatosEntrando and
        ' is refreshed on every tmrTramasMin tick while processing is not paused.
        btnPlayPause.Enabled = HayDatosEntrando()
    End Sub

    ''' <summary>
    ''' Procesado en pausa y botón desactivado (durante la exportación).
    ''' </summary>
    Public Sub Apagar_BotonPlayPausa()
        mvarPausa = True
        btnPlayPause.Enabled = False
    End Sub

    Private Sub btnPlayPause_Click(sender As Object, e As EventArgs) Handles btnPlayPause.Click
        Try
            ' The label names what the next click will do: after pausing it reads PLAY.
            mvarPausa = Not mvarPausa
            btnPlayPause.Text = If(mvarPausa, "PLAY", "PAUSE")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Restarting the window makes the per-minute label show "(&lt;1 min)" again until a full
    ''' minute of history has built up.
    ''' </summary>
    Private Sub IniciarCalculoTramasMinuto()
        mvarHistorialTramas.Clear()
        mvarContadorTramasMinuto = 0
        mvarMinutoCompleto = False
    End Sub

    ''' <summary>
    ''' Cada segundo: guarda las tramas de ese segundo, quita las de hace más de un minuto y
    ''' muestra las del último minuto.
    ''' </summary>
    Private Sub tmrTramasMin_Tick(sender As Object, e As EventArgs) Handles tmrTramasMin.Tick
        Try
            Dim Ahora As Date = Now
            ' Each entry stores the frames counted since the previous tick, and the counter then
            ' restarts at 0.
            mvarHistorialTramas.Add(New DatoTramas(Ahora, mvarContadorTramasMinuto))
            mvarContadorTramasMinuto = 0
            ' The oldest entry is checked before removal. Once an entry a minute old has been
            ' seen, the flag stays True until IniciarCalculoTramasMinuto resets it.
            If mvarHistorialTramas(0).Momento <= Ahora.AddMinutes(-1) Then mvarMinutoCompleto = True
            ' Entries exactly one minute old are dropped too (<=). With one-second ticks, the
            ' entry from 60 seconds ago is removed and about 60 entries remain, this one included.
            mvarHistorialTramas.RemoveAll(Function(d) d.Momento <= Ahora.AddMinutes(-1))

            Dim Total As Long = mvarHistorialTramas.Sum(Function(d) d.NumTramas)
            lblTramasMinuto.Text = Total & " frames/min" & If(mvarMinutoCompleto, "", " (<1 min)")
            ' While paused, the button keeps its state, so the button that Apagar_BotonPlayPausa
            ' disabled stays disabled during export.
            If Not mvarPausa Then btnPlayPause.Enabled = HayDatosEntrando()
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
