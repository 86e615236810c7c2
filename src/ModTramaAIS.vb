' Decodes AIS binary payloads, given as strings of '0' and '1', and builds the three parallel
' label, value and note arrays that a detail window shows for one received NMEA message.
' Mostrar_Detalles_Trama selects a message-specific processor and its tables from the message
' type, DAC, FI and SID. The private helpers here turn bit fields into text and positions, insert
' rows, add the NMEA header rows, and either show the finished arrays or append them as text. Ship
' names decoded from messages 19, 21 and 24A are cached per MMSI in bufferMMSI, so Incluir_Nombre
' can add a Name row for later messages from the same station. Row insertion always rebuilds the
' three arrays together, which keeps their indexes aligned.
Namespace BraviZa
Partial Module ModTramaAIS

    ''' <summary>
    ''' Cache of ship names keyed by MMSI. The Extraer_NombreMMSI functions add only the first name
    ''' seen for each MMSI, so a later message with a different name does not replace it. No shown
    ''' code removes entries.
    ''' </summary>
    Public bufferMMSI As New SortedList(Of String, String)
    ''' <summary>
    ''' The detail window last reused or opened by Abrir_Ventana_Detalles. While it stays visible,
    ''' it is refilled in place instead of opening another window.
    ''' </summary>
    Public frmInfoTramaAux As frmInfoTrama = Nothing

    ''' <summary>
    ''' Offsets are zero-based positions in the bit string. For message 6, the DAC is read from bit
    ''' 72 with width 10, the FI from bit 82 with width 6, and the SID from bit 88 with a width the
    ''' caller chooses.
    ''' </summary>
    Public Function Extraer_MSG_6_DAC(ByVal strbinIn As String) As Integer
        Return BitToInt(strbinIn, 72, 10)
    End Function

    Public Function Extraer_MSG_6_FI(ByVal strbinIn As String) As Integer
        Return BitToInt(strbinIn, 82, 6)
    End Function

    Public Function Extraer_MSG_6_SID(ByVal strbinIn As String, ByVal lenBits As Int32) As Integer
        Return BitToInt(strbinIn, 88, lenBits)
    End Function

    ''' <summary>
    ''' For message 8, the DAC is at bit 40 (10 bits) and the FI at bit 50 (6 bits), 32 bits earlier
    ''' than in message 6.
    ''' </summary>
    Public Function Extraer_MSG_8_DAC(ByVal strbinIn As String) As Integer
        Return BitToInt(strbinIn, 40, 10)
    End Function

    Public Function Extraer_MSG_8_FI(ByVal strbinIn As String) As Integer
        Return BitToInt(strbinIn, 50, 6)
    End Function

    ''' <summary>
    ''' Reads the 2-bit part number that Mostrar_Detalles_Trama uses to tell part A of message 24
    ''' from part B.
    ''' </summary>
    Public Function Extraer_MSG_24_PARTNUMBER(ByVal strbinIn As String) As Integer
        Return BitToInt(strbinIn, 38, 2)
    End Function

    ''' <summary>
    ''' Decodes the 120-bit (20-character) name starting at bit 43 and removes every '@'. It caches
    ''' the name only if the MMSI has none yet, but always returns the newly decoded name. Any
    ''' exception, such as a Nothing MMSI key, returns an empty string.
    ''' </summary>
    Public Function Extraer_NombreMMSI_DeMsg21(ByVal strbinIn As String, ByVal MMSI As String) As String

        Try
            Dim vNombre As String = BitToText(strbinIn, 43, 120).Replace("@", "")
            If Not bufferMMSI.ContainsKey(MMSI) Then
                bufferMMSI.Add(MMSI, vNombre)
            End If
            Return vNombre
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as the message 21 version, but the name field starts at bit 143.
    ''' </summary>
    Public Function Extraer_NombreMMSI_DeMsg19(ByVal strbinIn As String, ByVal MMSI As String) As String

        Try
            Dim vNombre As String = BitToText(strbinIn, 143, 120).Replace("@", "")
            If Not bufferMMSI.ContainsKey(MMSI) Then
                bufferMMSI.Add(MMSI, vNombre)
            End If
            Return vNombre
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Works the same way again, with the name field starting at bit 40.
    ''' </summary>
    Public Function Extraer_NombreMMSI_DeMsg24A(ByVal strbinIn As String, ByVal MMSI As String) As String

        Try
            Dim vNombre As String = BitToText(strbinIn, 40, 120).Replace("@", "")
            If Not bufferMMSI.ContainsKey(MMSI) Then
                bufferMMSI.Add(MMSI, vNombre)
            End If
            Return vNombre
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Cuts out the field (longitud -1 means up to the end of the string) and maps each complete
    ''' 6-bit group through ModGeneral.lstSixBitToAsc. A trailing group shorter than 6 bits is
    ''' skipped, so 120 bits give 20 characters and so do 124. If Substring runs past the end, an
    ''' empty string is returned; a later exception returns the characters decoded so far.
    ''' </summary>
    Private Function BitToText(ByVal tramaBits As String, ByVal posicionIni As Integer, ByVal longitud As Integer) As String
        Dim Resultado As String = ""
        Try
            Dim Aux As String = ""
            Dim ConjuntoBytes As String = ""

            If longitud = -1 Then
                ConjuntoBytes = tramaBits.Substring(posicionIni)
            Else
                ConjuntoBytes = tramaBits.Substring(posicionIni, longitud)
            End If

            For i As Integer = 0 To ConjuntoBytes.Length - 6 Step 6
                Aux = ConjuntoBytes.Substring(i, 6)
                Resultado &= ModGeneral.lstSixBitToAsc.Item(Aux)
            Next

            Return Resultado
        Catch ex As Exception
            Return Resultado
        End Try
    End Function

    ''' <summary>
    ''' Works like BitToText but uses 8-bit groups turned into characters with Chr, so 48 bits give
    ''' 6 characters. A shorter trailing group is ignored, and an exception returns the text built
    ''' so far.
    ''' </summary>
    Private Function BitToString_8(ByVal TramaBits As String, ByVal posicionIni As Integer, ByVal longitud As Integer) As String
        Dim Resultado As String = ""
        Try

            Dim ConjuntoBytes As String = TramaBits.Substring(posicionIni, longitud)
            Dim auxInt As Integer = 0

            For i As Integer = 0 To ConjuntoBytes.Length - 8 Step 8
                auxInt = ModGeneral.BitToInt(ConjuntoBytes.Substring(i, 8), 0, 8)
                Resultado &= Chr(auxInt)
            Next

            Return Resultado
        Catch ex As Exception
            Return Resultado
        End Try
    End Function

    ''' <summary>
    ''' Reads a signed coordinate stored in units of one minute divided by the constant below. It
    ''' returns the value as degrees, minutes and a hemisphere letter, and writes decimal degrees
    ''' with 5 decimals into GradosOut, negative for S or W. With NumDecimales 4, a raw value of
    ''' 600000 gives 1.00000 and "1° 0.0000' N" for a latitude. Any failure returns "".
    ''' </summary>
    Private Function BitToPosicion(ByVal tramaBits As String,
                             ByVal posicionIni As Integer,
                             ByVal longitud As Integer,
                             ByVal EsLatitud As Boolean,
                             ByRef GradosOut As String,
                             ByVal NumDecimales As Integer) As String

        Try
            Dim Signo As String = ""
            Dim aInt As Integer = 0
            Dim Constante As Integer = 1

            ' For NumDecimales of 1 or more, "0".PadLeft gives that many zeros, so the constant is
            ' 60 times 10^NumDecimales, for example 600000 for 4. For 0 the string stays "0" and
            ' the constant is 600.
            Constante = 60 * CInt("1" & "0".PadLeft(NumDecimales, "0"))

            ' The first bit of the field is the sign bit of a two's-complement value.
            Dim EsNegativo As Boolean = tramaBits.Substring(posicionIni, 1) = "1"
            If EsNegativo Then

                ' For a negative value, inverting every bit and adding 1 gives the magnitude. For
                ' example, 1110 inverts to 0001 and becomes 2. aInt therefore holds a positive
                ' magnitude, and the sign is kept only in EsNegativo.
                Dim aux1 As String = tramaBits.Substring(posicionIni, longitud)

                Dim aux2 As String = ""
                For Each c As Char In aux1
                    aux2 &= IIf(c = "0", "1", "0")
                Next

                aInt = ModGeneral.BitToInt(aux2, 0, aux2.Length) + 1
                GradosOut = FormatNumber(-1 * aInt / Constante, 5)
            Else
                aInt = ModGeneral.BitToInt(tramaBits, posicionIni, longitud)
                GradosOut = FormatNumber(aInt / Constante, 5)
            End If

            ' Degrees and minutes are split from the magnitude, so a negative position prints
            ' positive degrees followed by S or W. With a constant of 600000, a value of 900000
            ' gives 1 degree and 30.0000 minutes.
            Dim GradosInt As Integer = Math.Floor(aInt / Constante)
            Dim Minutos As Double = ((aInt / Constante) - GradosInt) * 60

            If Not EsLatitud Then
                Signo = "E"
                If EsNegativo Then Signo = "W"
            Else
                Signo = "N"
                If EsNegativo Then Signo = "S"
            End If


            ' Chr(176) supplies the degree sign.
            Return GradosInt & Chr(176) & " " & FormatNumber(Minutos, 4) & "' " & Signo

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' When the MMSI has a cached name, inserts the row "Name" / name / "" at PosInsercion into the
    ''' three column arrays and shifts the later rows down. The highlight array gets a True in the
    ''' same place only if it was passed with more than 4 elements, and only then does the function
    ''' return True. Otherwise it returns False even though the columns were already extended. An
    ''' out-of-range PosInsercion makes the first copy throw, so nothing changes and False is
    ''' returned.
    ''' </summary>
    Private Function Incluir_Nombre(ByRef col1() As String, ByRef col2() As String, ByRef col3() As String, ByVal mmsiIn As String, ByVal PosInsercion As Integer, Optional ByRef vResalteIn() As Boolean = Nothing) As Boolean
        Try
            Dim vLista1() As String
            Dim vLista2() As String
            Dim vLista3() As String
            Dim vResalte() As Boolean

            Dim vNombre As String = ""
            If bufferMMSI.ContainsKey(mmsiIn) Then
                vNombre = bufferMMSI.Item(mmsiIn)

                ' ReDim Preserve on an unallocated array just allocates it with one slot more than
                ' the source.
                ReDim Preserve vLista1(col1.Length)
                ReDim Preserve vLista2(col2.Length)
                ReDim Preserve vLista3(col3.Length)

                ' Each column takes three copies: the rows before PosInsercion, the new row, then
                ' the rest shifted by one. Inserting at 2 into five rows keeps rows 0–1, puts the
                ' new row at 2 and moves rows 2–4 to 3–5.
                Array.Copy(col1, 0, vLista1, 0, PosInsercion)
                Array.Copy(New String() {"Name"}, 0, vLista1, PosInsercion, 1)
                Array.Copy(col1, PosInsercion, vLista1, PosInsercion + 1, col1.Length - PosInsercion)

                Array.Copy(col2, 0, vLista2, 0, PosInsercion)
                Array.Copy(New String() {vNombre}, 0, vLista2, PosInsercion, 1)
                Array.Copy(col2, PosInsercion, vLista2, PosInsercion + 1, col2.Length - PosInsercion)

                Array.Copy(col3, 0, vLista3, 0, PosInsercion)
                Array.Copy(New String() {""}, 0, vLista3, PosInsercion, 1)
                Array.Copy(col3, PosInsercion, vLista3, PosInsercion + 1, col3.Length - PosInsercion)

                ' The caller's arrays are replaced only after all three new ones are built, so the
                ' columns keep equal lengths.
                col1 = vLista1
                col2 = vLista2
                col3 = vLista3

                If Not IsNothing(vResalteIn) AndAlso vResalteIn.Length > 4 Then
                    ReDim Preserve vResalte(vResalteIn.Length)

                    Array.Copy(vResalteIn, 0, vResalte, 0, PosInsercion)
                    Array.Copy(New Boolean() {True}, 0, vResalte, PosInsercion, 1)
                    Array.Copy(vResalteIn, PosInsercion, vResalte, PosInsercion + 1, vResalteIn.Length - PosInsercion)

                    vResalteIn = vResalte

                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one given row at PosInsercion using the same three-copy shift as Incluir_Nombre. On
    ''' failure the message is shown and the caller's arrays are left unchanged.
    ''' </summary>
    Private Sub Insertar_Fila(ByRef col1() As String, ByRef col2() As String, ByRef col3() As String, ByVal TextoInCol1 As String, ByVal TextoInCol2 As String, ByVal TextoInCol3 As String, ByVal PosInsercion As Integer)
        Try

            Dim vLista1() As String
            Dim vLista2() As String
            Dim vLista3() As String

            ReDim Preserve vLista1(col1.Length)
            ReDim Preserve vLista2(col2.Length)
            ReDim Preserve vLista3(col3.Length)

            Array.Copy(col1, 0, vLista1, 0, PosInsercion)
            Array.Copy(New String() {TextoInCol1}, 0, vLista1, PosInsercion, 1)
            Array.Copy(col1, PosInsercion, vLista1, PosInsercion + 1, col1.Length - PosInsercion)

            Array.Copy(col2, 0, vLista2, 0, PosInsercion)
            Array.Copy(New String() {TextoInCol2}, 0, vLista2, PosInsercion, 1)
            Array.Copy(col2, PosInsercion, vLista2, PosInsercion + 1, col2.Length - PosInsercion)

            Array.Copy(col3, 0, vLista3, 0, PosInsercion)
            Array.Copy(New String() {TextoInCol3}, 0, vLista3, PosInsercion, 1)
            Array.Copy(col3, PosInsercion, vLista3, PosInsercion + 1, col3.Length - PosInsercion)

            col1 = vLista1
            col2 = vLista2
            col3 = vLista3

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prepends the NMEA header rows to a decoded message. The first column gets the labels from
    ''' ModConstantes.TEXTOS_NMEA_SENTENCE and an "AIS message" heading. The second gets the times,
    ''' the sentence and its comma fields, and the third gets bit-length notes. strNMEA may hold
    ''' several sentences separated by four spaces.
    ''' </summary>
    Private Sub Procesar_Trama_NMEA(ByVal strNMEA As String, ByRef col1() As String, ByRef col2() As String, ByRef col3() As String, ByVal tamBits As Integer)
        Try
            Dim vLista1() As String
            Dim vLista2() As String
            Dim vLista3() As String

            ReDim vLista1(ModConstantes.TEXTOS_NMEA_SENTENCE.Length + col1.Length - 1 + 1)
            Array.Copy(ModConstantes.TEXTOS_NMEA_SENTENCE, 0, vLista1, 0, ModConstantes.TEXTOS_NMEA_SENTENCE.Length)
            Array.Copy(New String() {"AIS message"}, 0, vLista1, ModConstantes.TEXTOS_NMEA_SENTENCE.Length, 1)
            Array.Copy(col1, 0, vLista1, ModConstantes.TEXTOS_NMEA_SENTENCE.Length + 1, col1.Length)


            ReDim vLista2(ModConstantes.TEXTOS_NMEA_SENTENCE.Length + col2.Length - 1 + 1 + 2)

            Dim NMEAs() As String = Split(strNMEA, "    ")
            ' Only the last sentence is split into fields; earlier ones contribute only their
            ' payload field in the loop below.
            strNMEA = NMEAs(NMEAs.Length - 1)
            ' Empty fields show as "(none)". Replace scans without overlap, so ",,," becomes
            ' ",(none),,".
            strNMEA = strNMEA.Replace(",,", ",(none),")

            Dim CamposNMEA() As String = Split(strNMEA, ",")
            ' A sentence with only six fields has its checksum attached to field 5. The field list
            ' is padded to seven and "payload*xx" is split into the payload and "*xx". Failures in
            ' this step are ignored, and the fields stay as first split.
            If CamposNMEA.Length < 7 Then
                ReDim Preserve CamposNMEA(6)
                Try
                    If InStr(CamposNMEA(5), "*") > 0 Then
                        CamposNMEA(6) = "*" & Split(CamposNMEA(5), "*")(1)
                        CamposNMEA(5) = Split(CamposNMEA(5), "*")(0)
                    End If
                Catch ex As Exception

                End Try
            End If

            ' The fields start at index 3, after the local time, UTC time and sentence set below.
            ' The message's own rows follow after one slot that stays Nothing.
            Array.Copy(CamposNMEA, 0, vLista2, 3, CamposNMEA.Length)
            Array.Copy(col2, 0, vLista2, CamposNMEA.Length + 4, col2.Length)

            vLista2(0) = Now
            vLista2(1) = Now.ToUniversalTime
            vLista2(2) = strNMEA

            ' Index 8 is field 5 of the last sentence (3 + 5). It is replaced with field 5 of
            ' every sentence joined in order. A sentence with fewer than six fields makes
            ' Split(...)(5) throw, which ends the method before the caller's arrays change.
            vLista2(8) = ""
            For i As Integer = 0 To NMEAs.Length - 1
                vLista2(8) &= Split(NMEAs(i), ",")(5)
            Next


            ReDim vLista3(ModConstantes.TEXTOS_NMEA_SENTENCE.Length + col3.Length - 1 + 1 + 2)


            Array.Copy(New String() {"", "", "", "", "", "", "", "", "", ""}, 0, vLista3, 0, 10)
            Array.Copy(col3, 0, vLista3, ModConstantes.TEXTOS_NMEA_SENTENCE.Length + 1, col3.Length)

            ' A 168-bit payload shows 28 6-bit words and 21 8-bit words. 170 bits shows a
            ' fractional 6-bit count, because that division is not rounded.
            vLista3(8) = tamBits & " bits (" & (tamBits / 6) & " 6-bit words)"
            vLista3(10) = tamBits & " bits (" & Math.Ceiling(tamBits / 8) & " 8-bit words)"

            ' Each column is rebuilt from index 1 of its buffer, which drops the first label, the
            ' local time and a blank. This leaves the UTC time at col2(0), which
            ' Abrir_Ventana_Detalles then overwrites.
            ReDim Preserve col1(vLista1.Length - 2)
            ReDim Preserve col2(vLista2.Length - 2)
            ReDim Preserve col3(vLista3.Length - 2)

            Array.Copy(vLista1, 1, col1, 0, vLista1.Length - 1)
            Array.Copy(vLista2, 1, col2, 0, vLista2.Length - 1)
            Array.Copy(vLista3, 1, col3, 0, vLista3.Length - 1)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the prepared arrays in a detail window, or appends them as text to
    ''' mvarTextoCompletoProcesado when AbrirVentana is False. Errors are reported only in window
    ''' mode; in text mode they are dropped.
    ''' </summary>
    Private Sub Abrir_Ventana_Detalles(ByVal nFila As Integer, ByVal col1() As String, ByVal col2() As String, ByVal col3() As String, ByVal Resaltar() As Boolean, ByVal AbrirVentana As Boolean, ByVal TituloVentana As String, Optional ByVal ExisteNombre As Boolean = False)
        Try


            ' nFila is one-based, so grid row nFila - 1 supplies the UTC date for the first value
            ' row.
            col2(0) = Form1.dgvResumen.Rows(nFila - 1).Cells("cFechaUTC").Value


            If AbrirVentana Then

                ' Picks up an already open detail window when none is remembered yet.
                If IsNothing(frmInfoTramaAux) Then
                    frmInfoTramaAux = Devolver_Ventana_Abierta()
                End If

                ' Unless mvarNuevaVentana is set, a visible detail window is cleared, refilled
                ' with this message and brought to the front.
                If Not mvarNuevaVentana AndAlso Not IsNothing(frmInfoTramaAux) AndAlso frmInfoTramaAux.Visible Then
                    frmInfoTramaAux.dgvInfoTrama.Rows.Clear()
                    frmInfoTramaAux.mvarIdVentana = nFila
                    frmInfoTramaAux.lblTitulo.Text = TituloVentana


                    frmInfoTramaAux.mvarCol1 = col1
                    frmInfoTramaAux.mvarCol2 = col2
                    frmInfoTramaAux.mvarCol3 = col3
                    frmInfoTramaAux.mvarResaltado = Resaltar
                    frmInfoTramaAux.mvarExisteNombre = ExisteNombre

                    frmInfoTramaAux.Actualizar_Informacion_Formulario()
                    frmInfoTramaAux.dgvInfoTrama.ClearSelection()

                    frmInfoTramaAux.BringToFront()
                    ' Setting 151 and then 150 forces a real width change even when the column
                    ' already is 150.
                    frmInfoTramaAux.dgvInfoTrama.Columns(1).Width = 151
                    frmInfoTramaAux.dgvInfoTrama.Columns(1).Width = 150
                Else
                    ' A count above 4 means five windows are open, so no sixth is created.
                    If Contador_Formularios_Detail() > 4 Then
                        MsgBox("The maximum number of windows is five. Close one to continue.", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    Dim frmInfo As New frmInfoTrama

                    frmInfo.mvarIdVentana = nFila
                    frmInfo.lblTitulo.Text = TituloVentana
                    frmInfo.mvarCol1 = col1
                    frmInfo.mvarCol2 = col2
                    frmInfo.mvarCol3 = col3
                    frmInfo.mvarResaltado = Resaltar
                    frmInfo.dgvInfoTrama.ClearSelection()
                    frmInfo.mvarExisteNombre = ExisteNombre

                    frmInfo.Show()
                    ' The new window becomes the one that later calls refill.
                    frmInfoTramaAux = frmInfo
                    frmInfoTramaAux.dgvInfoTrama.Columns(1).Width = 151
                    frmInfoTramaAux.dgvInfoTrama.Columns(1).Width = 150
                End If
            Else
                ' Writes one line per row as "label  value  note", indexed by col1, so col2 and
                ' col3 must be at least as long. Each message ends with 100 asterisks between
                ' blank lines.
                For i As Integer = 0 To col1.Length - 1
                    mvarTextoCompletoProcesado &= col1(i) & "  " & col2(i) & "  " & col3(i) & vbNewLine
                Next
                mvarTextoCompletoProcesado &= vbNewLine & vbNewLine
                mvarTextoCompletoProcesado &= "".PadLeft(100, "*")
                mvarTextoCompletoProcesado &= vbNewLine & vbNewLine
            End If
        Catch ex As Exception
            If AbrirVentana Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first open form whose Name is "frmInfoTrama", found through late-bound access,
    ''' or Nothing when there is none.
    ''' </summary>
    Private Function Devolver_Ventana_Abierta() As frmInfoTrama
        Dim vFormulario As Object = Nothing

        Try
            For Each vFormulario In My.Application.OpenForms
                If vFormulario.name = "frmInfoTrama" Then
                    Return vFormulario
                End If
            Next
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Chooses the processor and its text and position tables from the type and, for types 6 and 8,
    ''' from DAC, FI and SID, then returns that processor's result. Any combination without a branch
    ''' returns "", including type 6 or 8 called with DAC and FI left at -1. Any exception also
    ''' returns "".
    ''' </summary>
    Public Function Mostrar_Detalles_Trama(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal AbrirVentana As Boolean, Optional ByVal DAC As Integer = -1, Optional ByVal FI As Integer = -1, Optional ByVal SID As Integer = -1) As String
        Try
            Select Case Tipo
                Case 6
                    ' For DAC 1 and FI 50, SID values 0 to 5 each have their own processor; other
                    ' SID values return "".
                    If FI = 50 And DAC = 1 Then
                        If SID = 1 Then
                            Return ProcesarTrama_MSG_06_MSM_DAC1_FI50_SID1(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_1, POS_MSG_06_MSM_1, AbrirVentana)
                        ElseIf SID = 2 Then
                            Return ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID2(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_2, POS_MSG_06_MSM_2, AbrirVentana)
                        ElseIf SID = 3 Then
                            Return ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID3(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_3, POS_MSG_06_MSM_3, AbrirVentana)
                        ElseIf SID = 0 Then
                            Return ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID0(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_0, POS_MSG_06_MSM_0, AbrirVentana)
                        ElseIf SID = 4 Then
                            Return ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID4(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_4, POS_MSG_06_MSM_4, AbrirVentana)
                        ElseIf SID = 5 Then
                            Return ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID5(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_5, POS_MSG_06_MSM_5, AbrirVentana)
                        End If
                    ElseIf FI = 60 And DAC = 1 Then
                        ' SID 0, 1 and 255 share one layout.
                        If SID = 0 Or SID = 1 Or SID = 255 Then
                            Return ProcesarTrama_MSG_06_MSM_DAC1_FI60(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_1_60, POS_MSG_06_MSM_1_60, AbrirVentana)
                        End If
                    ElseIf FI = 10 And (DAC = 235 Or DAC = 250) Then
                        Return ProcesarTrama_MSG_06_GLA_DAC235_DAC250_FI10(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_GLA, POS_MSG_06_GLA, AbrirVentana)
                    ElseIf FI = 22 And DAC = 990 Then
                        Return ProcesarTrama_MSG_06_SRB_DAC990_FI22(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_SRB, POS_MSG_06_SRB, AbrirVentana)
                    ElseIf FI = 51 And DAC = 1 Then
                        Return ProcesarTrama_MSG_06_MSM_DAC1_FI51_SID_FILIPINAS(nFila, Tipo, strNMEA, strBit, TXT_MSG_06_MSM_FILIPINAS, POS_MSG_06_MSM_FILIPINAS, AbrirVentana)
                    ElseIf FI = 11 And DAC = 11 And CTE_PROCESAR_PRUEBA1111 Then
                        Return ProcesarTrama_MSG_06_SRB_DAC11_FI11(nFila, Tipo, strNMEA, strBit, Nothing, Nothing, AbrirVentana)
                    End If
                Case 21
                    Return ProcesarTrama_MSG_21(nFila, Tipo, strNMEA, strBit, TXT_MSG_21, POS_MSG_21, AbrirVentana)
                Case 12
                    Return ProcesarTrama_MSG_12(nFila, Tipo, strNMEA, strBit, TXT_MSG_12, POS_MSG_12, AbrirVentana)
                Case 7
                    Return ProcesarTrama_MSG_07(nFila, Tipo, strNMEA, strBit, TXT_MSG_07, POS_MSG_07, AbrirVentana)
                Case 8
                    ' Both message 8 variants use the same processor with different tables.
                    If DAC = 1 And FI = 11 Then
                        Return ProcesarTrama_MSG_08(nFila, Tipo, strNMEA, strBit, TXT_MSG_08_11, POS_MSG_08_11, AbrirVentana)
                    ElseIf DAC = 1 And FI = 31 Then
                        Return ProcesarTrama_MSG_08(nFila, Tipo, strNMEA, strBit, TXT_MSG_08_31, POS_MSG_08_31, AbrirVentana)
                    End If
                Case 18
                    Return ProcesarTrama_MSG_18(nFila, Tipo, strNMEA, strBit, TXT_MSG_18, POS_MSG_18, AbrirVentana)
                Case 19
                    Return ProcesarTrama_MSG_19(nFila, Tipo, strNMEA, strBit, TXT_MSG_19, POS_MSG_19, AbrirVentana)
                Case 24
                    ' A part number of 0 selects the part A tables; any other value selects part
                    ' B.
                    If Extraer_MSG_24_PARTNUMBER(strBit) = 0 Then
                        Return ProcesarTrama_MSG_24(nFila, Tipo, strNMEA, strBit, TXT_MSG_24_A, POS_MSG_24_A, AbrirVentana)
                    Else
                        Return ProcesarTrama_MSG_24(nFila, Tipo, strNMEA, strBit, TXT_MSG_24_B, POS_MSG_24_B, AbrirVentana)
                    End If
            End Select

            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function


End Module
End Namespace
