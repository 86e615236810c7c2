' Decodes the bit string of an AIS message 6 carrying the TelsaRex aids-to-navigation monitoring
' payload (DAC1, FI50, SID3) into rows for display. A single cursor, Pos, walks strBit from left
' to right. Each field's width comes from the matching text entry of vPos, and each field fills
' one slot of the parallel arrays vTrad (decoded value) and vInfo (explanatory note). Numbers go
' through BitToInt and scaling, coordinates through BitToPosicion, and flag fields are read
' character by character. Once all 34 fields are filled, the arrays go to Incluir_Nombre, then
' Procesar_Trama_NMEA, then Abrir_Ventana_Detalles, in that order.
Namespace BraviZa
Partial Module ModTramaAIS

    ''' <summary>
    ''' On success the result stays the empty string set below. On any exception the message is
    ''' returned only when AbrirVentana is False; otherwise it is shown in a message box and "" is
    ''' returned. vPos must hold at least 34 widths written as integers.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID3(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        ProcesarTrama_MSG_06_TELSAREX_DAC1_FI50_SID3 = ""

        Try
            ' The length is taken before padding because the check near the end needs the length
            ' actually received.
            Dim LongitudTrama As Integer = strBit.Length
            Dim LongitudMensaje As Integer = 307
            ' PadRight only lengthens, so a longer string is left as is. A shorter frame reads
            ' zeros for its missing tail bits instead of failing in Substring.
            strBit = strBit.PadRight(LongitudMensaje, "0"c)


            Dim strTipoMensaje As String = "MESSAGE 6 TELSAREX"

            ' Array assignment copies the reference, so writes through vTextos land in the
            ' caller's vTextosIn.
            Dim vTextos() As String = vTextosIn
            ' The three arrays take their size from vPos, and indices up to 33 are written. With
            ' fewer entries an IndexOutOfRangeException is raised and ends in the Catch.
            Dim vTrad(vPos.Length - 1) As String
            Dim vInfo(vPos.Length - 1) As String
            Dim vOk(vPos.Length - 1) As Boolean

            Dim Pos As Integer = 0

            ' Every field follows the same pattern: read vPos(i) bits at Pos, then advance Pos by
            ' that width. Each field therefore starts at the sum of all earlier widths, so
            ' reordering or skipping a step shifts every later field.
            vTrad(0) = BitToInt(strBit, Pos, CInt(vPos(0)))
            Pos += CInt(vPos(0))
            vInfo(0) = "(DAC1, FI50, SID3) / TelsaRex Format for AIS Aids to Navigation Monitoring Message"

            vTrad(1) = BitToInt(strBit, Pos, CInt(vPos(1)))
            Pos += CInt(vPos(1))
            ' Only raw value 3 gives "Do not repeat"; 0, 1 and 2 all give "Repeatable".
            vInfo(1) = IIf(CDbl(vTrad(1)) = 3, "Do not repeat", "Repeatable")

            vTrad(2) = BitToInt(strBit, Pos, CInt(vPos(2)))
            Pos += CInt(vPos(2))
            ' Pads the identifier to nine digits, e.g. 2241234 becomes "002241234". This padded
            ' text is what Incluir_Nombre later receives.
            vTrad(2) = vTrad(2).ToString.PadLeft(9, "0")

            vTrad(3) = BitToInt(strBit, Pos, CInt(vPos(3)))
            Pos += CInt(vPos(3))

            vTrad(4) = BitToInt(strBit, Pos, CInt(vPos(4)))
            Pos += CInt(vPos(4))

            vTrad(5) = BitToInt(strBit, Pos, CInt(vPos(5)))
            Pos += CInt(vPos(5))
            vInfo(5) = IIf(CDbl(vTrad(5)) = 0, " no retransmit (default)", "retransmitted")


            vTrad(6) = BitToInt(strBit, Pos, CInt(vPos(6)))
            Pos += CInt(vPos(6))

            vTrad(7) = BitToInt(strBit, Pos, CInt(vPos(7)))
            Pos += CInt(vPos(7))

            vTrad(8) = BitToInt(strBit, Pos, CInt(vPos(8)))
            Pos += CInt(vPos(8))

            vTrad(9) = BitToInt(strBit, Pos, CInt(vPos(9)))
            Pos += CInt(vPos(9))
            vInfo(9) = "SID=3 => MF36 Circuit"

            Dim dLongitud As Double = 0
            ' The numeric coordinate comes back through dLongitud, and the returned text becomes the
            ' note.
            vInfo(10) = BitToPosicion(strBit, Pos, CInt(vPos(10)), False, dLongitud, 4)
            Pos += CInt(vPos(10))
            vTrad(10) = dLongitud

            Dim dLatitud As Double = 0
            vInfo(11) = BitToPosicion(strBit, Pos, CInt(vPos(11)), True, dLatitud, 4)
            Pos += CInt(vPos(11))
            vTrad(11) = dLatitud


            vTrad(12) = BitToInt(strBit, Pos, CInt(vPos(12)))
            Pos += CInt(vPos(12))
            ' vTrad holds strings, so the product relies on late-bound conversion of the text to a
            ' number, and FormatNumber turns the result back into text. Example: raw 240 gives 12
            ' and then "12.00" with two decimals.
            vTrad(12) = vTrad(12) * 0.05       ' RESOLUTION: 0.05/div
            vTrad(12) = FormatNumber(vTrad(12), 2)
            vInfo(12) = ("0.05– 36V  resolution 0.05V  AIS internal voltage (V)")


            vTrad(13) = BitToInt(strBit, Pos, CInt(vPos(13)))
            Pos += CInt(vPos(13))
            vTrad(13) = vTrad(13) * 0.05       ' RESOLUTION: 0.05/div
            vTrad(13) = FormatNumber(vTrad(13), 2)
            vInfo(13) = ("0.05– 36V  resolution 0.05V  Lantern Battery voltage (V)")

            vTrad(14) = BitToInt(strBit, Pos, CInt(vPos(14)))
            Pos += CInt(vPos(14))
            vTrad(14) = vTrad(14) * 0.05       ' RESOLUTION: 0.05/div
            vTrad(14) = FormatNumber(vTrad(14), 2)
            vInfo(14) = ("0.05– 36A  resolution 0.05A  Lantern current (A)")

            vTrad(15) = BitToInt(strBit, Pos, CInt(vPos(15)))
            Pos += CInt(vPos(15))
            ' Raw values below 120 are shifted by −20, so raw 45 shows "25" and raw 0 shows "-20".
            ' Raw values of 120 or more are kept unchanged, which lets the value 1023 reach the
            ' test on the next line.
            vTrad(15) = IIf(vTrad(15) < 120, Format(CSng(vTrad(15) - 20), "#0"), vTrad(15))
            ' The test runs on the converted value. A raw value below 120 always becomes something
            ' other than 1023 and gets the range note.
            vInfo(15) = IIf(vTrad(15) = 1023, "   1023 = Not available (default)", "-20 A 99 ºC Internal temperature (ºC)")

            vTrad(16) = BitToInt(strBit, Pos, CInt(vPos(16)))
            Pos += CInt(vPos(16))
            vTrad(16) = vTrad(16) * 0.05       ' RESOLUTION: 0.05/div
            vTrad(16) = FormatNumber(vTrad(16), 2)
            vInfo(16) = ("0.05– 36A  resolution 0.1A  Instant Solar current (A)")

            vTrad(17) = BitToInt(strBit, Pos, CInt(vPos(17)))
            Pos += CInt(vPos(17))
            ' Scaled at 0.2 with one decimal, so raw 250 gives "50.0".
            vTrad(17) = vTrad(17) * 0.2        ' RESOLUTION: 0.2/div
            vTrad(17) = FormatNumber(vTrad(17), 1)
            vInfo(17) = ("1– 200Ah/day resolution 0.2A Total  current  acumulated by day in Ah")


            vTrad(18) = BitToInt(strBit, Pos, CInt(vPos(18)))
            Pos += CInt(vPos(18))
            vTrad(18) = vTrad(18) * 0.1     ' RESOLUTION: 0.1/div
            vTrad(18) = FormatNumber(vTrad(18), 1)
            vInfo(18) = ("0.1– 99.0  resolution 0.1")

            vTrad(19) = BitToInt(strBit, Pos, CInt(vPos(19)))
            Pos += CInt(vPos(19))
            vTrad(19) = FormatNumber(vTrad(19), 0)
            vInfo(19) = ("FLASH CODE NUMBER")

            ' Field 20 packs three subfields read at fixed offsets 0, 2 and 4 from Pos, without
            ' moving Pos. Pos only jumps over the whole field after the health bit, so any bits
            ' past the fifth are not decoded. strValor is text, and each comparison with an
            ' integer converts it to a number.
            Dim strValor As String = BitToInt(strBit, Pos, 2)
            vTrad(20) = "Racon status=" & strValor & ", "
            vInfo(20) = "Racon status="
            If strValor = 0 Then
                vInfo(20) = vInfo(20) & "no RACON installed, "
            End If
            If strValor = 1 Then
                vInfo(20) = vInfo(20) & "RACON Not monitored, "
            End If
            If strValor = 2 Then
                vInfo(20) = vInfo(20) & "RACON operational, "
            End If
            If strValor = 3 Then
                vInfo(20) = vInfo(20) & "RACON Error, "
            End If

            strValor = BitToInt(strBit, Pos + 2, 2)
            vTrad(20) = vTrad(20) & "Light status=" & strValor & ", "
            vInfo(20) = vInfo(20) & "Light status="
            If strValor = 0 Then
                vInfo(20) = vInfo(20) & "no light or no monitoring, "
            End If
            If strValor = 1 Then
                vInfo(20) = vInfo(20) & "Light ON, "
            End If
            If strValor = 2 Then
                vInfo(20) = vInfo(20) & "Light OFF, "
            End If
            If strValor = 3 Then
                vInfo(20) = vInfo(20) & "Light ERROR, "
            End If


            strValor = BitToInt(strBit, Pos + 4, 1)
            ' The last subfield adds no trailing separator, so both the value and the note end
            ' without ", ".
            vTrad(20) = vTrad(20) & ("Health status=" & strValor) & ""
            vInfo(20) = vInfo(20) & ("Health status=")
            If strValor = 0 Then
                vInfo(20) = vInfo(20) & ("Good Health")
            End If
            If strValor = 1 Then
                vInfo(20) = vInfo(20) & ("Alarm")
            End If
            Pos += CInt(vPos(20))

            ' These flag characters are used in stream order with no reversal, so index 0 is the
            ' field's first bit. Indices 0 to 11 are read, so a width below 12 throws.
            Dim vbinario8() As Char = strBit.Substring(Pos, CInt(vPos(21))).ToCharArray
            vTrad(21) = strBit.Substring(Pos, CInt(vPos(21)))
            vInfo(21) = ("")
            'Bit0: External Dig input-1 information, 1 = ON, 0 = OFF 
            'Bit1: External Dig input-2 information, 1 = ON, 0 = OFF 
            'Bit2: Low Battery Alarm, if this bit set to 1 beacon can’t Tx  messages  and  don’t  probe  others  aids  to  navigation;  The  beacon maintains  the  GPS  working  30s  to  update  the  time  and  the  receiver package. 
            'Bit3: Low current Lantern Alarm, if this bit set to 1 beacon can’t Tx  messages  and  don’t  probe  others  aids  to  navigation;  The  beacon maintains  the  GPS  working  30s  to  update  the  time  and  the  receiver package. 
            'Bit4: High current Lantern Alarm 
            'Bit5: LED regulator circuit Alarm, if this bit set to 1 beacon can’t Tx  messages  and  don’t  probe  others  aids  to  navigation;  The  beacon maintains  the  GPS  working  30s  to  update  the  time  and  the  receiver package. 
            'Bit6: GPS Alarm 
            'Bit7: Off Position Alarm 
            'Bit8: Photocell alarm  >24h Not  ON/OFF 
            'Bit9: External Dig input-3 information, 1 = ON, 0 = OFF 
            'Bit10: LEDs Overtemperature alarm 
            'Bit11: Solar panel Alarm 
            vInfo(21) = vInfo(21) & IIf(vbinario8(0) = "1"c, "External Dig input-1 ON " & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(1) = "1"c, "External Dig input-2 ON " & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(2) = "1"c, "Low Battery Alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(3) = "1"c, "Low current Lantern Alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(4) = "1"c, "High current Lantern Alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(5) = "1"c, "LED regulator circuit Alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(6) = "1"c, "GPS Alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(7) = "1"c, "Off Position Alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(8) = "1"c, "Photocell alarm  >24h Not  ON/OFF" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(9) = "1"c, "External Dig input-3 ON" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(10) = "1"c, "LEDs Overtemperature alarm" & ", ", "")
            vInfo(21) = vInfo(21) & IIf(vbinario8(11) = "1"c, "Solar panel Alarm" & ", ", "")


            ' Strips the trailing ", " left by the last flag set. Example: only the GPS flag set
            ' gives "GPS Alarm, " and then "GPS Alarm". With no flags set the note stays "" and
            ' fails the length test.
            If vInfo(21).Length > 3 Then vInfo(21) = Mid(vInfo(21), 1, vInfo(21).Length - 2)
            Pos += CInt(vPos(21))

            ' Same layout as field 20: a 2-bit charge state, then one bit at offset 2 and one at
            ' offset 3. After that, Pos skips the full width of vPos(22).
            strValor = BitToInt(strBit, Pos, 2)
            vTrad(22) = "Solar charge= " & strValor & ", "
            vInfo(22) = "Solar charge= "
            If strValor = 0 Then
                vInfo(22) = vInfo(22) & "Disable, "
            End If
            If strValor = 1 Then
                vInfo(22) = vInfo(22) & "Charging, "
            End If
            If strValor = 2 Then
                vInfo(22) = vInfo(22) & "Charging  End, "
            End If
            If strValor = 3 Then
                vInfo(22) = vInfo(22) & "No Charging, "
            End If

            strValor = BitToInt(strBit, Pos + 2, 1)
            vTrad(22) = vTrad(22) & ("Night/day by remote control not  by Photocell=" & strValor & ", ")
            vInfo(22) = vInfo(22) & ("Night/day by remote control not  by Photocell=")
            If strValor = 0 Then
                vInfo(22) = vInfo(22) & ("Normal, ")
            End If
            If strValor = 1 Then
                vInfo(22) = vInfo(22) & ("Forced, ")
            End If

            strValor = BitToInt(strBit, Pos + 3, 1)
            vTrad(22) = vTrad(22) & ("Night mode=") & strValor & ""
            vInfo(22) = vInfo(22) & ("Night mode=")
            If strValor = 0 Then
                vInfo(22) = vInfo(22) & ("Day")
            End If
            If strValor = 1 Then
                vInfo(22) = vInfo(22) & ("Night")
            End If
            Pos += CInt(vPos(22))

            vTrad(23) = BitToInt(strBit, Pos, CInt(vPos(23)))
            Pos += CInt(vPos(23))
            vTrad(23) = vTrad(23) * 0.05       ' RESOLUTION: 0.05/div
            vTrad(23) = FormatNumber(vTrad(23), 2)
            vInfo(23) = ("0.05– 36V  resolution 0.05V  Smartbank Battery voltage (V)")

            vTrad(24) = BitToInt(strBit, Pos, CInt(vPos(24)))
            Pos += CInt(vPos(24))
            vTrad(24) = vTrad(24) * 0.05       ' RESOLUTION: 0.05/div
            vTrad(24) = FormatNumber(vTrad(24), 2)
            vInfo(24) = ("0.05– 36A  resolution 0.1A  Smartbank Instant Solar current (A)")

            vTrad(25) = BitToInt(strBit, Pos, CInt(vPos(25)))
            Pos += CInt(vPos(25))
            vTrad(25) = vTrad(25) * 0.2        ' RESOLUTION: 0.2/div
            vTrad(25) = FormatNumber(vTrad(25), 1)
            vInfo(25) = ("1– 200Ah/day resolution 0.2A Smartbank Total current acumulated by day in Ah")

            '00- Disable 
            '01- In charge 
            '10- Charging finished 
            '11- Without charge
            strValor = BitToInt(strBit, Pos, CInt(vPos(26)))
            Pos += CInt(vPos(26))
            vTrad(26) = "Smartbank solar charge= " & strValor & ", "
            vInfo(26) = "Smartbank solar charge= "
            If strValor = 0 Then
                vInfo(26) = vInfo(26) & "Disable, "
            End If
            If strValor = 1 Then
                vInfo(26) = vInfo(26) & "In charge, "
            End If
            If strValor = 2 Then
                vInfo(26) = vInfo(26) & "Charging finished, "
            End If
            If strValor = 3 Then
                vInfo(26) = vInfo(26) & "Without charge, "
            End If

            Dim vbinario() As Char
            Dim Cadena As String = StrReverse((strBit.Substring(Pos, CInt(vPos(27))))) 'Hay que invertir ya que la marca indica que el mas significativo queda en los primeros dígitos
            ' After the reversal, vbinario(0) is the last bit of the field in the stream, while
            ' vTrad(27) keeps the bits in stream order. Indices 0 to 7 are read, so the width must
            ' be at least 8.
            vbinario = Cadena.ToCharArray
            vTrad(27) = strBit.Substring(Pos, CInt(vPos(27)))
            Pos += CInt(vPos(27))
            vInfo(27) = ("")
            'Bit0: Low Battery Alarm, if this bit set to 1 beacon can’t Tx messages and don’t probe others aids to navigation; The beacon maintains the GPS working 30s to update the time and the receiver package. 
            'Bit1: Solar panel Alarm 
            'Bit2: Peripheral-2 communication alarm 
            'Bit3: External input 1 alarm (Peripheral-2) 
            'Bit4: External input 2 alarm (Peripheral-2) 
            'Bit5: External input 3 alarm (Peripheral-2) 
            'Bit6: RTC alarm 
            'Bit7: B360 communication alarm

            vInfo(27) = vInfo(27) & IIf(vbinario(0) = "1"c, "Low Battery Alarm" & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(1) = "1"c, "Solar panel Alarm" & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(2) = "1"c, "Peripheral-2 communication alarm" & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(3) = "1"c, "External input 1 alarm " & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(4) = "1"c, "External input 2 alarm " & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(5) = "1"c, "External input 3 alarm " & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(6) = "1"c, "RTC alarm " & ", ", "")
            vInfo(27) = vInfo(27) & IIf(vbinario(7) = "1"c, "B360 communication alarm" & ", ", "")

            vTrad(28) = BitToInt(strBit, Pos, CInt(vPos(28)))
            Pos += CInt(vPos(28))
            vTrad(28) = vTrad(28) * 0.1     ' RESOLUTION: 0.1/div
            vTrad(28) = FormatNumber(vTrad(28), 1)
            vInfo(28) = ("NIVEL R.O.E (1-99.0 resolution 0.1)")

            ' Field 29 is kept as the raw integer with an empty note.
            vTrad(29) = BitToInt(strBit, Pos, CInt(vPos(29)))
            Pos += CInt(vPos(29))
            vInfo(29) = ("")

            Dim vbinario2() As Char

            vbinario2 = strBit.Substring(Pos, CInt(vPos(30))).ToCharArray
            vTrad(30) = strBit.Substring(Pos, CInt(vPos(30)))

            ' The first character chooses the label and the second appends FAIL or OK. For
            ' example, "10" gives "TELECOMMAND: OK". The width must be at least 2.
            vInfo(30) = IIf(vbinario2(0) = "1"c, "TELECOMMAND: ", "Status: ")
            vInfo(30) = vInfo(30) & IIf(vbinario2(1) = "1"c, "FAIL", "OK")
            Pos += CInt(vPos(30))

            vTrad(31) = BitToInt(strBit, Pos, CInt(vPos(31)))
            vInfo(31) = ("1–256   Remote comand Index number")
            Pos += CInt(vPos(31))

            vTrad(32) = BitToInt(strBit, Pos, CInt(vPos(32)))
            vInfo(32) = ("0=On position, 1=Off position")
            Pos += CInt(vPos(32))

            vTrad(33) = BitToInt(strBit, Pos, CInt(vPos(33)))
            vInfo(33) = ("0=IALA mode, 1=CEVNI mode")
            Pos += CInt(vPos(33))

            ' A 306-bit frame was padded with one zero bit to reach 307. Field 33 is then shown as
            ' "-" instead of a decoded value.
            If LongitudTrama = 306 Then
                vTrad(33) = "-"
            End If

            ' Every row is marked valid, since none of the fields is checked here.
            For k = 0 To vOk.Length - 1
                vOk(k) = True
            Next

            ' The nine-digit identifier from field 2 is passed as the key text.
            Incluir_Nombre(vTextos, vTrad, vInfo, vTrad(2), 3, Nothing)
            ' The length passed is that of the padded string (at least 307), not the received
            ' length kept in LongitudTrama.
            Procesar_Trama_NMEA(strNMEA, vTextos, vTrad, vInfo, strBit.Length)

            ' vTextos is the caller's own array, so it reaches this call after Incluir_Nombre and
            ' Procesar_Trama_NMEA have handled it.
            Abrir_Ventana_Detalles(nFila, vTextos, vTrad, vInfo, vOk, AbrirVentana, strTipoMensaje, False)
        Catch ex As Exception
            ' Any failure ends up here, such as too few vPos entries, a width that is not numeric,
            ' or a flag field too narrow for its fixed indices. With the window requested the user
            ' sees the message and the function still returns "". Otherwise the caller gets the
            ' message text.
            If AbrirVentana Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
        End Try

    End Function


End Module
End Namespace
