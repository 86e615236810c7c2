Namespace BraviZa
Partial Module ModTramaAIS

    '*******************************************************************************************
    'Tipo=6	
    'Message  type 6, AIS Aids to Navigation Monitoring Application Message
    'Message ID uses DAC=1, FI=50, SID=5 TelsaRex Format for AIS Aids to Navigation Monitoring Message
    '(DAC1, FI50, SID5) / TelsaRex Format for AIS Aids to Navigation Monitoring Message
    '*******************************************************************************************

    Private Function ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID5(ByVal nFila As Integer,
                                                             ByVal Tipo As Integer,
                                                             ByVal strNMEA As String,
                                                             ByVal strBit As String,
                                                             ByVal vTextosIn() As String,
                                                             ByVal vPos() As String,
                                                             ByVal AbrirVentana As Boolean) As String

        ' Any exception in the decoding ends here. With a window open, the message is shown and
        ' the function returns "". Without one, the message text is returned, so "" means success
        ' only when AbrirVentana is False.
        Try

            Dim nMaxBits As Integer = 357
            ' Zero padding to 357 bits keeps Substring and BitToInt inside the string when a short
            ' sentence arrives. Fields past the received data then decode as raw 0. For example, a
            ' missing temperature field shows -30 ºC rather than failing.
            strBit = strBit.PadRight(nMaxBits, "0")

            Dim strTitulo As String = "MESSAGE 6 TELSAREX"
            ' Arrays are reference types, so vTextos is the caller's array, not a copy. Changes
            ' made through it are visible to the caller.
            Dim vTextos() As String = vTextosIn 'Pasamos los textos del tipo en un array para trabajar
            ' All three arrays are sized from vPos. Indexes 0 to 34 are used below, so vPos needs
            ' at least 35 entries, each a numeric bit count.
            Dim vValor(vPos.Length - 1) As String 'Almacena el valor numerico en formato texto
            Dim vDetalle(vPos.Length - 1) As String 'Almacena la descripcion del valor numerico en formato texto
            Dim vMostrarFila(vPos.Length - 1) As Boolean 'Almacena si se muestra o no la fila

            Dim nIniPos As Integer = 0  'Posicion del bit de inicio

            'El modo de direccionamiento (mode) / 0=IAMSI, 1=Virtual AtoN MMSI
            vValor(0) = BitToInt(strBit, nIniPos, vPos(0)) 'Devuelve un valor numerico de la cadena de bit indicada
            ' nIniPos is a running cursor. Each field consumes vPos(i) bits in the order read, so
            ' reordering or skipping any step shifts every later field.
            nIniPos = nIniPos + vPos(0) 'Actualizamos la posicion del siguiente bit
            vDetalle(0) = "(DAC1, FI50, SID5) / TelsaRex Format for AIS Aids to Navigation Monitoring Message"

            'Retransmision (Rpt Inicator) / 0=repetible, 3= no repetible
            'Señal emitida por una ayuda liberada que debe retransmitirse hasta que se incluya en un mensaje 21 del radar
            vValor(1) = BitToInt(strBit, nIniPos, vPos(1))
            nIniPos = nIniPos + vPos(1)
            ' Only a raw value of 3 gives "Do not repeat". Raw 0, 1 and 2 all show as repeatable.
            vDetalle(1) = IIf(Val(vValor(1)) = 3, "Do not repeat", "Repeatable") 'Si vValor(x)=true => IIf = Valor1,en caso contrario => valor2

            'Si el IAMSI de la ayuda generando información de estado.
            vValor(2) = BitToInt(strBit, nIniPos, CInt(vPos(2)))
            nIniPos = nIniPos + vPos(2)
            ' The MMSI is shown as nine digits, e.g. 2570123 becomes "002570123". The same padded
            ' string is used for the name lookup below.
            vValor(2) = vValor(2).ToString.PadLeft(9, "0")

            'Tipo de ayuda para la navegación desde la tabla 3

            vValor(3) = BitToInt(strBit, nIniPos, vPos(3))
            nIniPos = nIniPos + vPos(3)

            'El status bandera de una ayuda para la navegación decodificado normalmente.En esta aplicación el MMB02 Status flag:
            '0 = System in alarm status
            '1 = Mosfet circuit alarm

            vValor(4) = BitToInt(strBit, nIniPos, vPos(4))
            nIniPos = nIniPos + vPos(4)

            'Virtual Cn Flag/ 0=no necesario enviar mensaje21, 1=es necesario retransmitir mensaje 21 a proxima anunciacion.
            vValor(5) = BitToInt(strBit, nIniPos, vPos(5))
            nIniPos = nIniPos + vPos(5)
            ' Only raw 0 means no retransmission. Any other value reads as retransmitted.
            vDetalle(5) = IIf(Val(vValor(5)) = 0, " no retransmit (default)", "retransmitted")

            'Supresión de estado Cn Flag/ 0=No se esta suprimiendo el estado, 1=Esta suprimiendo el estado
            vValor(6) = BitToInt(strBit, nIniPos, vPos(6))
            nIniPos = nIniPos + vPos(6)

            'Name extension Flag / 0=Name entero, 1= Extension del name presente
            vValor(7) = BitToInt(strBit, nIniPos, vPos(7))
            nIniPos = nIniPos + vPos(7)

            'RAIM flag RAIM flag, 0=RAIM not in use (default), 1= RAIM in use
            vValor(8) = BitToInt(strBit, nIniPos, vPos(8))
            nIniPos = nIniPos + vPos(8)

            'Numero de serie (identificador) desde la tabala 4 Asignación de código SID
            vValor(9) = BitToInt(strBit, nIniPos, vPos(9))
            nIniPos = nIniPos + vPos(9)
            vDetalle(9) = "SID=5 => MMB02 Circuit"

            Dim dPosicion As Double = 0

            'Longitud sin desviación longitud de 181 ° (= no disponible = predeterminado)
            vDetalle(10) = BitToPosicion(strBit, nIniPos, vPos(10), False, dPosicion, 4)
            nIniPos = nIniPos + vPos(10)
            vValor(10) = dPosicion
            ' ±181 is the not-available marker. It replaces the normal description and leaves the
            ' value as it is.
            vDetalle(10) = IIf(Val(vValor(10)) = 181 Or Val(vValor(10)) = -181, " 181 = Not available (default)", vDetalle(10))


            'latitud sin desviación de rango entre 91 ° (no disponible = predeterminado) 
            dPosicion = 0
            vDetalle(11) = BitToPosicion(strBit, nIniPos, vPos(11), True, dPosicion, 4)
            nIniPos = nIniPos + vPos(11)
            vValor(11) = dPosicion
            ' ±91 is the not-available marker for latitude.
            vDetalle(11) = IIf(Val(vValor(11)) = 91 Or Val(vValor(11)) = -91, "   91 = Not available (default)", vDetalle(11))

            'MMB02 Battery voltage V AIS internal voltage
            'range from 0 to 36V  resolution 0.05V
            vValor(12) = BitToInt(strBit, nIniPos, vPos(12))
            nIniPos = nIniPos + vPos(12)
            ' Raw count times 0.05, e.g. raw 250 gives 12.50 V. The same scaling applies to fields
            ' 13 to 20.
            vValor(12) = Val(vValor(12)) * 0.05
            ' FormatNumber follows the regional settings, so the decimal separator may be a comma.
            vValor(12) = FormatNumber(vValor(12), 2)
            vDetalle(12) = "0.05– 36V  resolution 0.05V  AIS internal voltage (V)"


            'MMB02 Battery voltage V
            'range from 0 to 36V  resolution 0.05V
            vValor(13) = BitToInt(strBit, nIniPos, vPos(13))
            nIniPos = nIniPos + vPos(13)
            vValor(13) = Val(vValor(13)) * 0.05
            vValor(13) = FormatNumber(vValor(13), 2)
            vDetalle(13) = "0.05– 36V  resolution 0.05V  MMB02 Battery voltage (V)"


            'MMB02 AN1 Analogue input
            'range from 0 to 36A resolution 0.05A
            vValor(14) = BitToInt(strBit, nIniPos, vPos(14))
            nIniPos = nIniPos + vPos(14)
            vValor(14) = Val(vValor(14)) * 0.05
            vValor(14) = FormatNumber(vValor(14), 2)
            vDetalle(14) = "0.05– 36A AN1, resolution 0.05A"


            'MMB02 AN2 Analogue input
            'range from 0 to 36A resolution 0.05A
            vValor(15) = BitToInt(strBit, nIniPos, vPos(15))
            nIniPos = nIniPos + vPos(15)
            vValor(15) = Val(vValor(15)) * 0.05
            vValor(15) = FormatNumber(vValor(15), 2)
            vDetalle(15) = "0.05– 36A AN2, resolution 0.05A"

            'MMB02 AN3 Analogue input
            'range from 0 to 36A resolution 0.05A
            vValor(16) = BitToInt(strBit, nIniPos, vPos(16))
            nIniPos = nIniPos + vPos(16)
            vValor(16) = Val(vValor(16)) * 0.05
            vValor(16) = FormatNumber(vValor(16), 2)
            vDetalle(16) = "0.05– 36A AN3, resolution 0.05A"

            'MMB02 AN4 Analogue input
            'range from 0 to 36A resolution 0.05A
            vValor(17) = BitToInt(strBit, nIniPos, vPos(17))
            nIniPos = nIniPos + vPos(17)
            vValor(17) = Val(vValor(17)) * 0.05
            vValor(17) = FormatNumber(vValor(17), 2)
            vDetalle(17) = "0.05– 36A AN4, resolution 0.05A"

            'MMB02 AN5 Analogue input
            'range from 0 to 36A resolution 0.05A
            vValor(18) = BitToInt(strBit, nIniPos, vPos(18))
            nIniPos = nIniPos + vPos(18)
            vValor(18) = Val(vValor(18)) * 0.05
            vValor(18) = FormatNumber(vValor(18), 2)
            vDetalle(18) = "0.05– 36A AN5, resolution 0.05A"


            'MMB02 AN6 Analogue input
            'range from 0 to 36A resolution 0.05A
            vValor(19) = BitToInt(strBit, nIniPos, vPos(19))
            nIniPos = nIniPos + vPos(19)
            vValor(19) = Val(vValor(19)) * 0.05
            vValor(19) = FormatNumber(vValor(19), 2)
            vDetalle(19) = "0.05– 36A AN6, resolution 0.05A"

            'Current in the MMB02 power sensor
            'range from 0 to 36A resolution 0.05A
            vValor(20) = BitToInt(strBit, nIniPos, vPos(20))
            nIniPos = nIniPos + vPos(20)
            vValor(20) = Val(vValor(20)) * 0.05
            vValor(20) = FormatNumber(vValor(20), 2)
            vDetalle(20) = "0.05– 36A  Current in power sensor, resolution 0.05A"

            'Relative humidity in % (if HX21 sensor exists)
            'range from 0 to 99.0 resolution 0.1
            vValor(21) = BitToInt(strBit, nIniPos, vPos(21))
            nIniPos = nIniPos + vPos(21)
            ' Raw count times 0.1, e.g. raw 455 gives 45.5 %.
            vValor(21) = Val(vValor(21)) * 0.1
            vValor(21) = FormatNumber(vValor(21), 1)
            vDetalle(21) = "0.1– 99.0  resolution 0.1"


            'Instantaneous beacon current
            'range from 0 to 100A resolution 0.1A
            vValor(22) = BitToInt(strBit, nIniPos, vPos(22))
            nIniPos = nIniPos + vPos(22)
            ' Resolution is 0.1 A but the value is shown with two decimals, e.g. raw 123 gives
            ' 12.30.
            vValor(22) = Val(vValor(22)) * 0.1
            vValor(22) = FormatNumber(vValor(22), 2)
            vDetalle(22) = "0.1– 100A  resolution 0.1A  Beacon current (A)"

            'Instantaneous solar panel current measured by MMB02
            'range from o to 100A resolution 0.1A
            vValor(23) = BitToInt(strBit, nIniPos, vPos(23))
            nIniPos = nIniPos + vPos(23)
            vValor(23) = Val(vValor(23)) * 0.1
            vValor(23) = FormatNumber(vValor(23), 2)
            vDetalle(23) = "0.1– 100A  resolution 0.1A  Instant Solar current (A)"

            'Total  current  acumulated by day in Ah
            'range from 1 to 1000Ah/day resolution 1A
            vValor(24) = BitToInt(strBit, nIniPos, vPos(24))
            nIniPos = nIniPos + vPos(24)
            vValor(24) = Val(vValor(24)) * 1
            vValor(24) = FormatNumber(vValor(24), 1)
            vDetalle(24) = "1–1000Ah/day resolution 1A Total  current  acumulated by day in Ah"

            'Internal temperature ºC
            'range from -30 to 70 resolution 1ºC
            vValor(25) = BitToInt(strBit, nIniPos, vPos(25))
            nIniPos = nIniPos + vPos(25)
            ' Offset of -30 with no scaling, e.g. raw 55 gives 25 ºC and raw 0 gives -30 ºC.
            vValor(25) = Format(CSng(Val(vValor(25)) - 30), "#0")
            vDetalle(25) = "-30 A 70 ºC Internal temperature (ºC)"

            'RPM of the power sensor rotor
            'range from 0 to 25.5RPM resolution 0.1RPM
            vValor(26) = BitToInt(strBit, nIniPos, vPos(26))
            nIniPos = nIniPos + vPos(26)
            ' Raw count times 0.1, e.g. raw 125 gives 12.5 RPM.
            vValor(26) = Val(vValor(26)) * 0.1
            vValor(26) = FormatNumber(vValor(26), 1)
            vDetalle(26) = "0.1– 25.5 RPM  (resolution 0.1 RPM)"

            ' Racon and light status / Racon and light status 
            ' 00 = no Racon installed / no light or no monitoring 
            ' Racon light status 
            ' 00 = no Racon installed / no light or no monitoring 
            ' 01 = Racon not monitored / light ON 
            ' 10 = Racon operational / light OFF 
            ' 11 = Racon error / light error 

            Dim Valor As String

            ' Field 27 is split at fixed offsets inside the field: racon at bits 0–1, light at 2–3
            ' and health at 4. nIniPos is not moved until all three are read, so vPos(27) must
            ' cover these 5 bits.
            Valor = BitToInt(strBit, nIniPos, 2)
            vValor(27) = "Racon status=" & Valor & ", "
            vDetalle(27) = "Racon status="

            If Val(Valor) = 0 Then
                vDetalle(27) = vDetalle(27) & "no RACON installed, "
            End If
            If Val(Valor) = 1 Then
                vDetalle(27) = vDetalle(27) & "RACON Not monitored, "
            End If
            If Val(Valor) = 2 Then
                vDetalle(27) = vDetalle(27) & "RACON operational, "
            End If
            If Val(Valor) = 3 Then
                vDetalle(27) = vDetalle(27) & "RACON Error, "
            End If

            ' A 2-bit read can only give 0 to 3, so exactly one of the four texts is always
            ' appended.
            Valor = BitToInt(strBit, nIniPos + 2, 2)
            vValor(27) = vValor(27) & "Light status=" & Valor & ", "
            vDetalle(27) = vDetalle(27) & "Light status="

            If Val(Valor) = 0 Then
                vDetalle(27) = vDetalle(27) & "no light or no monitoring, "
            End If
            If Val(Valor) = 1 Then
                vDetalle(27) = vDetalle(27) & "Light ON, "
            End If
            If Val(Valor) = 2 Then
                vDetalle(27) = vDetalle(27) & "Light OFF, "
            End If
            If Val(Valor) = 3 Then
                vDetalle(27) = vDetalle(27) & "Light ERROR, "
            End If

            Valor = BitToInt(strBit, nIniPos + 4, 1)
            ' Health is the last part, so no trailing separator is added.
            vValor(27) = vValor(27) & "Health status=" & Valor & ""
            vDetalle(27) = vDetalle(27) & "Health status="
            If Val(Valor) = 0 Then
                vDetalle(27) = vDetalle(27) & "Good Health"
            End If
            If Val(Valor) = 1 Then
                vDetalle(27) = vDetalle(27) & "Alarm"
            End If

            nIniPos = nIniPos + vPos(27)

            'MMB02 Digit input status:
            '0 = Unactivate input 
            '1 = Activated input 
            'bit0 = Digit input 1 
            'bit1 = Digit input 2 
            'bit2 = Digit input 3 
            'bit3 = Digit input 4 
            'bit4 = Digit input 5 
            'bit5 = Digit input 6 
            'bit6 = Digit input 7 
            'bit7 = Digit input 8
            '***************************************************************************
            vValor(28) = strBit.Substring(nIniPos, vPos(28))
            vDetalle(28) = ""
            Dim cBit As Char()

            ' Reversing the string puts the last transmitted bit at index 0. That makes cBit(n)
            ' equal to bitn of the register as listed above.
            cBit = StrReverse(vValor(28)).ToCharArray()

            ' Sixteen positions are read, so vPos(28) must be at least 16. A shorter field raises
            ' an index error, which ends the decoding through the Catch.
            For nPos As Integer = 0 To 15
                vDetalle(28) = vDetalle(28) & IIf(cBit(nPos) = "1", "ED" & (nPos + 1) & " Dig input-" & (nPos + 1) & ", ", "")
            Next

            ' Removes the final ", ". When no bit is set the text stays empty.
            If vDetalle(28).Length > 3 Then
                vDetalle(28) = Mid(vDetalle(28), 1, vDetalle(28).Length - 2)
            End If

            nIniPos = nIniPos + vPos(28)

            '    Beacon status register 
            '    Bit0 = Night Status 
            '    Bit1 = Low battery alarm 
            '    Bit2 = Overconsumption alarm 
            '    Bit3 = Low consumption alarm 
            '    Bit4 = Photocell alarm 
            '    Bit5 = Off position 
            '    Bit6 = Overtemperature alarm 
            vValor(29) = strBit.Substring(nIniPos, vPos(29))
            vDetalle(29) = ""
            cBit = New Char() {}
            cBit = StrReverse(vValor(29)).ToCharArray()
            ' Seven flags are read here, so vPos(29) must be at least 7.
            vDetalle(29) = vDetalle(29) & IIf(cBit(0) = "1", "Night Status, ", "")
            vDetalle(29) = vDetalle(29) & IIf(cBit(1) = "1", "Low battery alarm, ", "")
            vDetalle(29) = vDetalle(29) & IIf(cBit(2) = "1", "Overconsumption alarm, ", "")
            vDetalle(29) = vDetalle(29) & IIf(cBit(3) = "1", "Low consumption alarm, ", "")
            vDetalle(29) = vDetalle(29) & IIf(cBit(4) = "1", "Photocell alarm, ", "")
            vDetalle(29) = vDetalle(29) & IIf(cBit(5) = "1", "Off position, ", "")
            vDetalle(29) = vDetalle(29) & IIf(cBit(6) = "1", "Overtemperature alarm, ", "")
            If vDetalle(29).Length > 3 Then
                vDetalle(29) = Mid(vDetalle(29), 1, vDetalle(29).Length - 2)
            End If

            nIniPos = nIniPos + vPos(29)

            'STATUS 1 register
            '    bit0 = AN 1 Alarm 
            '    bit1 = AN 2 Alarm 
            '    bit2 = AN 3 Alarm 
            '    bit3 = AN 4 Alarm 
            '    bit4 = AN 5 Alarm 
            '    bit5 = AN 6 Alarm 
            '    bit6 = SP Alarm 
            '    bit7= INTERNAL AN alarm 
            vValor(30) = strBit.Substring(nIniPos, vPos(30))
            vDetalle(30) = ""
            cBit = New Char() {}
            cBit = StrReverse(vValor(30)).ToCharArray()
            ' Eight flags are read here, so vPos(30) must be at least 8.
            vDetalle(30) = vDetalle(30) & IIf(cBit(0) = "1", "AN 1 Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(1) = "1", "AN 2 Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(2) = "1", "AN 3 Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(3) = "1", "AN 4 Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(4) = "1", "AN 5 Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(5) = "1", "AN 6 Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(6) = "1", "SP Alarm, ", "")
            vDetalle(30) = vDetalle(30) & IIf(cBit(7) = "1", "INTERNAL AN alarm, ", "")
            If vDetalle(30).Length > 3 Then
                vDetalle(30) = Mid(vDetalle(30), 1, vDetalle(30).Length - 2)
            End If

            nIniPos = nIniPos + vPos(30)

            'STATUS 2 register
            '    bit0 = SD1 Dig output-1 
            '    bit1 = SD2 Dig output-2 
            '    bit2 = SD3 Dig output-3 
            '    bit3 = SD4 Dig output-4 
            '    bit4 = SD5 Dig output-5 
            '    bit5 = SD6 Dig output-6 
            '    bit6 = SD7 Dig output-7 
            '    bit7 = Form A 
            '    bit8 = Form B 
            '    bit9 = SP Power output SP Mosfet 
            vValor(31) = strBit.Substring(nIniPos, vPos(31))
            vDetalle(31) = ""
            cBit = New Char() {}
            cBit = StrReverse(vValor(31)).ToCharArray()

            ' Bits 0 to 6 are labelled SD1 to SD7 by position; bits 7 to 9 are handled separately,
            ' so vPos(31) must be at least 10.
            For nPos As Integer = 0 To 6
                vDetalle(31) = vDetalle(31) & IIf(cBit(nPos) = "1", "SD" & (nPos + 1) & " Dig output-" & (nPos + 1) & ", ", "")
            Next
            vDetalle(31) = vDetalle(31) & IIf(cBit(7) = "1", "Form A, ", "")
            vDetalle(31) = vDetalle(31) & IIf(cBit(8) = "1", "Form B, ", "")

            vDetalle(31) = vDetalle(31) & IIf(cBit(9) = "1", "SP Power output SP Mosfet , ", "")

            If vDetalle(31).Length > 3 Then
                vDetalle(31) = Mid(vDetalle(31), 1, vDetalle(31).Length - 2)
            End If

            nIniPos = nIniPos + vPos(31)

            'AR On/Off switch 0=On position, 1=Off position
            vValor(32) = BitToInt(strBit, nIniPos, vPos(32))
            vDetalle(32) = "0=On position, 1=Off position"
            nIniPos = nIniPos + vPos(32)

            '  StatusT0_0 
            '    bit0 = TELECOMMAND Bit 
            '    bit1 = FAIL Bit 
            vValor(33) = strBit.Substring(nIniPos, vPos(33))
            vDetalle(33) = ""
            cBit = New Char() {}
            cBit = StrReverse(vValor(33)).ToCharArray()
            ' Bit0 chooses the prefix and bit1 the FAIL/OK word, so vPos(33) must be at least 2.
            ' Both parts always add text, so there is no trailing comma to trim.
            vDetalle(33) = vDetalle(33) & IIf(cBit(0) = "1", "TELECOMMAND: ", "Status: ")
            vDetalle(33) = vDetalle(33) & IIf(cBit(1) = "1", "FAIL", "OK")
            nIniPos = nIniPos + vPos(33)

            'Remote comand Index number 
            'MMB02 Remote comand Index number 
            'range from 1 to 256
            vValor(34) = BitToInt(strBit, nIniPos, vPos(34))
            vDetalle(34) = "1–256   Remote comand Index number"
            nIniPos = nIniPos + vPos(34)

            ' Every row is shown, including fields that decoded as zero from padding.
            For Cont As Integer = 0 To vMostrarFila.Length - 1 'Inicializamos las filas a ocultar
                vMostrarFila(Cont) = True
            Next

            ' The nine-digit MMSI from field 2 is the key passed for the name.
            Call Incluir_Nombre(vTextos, vValor, vDetalle, vValor(2), 3, Nothing)

            ' strBit.Length is the padded length here, at least 357, not the received bit count.
            Call Procesar_Trama_NMEA(strNMEA, vTextos, vValor, vDetalle, strBit.Length) 'Procesamos los datos NMEA

            Call Abrir_Ventana_Detalles(nFila, vTextos, vValor, vDetalle, vMostrarFila, AbrirVentana, strTitulo, False)

            Return ""

        Catch ex As Exception
            If AbrirVentana Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
        End Try

        Return ""


    End Function

End Module
End Namespace
