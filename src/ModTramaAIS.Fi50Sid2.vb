' Decodes the bit string of an AIS message 6 carrying the DAC1, FI50, SID2 aids-to-navigation
' monitoring report into parallel arrays of field values and readable descriptions. A single
' cursor, pos, walks strBit field by field, using the widths in vPos, so each read must follow the
' previous one in order. Most fields are read as integers, then scaled or mapped to text. Finally,
' the arrays go to Incluir_Nombre, Procesar_Trama_NMEA and Abrir_Ventana_Detalles. The function
' returns an empty string, or the error message when no window is requested.
Imports System.Web.Script.Serialization

Namespace BraviZa
Partial Module ModTramaAIS
    Private Function ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID2(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try
            Dim strTipoMSG = "MESSAGE 6 TELSAREX"
            ' vTextos refers to the same array as vTextosIn, not a copy.
            Dim vTextos = vTextosIn
            ' One slot per entry of vPos. Indices up to 26 are written below, so vPos needs at
            ' least 27 widths or an IndexOutOfRange exception reaches the Catch.
            Dim vCampos(vPos.Length - 1) As String
            Dim vDetalles(vPos.Length - 1) As String
            Dim vValido(vPos.Length - 1) As Boolean
            ' Bit offset into strBit. It is advanced by each field's width right after that field
            ' is read.
            Dim pos = 0

            vCampos(0) = BitToInt(strBit, pos, vPos(0))
            pos += vPos(0)
            vDetalles(0) = "(DAC1, FI50, SID2) / TelsaRex Format for AIS Aids to Navigation Monitoring Message"

            vCampos(1) = BitToInt(strBit, pos, vPos(1))
            pos += vPos(1)
            vDetalles(1) = IIf(vCampos(1) = 3, "Do not repeat", "Repeatable")

            vCampos(2) = BitToInt(strBit, pos, vPos(2))
            pos += vPos(2)
            ' The number is padded to nine digits, for example 2241234 becomes 002241234. This
            ' padded text is what Incluir_Nombre receives at the end.
            vCampos(2) = vCampos(2).ToString.PadLeft(9, "0")

            vCampos(3) = BitToInt(strBit, pos, vPos(3))
            pos += vPos(3)

            vCampos(4) = BitToInt(strBit, pos, vPos(4))
            pos += vPos(4)

            vCampos(5) = BitToInt(strBit, pos, vPos(5))
            pos += vPos(5)
            vDetalles(5) = IIf(vCampos(5) = 0, " no retransmit (default)", "retransmitted")

            vCampos(6) = BitToInt(strBit, pos, vPos(6))
            pos += vPos(6)

            vCampos(7) = BitToInt(strBit, pos, vPos(7))
            pos += vPos(7)

            vCampos(8) = BitToInt(strBit, pos, vPos(8))
            pos += vPos(8)

            vCampos(9) = BitToInt(strBit, pos, vPos(9))
            pos += vPos(9)

            'Longitud
            Dim dLongitud As Double = 0
            ' BitToPosicion returns the description text and writes the decoded coordinate into
            ' dLongitud through its ByRef argument.
            vDetalles(10) = BitToPosicion(strBit, pos, vPos(10), False, dLongitud, 4)
            pos += vPos(10)
            vCampos(10) = dLongitud

            'Latitud
            Dim dLatitud As Double = 0
            vDetalles(11) = BitToPosicion(strBit, pos, vPos(11), True, dLatitud, 4)
            pos += vPos(11)
            vCampos(11) = dLatitud

            vCampos(12) = BitToInt(strBit, pos, vPos(12)) 'Internal voltaje
            pos += vPos(12)
            ' vCampos is a String array, so the raw count is converted for the multiplication. For
            ' example, a raw 240 gives 12.00 V after FormatNumber.
            vCampos(12) = vCampos(12) * 0.05
            vCampos(12) = FormatNumber(vCampos(12), 2)
            vDetalles(12) = "0.05– 36V  resolution 0.05V  AIS internal voltage (V)"

            vCampos(13) = BitToInt(strBit, pos, vPos(13)) 'Lantern Battery voltaje
            pos += vPos(13)
            vCampos(13) = vCampos(13) * 0.05
            vCampos(13) = FormatNumber(vCampos(13), 2)
            vDetalles(13) = "0.05– 36V  resolution 0.05V  Lantern Battery voltage (V)"

            vCampos(14) = BitToInt(strBit, pos, vPos(14)) 'Lantern Current
            pos += vPos(14)
            vCampos(14) = vCampos(14) * 0.05
            vCampos(14) = FormatNumber(vCampos(14), 2)
            vDetalles(14) = "0.05– 36A  resolution 0.05A  Lantern current (A)"

            vCampos(15) = BitToInt(strBit, pos, vPos(15)) 'Lantern temperature
            pos += vPos(15)
            ' Raw values below 120 are shifted by -20, so 45 becomes 25 ºC. Values from 120
            ' upward, including 1023, are kept unchanged.
            vCampos(15) = IIf(vCampos(15) < 120, Format(CSng(vCampos(15) - 20), "#0"), vCampos(15))
            ' This test sees the already shifted value, so only a raw value of 1023 yields the
            ' not-available text.
            vDetalles(15) = IIf(vCampos(15) = 1023, "   1023 = Not available (default)", "-20 A 99 ºC Internal temperature (ºC)")

            vCampos(16) = BitToInt(strBit, pos, vPos(16))
            pos += vPos(16)
            vCampos(16) = vCampos(16) * 0.05
            vCampos(16) = FormatNumber(vCampos(16), 2)
            vDetalles(16) = "0.05– 36A  resolution 0.1A  Instant Solar current (A)"

            vCampos(17) = BitToInt(strBit, pos, vPos(17)) 'Total Current
            pos += vPos(17)
            ' The total current uses a 0.2 step, so a raw 50 gives 10.0.
            vCampos(17) = vCampos(17) * 0.2
            vCampos(17) = FormatNumber(vCampos(17), 1)
            vDetalles(17) = "1– 200Ah/day resolution 0.2A Total  current  acumulated by day in Ah"

            vCampos(18) = BitToInt(strBit, pos, vPos(18))
            pos += vPos(18)
            vCampos(18) = vCampos(18) * 0.1
            vCampos(18) = FormatNumber(vCampos(18), 1)
            vDetalles(18) = "0.1– 99.0  resolution 0.1"

            vCampos(19) = BitToInt(strBit, pos, vPos(19)) 'Number of light flashes since last autonomous interrogation
            pos += vPos(19)
            vCampos(19) = FormatNumber(vCampos(19), 0)
            vDetalles(19) = "nº flash"

            Dim strTmp As String
            ' Three sub-fields are read at fixed offsets 0, 2 and 4 inside field 20 without moving
            ' pos. Field 20 is skipped as a whole afterwards, so vPos(20) must span at least these
            ' five bits.
            strTmp = BitToInt(strBit, pos, 2) 'Racon status
            vCampos(20) = "Racon status=" & strTmp & ", "
            vDetalles(20) = "Racon status="
            If strTmp = 0 Then vDetalles(20) &= "no RACON installed, "
            If strTmp = 1 Then vDetalles(20) &= "RACON Not monitored, "
            If strTmp = 2 Then vDetalles(20) &= "RACON operational, "
            If strTmp = 3 Then vDetalles(20) &= "RACON Error, "

            strTmp = BitToInt(strBit, pos + 2, 2) 'Light status
            vCampos(20) &= "Light status=" & strTmp & ", "
            vDetalles(20) &= "Light status="
            If strTmp = 0 Then vDetalles(20) &= "no light or no monitoring, "
            If strTmp = 1 Then vDetalles(20) &= "Light ON, "
            If strTmp = 2 Then vDetalles(20) &= "Light OFF, "
            If strTmp = 3 Then vDetalles(20) &= "Light ERROR, "

            strTmp = BitToInt(strBit, pos + 4, 1) 'Health status
            vCampos(20) &= "Health status=" & strTmp & ""
            vDetalles(20) &= "Health status="
            If strTmp = 0 Then vDetalles(20) &= "Good Health"
            If strTmp = 1 Then vDetalles(20) &= "Alarm"

            ' This advance by the full field width happens only after all three sub-statuses have
            ' been read relative to the same pos.
            pos += vPos(20) 'Racon Light Health status

            ' Each of the first eight characters is one alarm flag, tested against "1". A width
            ' below eight throws on the index and lands in the Catch.
            Dim vAlarma_General() As Char = strBit.Substring(pos, vPos(21)).ToCharArray
            vCampos(21) = strBit.Substring(pos, vPos(21))
            vDetalles(21) = ""
            vDetalles(21) &= IIf(vAlarma_General(0) = "1", "Low Battery alarm, ", "")
            vDetalles(21) &= IIf(vAlarma_General(1) = "1", "Low current Lantern Alarm, ", "")
            vDetalles(21) &= IIf(vAlarma_General(2) = "1", "High current Lantern Alarm, ", "")
            vDetalles(21) &= IIf(vAlarma_General(3) = "1", "GPS Alarm. ( Low signal Or GPS Not reply), ", "")
            vDetalles(21) &= IIf(vAlarma_General(4) = "1", "Photocell alarm  >24h Not  ON/OFF, ", "")
            vDetalles(21) &= IIf(vAlarma_General(5) = "1", "Overtemperature alarm, ", "")
            vDetalles(21) &= IIf(vAlarma_General(6) = "1", "Night/day by remote control Not  by Photocell, ", "")
            vDetalles(21) &= IIf(vAlarma_General(7) = "1", "Night, ", "")

            ' This drops the trailing ", ", so "Night, " becomes "Night". An empty string, when no
            ' alarm bit is set, is left as is.
            If vDetalles(21).Length > 3 Then vDetalles(21) = Mid(vDetalles(21), 1, vDetalles(21).Length - 2)
            pos += vPos(21) 'Bit-Field Alarma General


            Dim vComando_Remoto() As Char = strBit.Substring(pos, vPos(22)).ToCharArray
            vCampos(22) = strBit.Substring(pos, vPos(22))
            ' The first bit selects the prefix and the second the outcome, so "10" reads
            ' "TELECOMMAND: OK" and "01" reads "Status: FAIL".
            vDetalles(22) = IIf(vComando_Remoto(0) = "1", "TELECOMMAND: ", "Status: ")
            vDetalles(22) &= IIf(vComando_Remoto(1) = "1", "FAIL", "OK")
            pos += vPos(22)

            vCampos(23) = BitToInt(strBit, pos, vPos(23)) 'Remote comand
            vDetalles(23) = "1–64   Remote comand Index number"
            pos += vPos(23)

            vCampos(24) = BitToInt(strBit, pos, vPos(24)) 'Racon Light Night/day status
            vDetalles(24) = "0=On position, 1=Off position"
            pos += vPos(24)

            Dim strDatoMeteoActivo() As Char = strBit.Substring(pos, vPos(25)).ToCharArray
            ' The raw bit text is kept as the field value rather than an integer.
            vCampos(25) = strBit.Substring(pos, vPos(25))
            vDetalles(25) = IIf(strDatoMeteoActivo = "1", "YES", "NO")
            pos += vPos(25) 'Dato meteorológico activo

            Dim strRaconLightTemp() As Char = strBit.Substring(pos, vPos(26)).ToCharArray
            vCampos(26) = strBit.Substring(pos, vPos(26))
            vDetalles(26) = IIf(strRaconLightTemp = "1", "YES", "NO")
            pos += vPos(26) 'Racon Light Temperature

            ' Every field is flagged valid, whatever was decoded.
            For n As Integer = 0 To vValido.Length - 1
                vValido(n) = True
            Next

            Incluir_Nombre(vTextos, vCampos, vDetalles, vCampos(2), 3, Nothing)
            ' The total bit length is passed so that the NMEA processing can report the payload
            ' size.
            Procesar_Trama_NMEA(strNMEA, vTextos, vCampos, vDetalles, strBit.Length)
            ' The final False and strTipoMSG label the window for this message type.
            Abrir_Ventana_Detalles(nFila, vTextos, vCampos, vDetalles, vValido, AbrirVentana, strTipoMSG, False)
            Return ""

        Catch ex As Exception
            ' With a window requested, the error is shown to the user and the function falls
            ' through to return an empty string. Otherwise, the message itself is returned to the
            ' caller.
            If AbrirVentana = True Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
        End Try
        ' This line is reached only after the message box has been shown in the Catch.
        Return ""
    End Function
End Module
End Namespace
