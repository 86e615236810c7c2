' Decodes the binary payload of an AIS message 6 in the TelsaRex aids-to-navigation monitoring
' layout (DAC 1, FI 50, SID 4) into parallel arrays of raw values and readable meanings, then
' passes them to shared helpers for naming, NMEA handling and the details window. Fields are read
' in strict sequence: nIni is a running bit offset, advanced by each field width taken from vPos,
' so the order of vPos must match the order of fields in the payload. Any exception is caught,
' then either shown in a message box or returned as text.
Imports System

Imports System.Math

Namespace BraviZa
Partial Module ModTramaAIS

    ''' <summary>
    ''' Returns "" on success and also after an error shown in a message box; returns the exception
    ''' text only when AbrirVentana is False. Widths come from vPos, so the caller must supply at
    ''' least 39 entries, one per field index 0 to 38.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID4(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String

        Try
            Dim nBits As Integer = 402
            ' Pads a short payload with zeros to 402 bits so the fixed-offset Substring reads
            ' further down stay inside the string; a longer payload is left unchanged. strBit is
            ' ByVal, so the caller's string is not altered.
            strBit = strBit.PadRight(nBits, "0")

            Dim CabeceraVentana As String = "MESSAGE 6 TELSAREX"
            ' Arrays are reference types, so vTextos is the caller's own array, not a copy, and
            ' any change made through it is visible to the caller.
            Dim vTextos() As String = vTextosIn

            ' Each field index k uses slot k in vValor, vSignificado and vAplicar, all sized from
            ' vPos so the three stay aligned.
            Dim vValor(vPos.Length - 1) As String
            Dim vSignificado(vPos.Length - 1) As String
            Dim vAplicar(vPos.Length - 1) As Boolean

            Dim nIni As Integer = 0

            vValor(0) = BitToInt(strBit, nIni, vPos(0))
            nIni += vPos(0)

            vSignificado(0) = "(DAC1, FI50, SID4) / TelsaRex Format for AIS Aids to Navigation Monitoring Message"

            'Repeticiones    
            vValor(1) = BitToInt(strBit, nIni, vPos(1))
            nIni += vPos(1)

            ' A repeat indicator of 3 reads as "Do not repeat"; any other value, 0 to 2, reads as
            ' "Repeatable".
            vSignificado(1) = IIf(vValor(1) = 3, "Do not repeat", "Repeatable")

            'ID
            vValor(2) = BitToInt(strBit, nIni, vPos(2))
            nIni += vPos(2)

            ' Zero-pads the identifier to nine digits, e.g. 2241234 becomes "002241234"; this
            ' padded text is the key passed to Incluir_Nombre later.
            vValor(2) = vValor(2).ToString.PadLeft(9, "0")

            'Designated Area Code
            vValor(3) = BitToInt(strBit, nIni, vPos(3))
            nIni += vPos(3)

            'Functional ID
            vValor(4) = BitToInt(strBit, nIni, vPos(4))
            nIni += vPos(4)

            'Message retransmit flag
            vValor(5) = BitToInt(strBit, nIni, vPos(5))
            nIni += vPos(5)

            vSignificado(5) = IIf(vValor(5) = 0, " no retransmit (default)", "retransmitted")

            vValor(6) = BitToInt(strBit, nIni, vPos(6))
            nIni += vPos(6)

            vValor(7) = BitToInt(strBit, nIni, vPos(7))
            nIni += vPos(7)

            vValor(8) = BitToInt(strBit, nIni, vPos(8))
            nIni += vPos(8)

            'Station subfunction identifier                
            vValor(9) = BitToInt(strBit, nIni, vPos(9))
            nIni += vPos(9)

            vSignificado(9) = "SID=4 => MF20 Circuit"

            'Reserved field(MF20 Circuit)
            vValor(10) = BitToInt(strBit, nIni, vPos(10))
            nIni += vPos(10)

            vSignificado(10) = ""

            'Reserved field(MF20 Circuit)
            vValor(11) = BitToInt(strBit, nIni, vPos(11))
            nIni += vPos(11)

            vSignificado(11) = ""

            'Transmitter Longitude
            Dim aux = 0.0
            ' The meaning text is the return value and the numeric coordinate is read from aux
            ' afterwards; aux is reset to 0.0 before each coordinate. The Boolean is False here
            ' for longitude and True below for latitude.
            vSignificado(12) = BitToPosicion(strBit, nIni, vPos(12), False, aux, 4)
            nIni += vPos(12)
            vValor(12) = aux

            ' A longitude of ±181 replaces the formatted text with the "not available" note, as
            ' ±91 does for latitude below.
            vSignificado(12) = IIf(vValor(12) = 181 Or vValor(12) = -181, " 181 = Not available (default)", vSignificado(12))

            'Transmitter Latitude
            aux = 0.0
            vSignificado(13) = BitToPosicion(strBit, nIni, vPos(13), True, aux, 4)
            nIni += vPos(13)
            vValor(13) = aux

            vSignificado(13) = IIf(vValor(13) = 91 Or vValor(13) = -91, "   91 = Not available (default)", vSignificado(13))

            vValor(14) = BitToInt(strBit, nIni, vPos(14))
            nIni += vPos(14)

            vValor(15) = BitToInt(strBit, nIni, vPos(15))
            nIni += vPos(15)

            vValor(16) = BitToInt(strBit, nIni, vPos(16))
            nIni += vPos(16)

            vValor(17) = BitToInt(strBit, nIni, vPos(17))
            nIni += vPos(17)

            vValor(18) = BitToInt(strBit, nIni, vPos(18))
            nIni += vPos(18)

            vValor(19) = BitToInt(strBit, nIni, vPos(19))
            nIni += vPos(19)
            ' Raw steps are 0.05 V, e.g. raw 240 gives 12 and is stored as the text "12.00"; the
            ' value is kept as formatted text, not as a number.
            vValor(19) = vValor(19) * 0.05
            vValor(19) = FormatNumber(vValor(19), 2)
            vSignificado(19) = "0.05– 36V  resolution 0.05V  AIS internal voltage (V)"

            vValor(20) = BitToInt(strBit, nIni, vPos(20))
            nIni += vPos(20)
            ' Raw units are hundredths, e.g. raw 1250 becomes "12.50"; the lantern and LED
            ' currents below use the same scaling.
            vValor(20) = vValor(20) / 100
            vValor(20) = FormatNumber(vValor(20), 2)
            vSignificado(20) = "(V) Lantern Battery voltage"

            vValor(21) = BitToInt(strBit, nIni, vPos(21))
            nIni += vPos(21)
            vValor(21) = vValor(21) / 100
            vValor(21) = FormatNumber(vValor(21), 2)
            vSignificado(21) = "(A) Lantern current."

            vValor(22) = BitToInt(strBit, nIni, vPos(22))
            nIni += vPos(22)
            vValor(22) = vValor(22) / 100
            vValor(22) = FormatNumber(vValor(22), 2)
            vSignificado(22) = "(A) Current in Leds group nº1"

            vValor(23) = BitToInt(strBit, nIni, vPos(23))
            nIni += vPos(23)
            vValor(23) = vValor(23) / 100
            vValor(23) = FormatNumber(vValor(23), 2)
            vSignificado(23) = "(A) Current in Leds group nº2"

            vValor(24) = BitToInt(strBit, nIni, vPos(24))
            nIni += vPos(24)
            vValor(24) = vValor(24) / 100
            vValor(24) = FormatNumber(vValor(24), 2)
            vSignificado(24) = "(A) Current in Leds group nº3"

            vValor(25) = BitToInt(strBit, nIni, vPos(25))
            nIni += vPos(25)
            vValor(25) = vValor(25) / 100
            vValor(25) = FormatNumber(vValor(25), 2)
            vSignificado(25) = "(A) Current in Leds group nº4"

            vValor(26) = BitToInt(strBit, nIni, vPos(26))
            nIni += vPos(26)
            vValor(26) = vValor(26) / 100
            vValor(26) = FormatNumber(vValor(26), 2)
            vSignificado(26) = "(A) Instant Solar current"

            vValor(27) = BitToInt(strBit, nIni, vPos(27))
            nIni += vPos(27)
            ' Divides by 1000 and keeps one decimal, e.g. raw 12345 gives 12.345, shown as "12.3".
            vValor(27) = vValor(27) / 1000
            vValor(27) = FormatNumber(vValor(27), 1)
            vSignificado(27) = "Ah/day Total  current  acumulated by day in Ah"

            vValor(28) = BitToInt(strBit, nIni, vPos(28))
            nIni += vPos(28)
            ' Steps of 0.1, e.g. raw 125 becomes "12.5".
            vValor(28) = vValor(28) * 0.1
            vValor(28) = FormatNumber(vValor(28), 1)
            vSignificado(28) = "0.1– 99.0  resolution 0.1"

            vValor(29) = BitToInt(strBit, nIni, vPos(29))
            nIni += vPos(29)
            vSignificado(29) = "FLASH CODE NUMBER"

            vValor(30) = BitToInt(strBit, nIni, vPos(30))
            nIni += vPos(30)
            vSignificado(30) = "Range in Nautical milles"


            ' Field 31 packs three sub-fields read at fixed offsets nIni, nIni+2 and nIni+4 (2 + 2
            ' + 1 bits) without moving nIni; only after all three does nIni advance by vPos(31).
            ' Example bits 10 01 0 give RACON operational, Light ON, Good Health.
            Dim txt As String = BitToInt(strBit, nIni, 2)
            vValor(31) = "Racon status=" & txt & ", "
            vSignificado(31) = "Racon status="
            If txt = 0 Then vSignificado(31) += "no RACON installed, "
            If txt = 1 Then vSignificado(31) += "RACON Not monitored, "
            If txt = 2 Then vSignificado(31) += "RACON operational, "
            If txt = 3 Then vSignificado(31) += "RACON Error, "

            txt = BitToInt(strBit, nIni + 2, 2)
            vValor(31) += "Light status=" & txt & ", "
            vSignificado(31) += "Light status="
            If txt = 0 Then vSignificado(31) += "no light or no monitoring, "
            If txt = 1 Then vSignificado(31) += "Light ON, "
            If txt = 2 Then vSignificado(31) += "Light OFF, "
            If txt = 3 Then vSignificado(31) += "Light ERROR, "

            txt = BitToInt(strBit, nIni + 4, 1)
            vValor(31) += "Health status=" & txt & ""
            vSignificado(31) += "Health status="
            If txt = 0 Then vSignificado(31) += "Good Health"
            If txt = 1 Then vSignificado(31) += "Alarm"

            nIni += vPos(31)

            ' Kept as the raw bit string rather than an integer so each flag can be tested on its
            ' own.
            vValor(32) = strBit.Substring(nIni, vPos(32))

            vSignificado(32) = ""
            Dim cad As Char() = New Char() {}
            ' Reversing makes cad(0) the last bit of the field, so flags are indexed from the
            ' low-order end; the field must be at least 14 bits wide or cad(13) raises an error
            ' that the Catch handles.
            cad = StrReverse(vValor(32)).ToCharArray

            'Status 2                
            vSignificado(32) &= IIf(cad(0) = "1", "Photocell alarm  >24h not  ON/OFF, ", "")
            vSignificado(32) &= IIf(cad(1) = "1", "Off position Alarm., ", "")
            vSignificado(32) &= IIf(cad(2) = "1", "GPS Alarm, ", "")
            vSignificado(32) &= IIf(cad(3) = "1", "Overcomsupmtion alarm, ", "")
            vSignificado(32) &= IIf(cad(4) = "1", "LED alarm, ", "")
            vSignificado(32) &= IIf(cad(5) = "1", "Low battery Alarm, ", "")
            vSignificado(32) &= IIf(cad(6) = "1", "Maintenance Alarm, ", "")
            vSignificado(32) &= IIf(cad(7) = "1", "RTC alarm, ", "")
            vSignificado(32) &= IIf(cad(8) = "1", "Secondary microprocesor alarm., ", "")
            vSignificado(32) &= IIf(cad(9) = "1", "Bluethoot alarm, ", "")
            vSignificado(32) &= IIf(cad(10) = "1", "Remote control circuit alarm, ", "")
            vSignificado(32) &= IIf(cad(11) = "1", "Light impact alarm, ", "")
            vSignificado(32) &= IIf(cad(12) = "1", "High impact alarm, ", "")
            vSignificado(32) &= IIf(cad(13) = "1", "Flash code alarm, ", "")

            ' Removes the trailing ", " when at least one flag was added; with no flags set the
            ' text stays empty.
            If vSignificado(32).Length > 3 Then vSignificado(32) = Mid(vSignificado(32), 1, vSignificado(32).Length - 2)

            nIni += vPos(32)

            vValor(33) = strBit.Substring(nIni, vPos(33))
            vSignificado(33) = ""

            ' Only bits 3 to 9 of field 33 are read; bits 0 to 2 keep their raw form in vValor(33)
            ' with no meaning text. Each one-character substring is compared with the number 1
            ' through implicit conversion.
            If strBit.Substring(nIni + 3, 1) = 1 Then
                vSignificado(33) += "  MF20 External digital input 2, "
            Else
                vSignificado(33) += "  MF20 External digital input 2: NO, "
            End If
            If strBit.Substring(nIni + 4, 1) = 1 Then
                vSignificado(33) += "  MF20 External digital input 1: SI, "
            Else
                vSignificado(33) += "  MF20 External digital input 1: NO, "
            End If

            If strBit.Substring(nIni + 5, 1) = 1 Then
                vSignificado(33) += "  24 Horas mode: Enable, "
            Else
                vSignificado(33) += "  24 Horas mode: Disable, "
            End If

            If strBit.Substring(nIni + 6, 1) = 1 Then
                vSignificado(33) += "  Standby mode: Enable, "
            Else
                vSignificado(33) += "  Standby mode: Disable, "
            End If

            If strBit.Substring(nIni + 7, 1) = 1 Then
                vSignificado(33) += "  Remote control mode: Telecomand, "
            Else
                vSignificado(33) += "  Remote control mode: Monitoring only, "
            End If

            If strBit.Substring(nIni + 8, 1) = 1 Then
                vSignificado(33) += "  Night/day mode by remote control: SI, "
            Else
                vSignificado(33) += "  Night/day mode by remote control: NO, "
            End If

            If strBit.Substring(nIni + 9, 1) = 1 Then
                vSignificado(33) += "  Night mode"
            Else
                vSignificado(33) += "  Day mode"
            End If

            nIni += vPos(33)

            'Status                
            vValor(34) = strBit.Substring(nIni, vPos(34))
            nIni += vPos(34)
            vSignificado(34) = ""

            'Dependiente de la Marca del Dispositivo
            vValor(35) = strBit.Substring(nIni, vPos(35))
            ' The first two bits of field 35 choose the message kind and the third bit gives the
            ' write result; += on the unassigned array slot starts from an empty string.
            Select Case BitToInt(strBit, nIni + 0, 2)
                Case 0 : vSignificado(35) += "  Status, " & vbCrLf
                Case 1 : vSignificado(35) += "  Telecomand, " & vbCrLf
                Case 2 : vSignificado(35) += "  Reserved, " & vbCrLf
                Case 3 : vSignificado(35) += "  Unknown, " & vbCrLf
            End Select

            If strBit.Substring(nIni + 2, 1) = 1 Then
                vSignificado(35) += "  Write correct" & vbCrLf
            Else
                vSignificado(35) += "  Write Error" & vbCrLf
            End If

            nIni += vPos(35)

            ' Telecommand identifier, stored as read with no scaling.
            vValor(36) = BitToInt(strBit, nIni, vPos(36))
            nIni += vPos(36)
            vSignificado(36) = "1–254  Telecommands identification"


            vValor(37) = BitToInt(strBit, nIni, vPos(37))
            nIni += vPos(37)
            vSignificado(37) = "0=On position, 1=Off position"


            vValor(38) = BitToInt(strBit, nIni, vPos(38))
            nIni += vPos(38)
            vSignificado(38) = "0 => AIALA     1 => CEVNI"

            Dim i As Integer

            ' Every field is marked for display.
            For i = 0 To vAplicar.Length - 1
                vAplicar(i) = True
            Next


            ' Called only after all arrays are filled; the padded identifier and the value 3 are
            ' passed for the name lookup. The window call comes last and receives AbrirVentana, so
            ' that flag decides whether a window opens.
            Incluir_Nombre(vTextos, vValor, vSignificado, vValor(2), 3, Nothing)
            ' strBit.Length here is the padded length, at least 402.
            Procesar_Trama_NMEA(strNMEA, vTextos, vValor, vSignificado, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vValor, vSignificado, vAplicar, AbrirVentana, CabeceraVentana, False)


            Return ""
        Catch ex As Exception
            ' With a window requested, the error goes to a message box and execution falls through
            ' to the final Return ""; otherwise the message text is returned to the caller.
            If AbrirVentana = True Then MsgBox(ex.Message, MsgBoxStyle.Critical)
            If AbrirVentana = False Then Return ex.Message
        End Try

        Return ""
    End Function


End Module
End Namespace
