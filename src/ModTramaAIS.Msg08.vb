' Decodes an AIS message 8 weather and hydrology payload, given as a string of bits, into three
' parallel arrays: display values, explanatory text and show/hide flags. A single cursor, pos,
' moves through the bits while an index, j, moves through the field widths in vPos, so each read
' consumes exactly vPos(j) bits. The field layout branches on the function identifier: FI 31 adds
' accuracy and visibility fields and changes several scalings. The filled arrays then go, in
' order, to Incluir_Nombre, Procesar_Trama_NMEA and Abrir_Ventana_Detalles. Errors become a
' message box or a returned message, depending on AbrirVentana.
Namespace BraviZa
Partial Module ModTramaAIS
    ''' <summary>
    ''' Returns "" when decoding finishes, or when an error is shown in a message box. It returns
    ''' the exception text only when AbrirVentana is False. vPos must list the bit widths in exactly
    ''' the order the reads below happen, including the FI-dependent fields, plus at least one spare
    ''' slot for the trailing "Not used" entry.
    ''' </summary>
    Private Function ProcesarTrama_MSG_08(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try

            ' VARIABLES GENERALES
            Dim titulo As String = "MESSAGE 8"
            ' Arrays are reference types, so vTextos and vTextosIn are the same array, and
            ' anything the called helpers write into vTextos is visible to the caller.
            Dim vTextos() As String = vTextosIn
            ' The three arrays get one slot per entry in vPos, and slot j always describes the
            ' field read with width vPos(j).
            Dim strVal(vPos.Length - 1) As String
            Dim strTexto(vPos.Length - 1) As String
            Dim vMostrar(vPos.Length - 1) As Boolean
            Dim pos As Integer = 0
            Dim j As Integer = 0

            ' VARIABLES ESPECIFICAS 
            Dim dblCoordenada As Double
            Dim Visibilidad As Integer

            ' DECODIFICAR TRAMA

            ' 'TIPO DE MENSAJE	6 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            ' Every field follows the same pattern: read at pos, advance pos by the same width,
            ' fill slot j, then increment j. Skipping the advance would misalign every later
            ' field.
            pos = pos + vPos(j)
            strTexto(j) = "Meteo Aids to Navigation Report"
            vMostrar(j) = True
            j = j + 1

            'TIPO DE REPETICIÓN'	2 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' Only raw value 3 is labelled "Do not repeat"; 0, 1 and 2 all read as "Repeatable".
            strTexto(j) = IIf(strVal(j) = 3, "Do not repeat", "Repeatable")
            vMostrar(j) = True
            j = j + 1

            ' 'IDENTIFICADOR DE USUARIO MMSI	' 30 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' The number is zero-padded to nine digits, so raw 2241234 becomes "002241234". This
            ' slot, index 2, is later passed to Incluir_Nombre.
            strVal(j) = strVal(j).ToString.PadLeft(9, "0")
            vMostrar(j) = True
            j = j + 1

            'SPARE	' 2 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = True
            j = j + 1

            'DAC		10 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = True
            j = j + 1

            'FI (Function identifier)		6 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = True
            ' FI is kept as an integer because it selects the layout at the position block, the
            ' visibility field, the water level field and the sensor field further down.
            Dim FI As Integer = CInt(strVal(j))
            j = j + 1

            ' In the FI 31 branch the first coordinate is read with the False flag and checked
            ' against ±181, then the second with True and checked against ±91. The Else branch
            ' reads them in the opposite order with different widths, so vPos must match whichever
            ' branch runs.
            If FI = 31 Then

                'LONGITUD	'16 = 2(D3-D4)

                ' Posición A3		25		 arc-min (0.1 = 1/10 000) resolution. A3' = 181° * 60' * 10000 /min (N/S = 91° * 60' * 10000 /min
                strTexto(j) = BitToPosicion(strBit, pos, vPos(j), False, dblCoordenada, 3)
                pos = pos + vPos(j)
                ' The numeric coordinate is taken from dblCoordenada after the call. The formatted
                ' text returned by BitToPosicion is kept only when the value is not a sentinel.
                strVal(j) = dblCoordenada
                ' The "not available" check is done on the converted degrees, so ±181 is matched
                ' after BitToPosicion, not on the raw bits.
                strTexto(j) = IIf(strVal(j) = 181 Or strVal(j) = -181, " 181 = Not available (default)", strTexto(j))
                ' The flag is computed from the same converted value, so a coordinate of exactly
                ' 181 or -181 is hidden while its sentinel text is still stored.
                vMostrar(j) = IIf(strVal(j) = 181 Or strVal(j) = -181, False, True)
                j = j + 1

                ' Posición A4		24		 arc-min (0.1 = 1/10 000) resolution. A3' = 181° * 60' * 10000 /min (N/S = 91° * 60' * 10000 /min
                dblCoordenada = 0
                strTexto(j) = BitToPosicion(strBit, pos, vPos(j), True, dblCoordenada, 3)
                pos = pos + vPos(j)
                strVal(j) = dblCoordenada
                strTexto(j) = IIf(strVal(j) = 91 Or strVal(j) = -91, "   91 = Not available (default)", strTexto(j))
                vMostrar(j) = IIf(strVal(j) = 91 Or strVal(j) = -91, False, True)
                j = j + 1

                'Position Accuracy (PA)		1
                strVal(j) = BitToInt(strBit, pos, vPos(j))
                pos = pos + vPos(j)
                strTexto(j) = IIf(strVal(j) = 0, "Low (> 10 m) (default)", "High (< 10 m; Differential Mode)")
                ' Raw 0 is the default accuracy and is hidden; any other value is shown as high
                ' accuracy.
                vMostrar(j) = IIf(strVal(j) = 0, False, True)
                j = j + 1

            Else

                ' Posición A3		28		 arc-min (0.1 = 1/10 000) resolution. A3' = 181° * 60' * 10000 /min (N/S = 91° * 60' * 10000 /min
                dblCoordenada = 0
                strTexto(j) = BitToPosicion(strBit, pos, vPos(j), True, dblCoordenada, 3)
                pos = pos + vPos(j)
                ' dblCoordenada was reset to 0 just before the call, and the converted degrees are
                ' read back here.
                strVal(j) = dblCoordenada
                strTexto(j) = IIf(strVal(j) = 91 Or strVal(j) = -91, "   91 = Not available (default)", strTexto(j))
                vMostrar(j) = IIf(strVal(j) = 91 Or strVal(j) = -91, False, True)
                j = j + 1
                ' Posición A4		27		 arc-min (0.1 = 1/10 000) resolution. A3' = 181° * 60' * 10000 /min (N/S = 91° * 60' * 10000 /min
                strTexto(j) = BitToPosicion(strBit, pos, vPos(j), False, dblCoordenada, 3)
                pos = pos + vPos(j)
                strVal(j) = dblCoordenada
                strTexto(j) = IIf(strVal(j) = 181 Or strVal(j) = -181, " 181 = Not available (default)", strTexto(j))
                ' The second coordinate in this branch applies the same ±181 test as the FI 31
                ' longitude field.
                vMostrar(j) = IIf(strVal(j) = 181 Or strVal(j) = -181, False, True)
                j = j + 1

            End If

            'Tiempo de observación N1 (minutes)	7 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = True
            j = j + 1

            'Tiempo de observación N2 (minutes)	7 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = True
            j = j + 1

            'Tiempo de observación N3 (minutes)	6 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = True
            j = j + 1

            'Velocidad media del viento N1 (Promedio) (knots)		7 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "kts, 126 = wind >= 126 knots,  127 = N/A (default)"
            ' Raw 127 hides the field. Raw 126 is still shown, and the text explains that it means
            ' 126 knots or more.
            vMostrar(j) = IIf(strVal(j) = 127, False, True)
            j = j + 1

            'Velocidad media del viento N2 (Promedio) (knots)		7 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "kt(s), 126 = wind >= 126 knots, 127 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 127, False, True)
            j = j + 1

            'Dirección del viento N1 (Promedio) (!degrees)	9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            ' Directions are shown as raw whole degrees, and only the value 360 is hidden.
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            j = j + 1

            'Dirección del viento N2 (Promedio) (!degrees)	9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            j = j + 1

            'Air Temperature (deg C)	11 signo 
            strVal(j) = BitToInt_Signo(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' The hide flag is set before the value is reformatted, because afterwards strVal
            ' holds text such as "-5.3" rather than the raw code.
            vMostrar(j) = IIf(strVal(j) = -1024, False, True)
            ' Values other than -1024 are tenths of a degree: raw -53 becomes "-5.3". The sentinel
            ' is kept as -1024.
            strVal(j) = IIf(Not strVal(j) = -1024, Format((strVal(j) / 10), "#0.0"), -1024)
            strTexto(j) = "degree(s) (Celsius), -1024 = N/A (default)"
            j = j + 1

            'Humidity (%)	7 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "%, 101 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 101, False, True)
            j = j + 1

            'Temperatura (degrees Celsius)	9 signo
            strVal(j) = BitToInt_Signo(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' Only exactly 501 is hidden, but every code from 501 up is displayed as 501; below
            ' that the value is tenths, so raw 215 shows "21.5".
            vMostrar(j) = IIf(strVal(j) = 501, False, True)
            ' Codes of 501 and above are shown as 501, but only exactly 501 is hidden.
            strVal(j) = IIf(Not strVal(j) >= 501, Format((strVal(j) / 10), "#0.0"), 501)
            strTexto(j) = "degree(s) Celsius  -  501 = N/A (default)"
            j = j + 1

            'Presión atmosférica (hPa)	9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' Codes 0, 402 and 511 keep the raw number with the legend text, and only 511 is
            ' hidden.
            If strVal(j) = 0 Or strVal(j) = 402 Or strVal(j) = 511 Then
                strTexto(j) = "800-1200hPa, 0 = pressure <= 799hPa, 402 = pressure >= 1201 hPa, 511 = N/A (default)"
                vMostrar(j) = IIf(strVal(j) = 511, False, True)
                j = j + 1
            Else
                ' The addition happens before concatenation, and a numeric string plus an integer
                ' adds numerically, so raw 214 becomes "214      (1013 hPa)".
                strVal(j) = strVal(j) & "      (" & strVal(j) + 799 & " hPa)"
                strTexto(j) = "hPa"
                vMostrar(j) = True
                j = j + 1
            End If

            'Presure Tendency (3-hour) 10 ; 
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "0 = steady, 1 = decreasing, 2 = increasing, 3 - N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 3, False, True)
            j = j + 1

            ' Visibilidad 
            Visibilidad = 0
            If FI = 31 Then
                strVal(j) = BitToInt(strBit, pos, vPos(j))
                pos = pos + vPos(j)
                Visibilidad = strVal(j)
                strTexto(j) = "Visibility greater than"
                vMostrar(j) = True
                j = j + 1
            End If

            'Horizontal Visibility (nm)	8 ; 
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' The flag uses the raw code, checked before the reformat replaces it. 127 is hidden,
            ' but larger codes are still shown raw.
            vMostrar(j) = IIf(strVal(j) = 127, False, True)
            ' Codes below 127 are tenths of a nautical mile, so raw 85 shows "8.5". Codes from 127
            ' up stay as their raw number.
            strVal(j) = IIf(Not strVal(j) >= 127, Format(CSng(strVal(j)) / 10, "#0.0"), strVal(j))
            strTexto(j) = IIf(Visibilidad = 0, "NM, 127 = N/A (default)", "NM or greater, 127 = N/A (default)")
            j = j + 1

            'Water Level (rela-tive to a level 20 m below or above Mean Sea level) (m)	12
            If FI = 31 Then
                strVal(j) = BitToInt(strBit, pos, vPos(j))
                pos = pos + vPos(j)
                ' The raw code is saved in strNivel because strVal(j) is overwritten with combined
                ' text, and the hide test at the end of this block must still see the original
                ' number.
                Dim strNivel As String = strVal(j)
                ' Codes below 4001 show the raw value plus metres computed as (raw − 1000) / 100,
                ' so 1250 gives "1250   (2.50 m)". IIf evaluates both arguments, so the Format
                ' runs even for sentinel codes.
                strVal(j) = IIf(Not strVal(j) >= 4001, strNivel & "   (" & Format(CSng(strVal(j) - 1000) / 100, "#0.00") & " m)", strVal(j))
                strTexto(j) = "m, 4001 = N/A (default)"
                vMostrar(j) = IIf(strNivel = 4001, False, True)
                j = j + 1
            Else
                strVal(j) = BitToInt(strBit, pos, vPos(j))
                pos = pos + vPos(j)
                vMostrar(j) = IIf(strVal(j) = 511, False, True)
                ' This layout hides 511 and converts lower codes as (raw − 100) / 10 with two
                ' decimals, so raw 123 shows "2.30".
                strVal(j) = IIf(Not strVal(j) >= 511, Format(CSng(strVal(j) - 100) / 10, "#0.00"), strVal(j))
                strTexto(j) = "m, 511 = N/A (default)"
                j = j + 1
            End If

            'Water Level Trend			2 ; 
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "0 = steady, 1 = decreasing, 2 = increasing, 3 - N/A (default)"
            ' A raw 3 is hidden, while 0, 1 and 2 are shown with the legend text.
            vMostrar(j) = IIf(strVal(j) = 3, False, True)
            j = j + 1

            'Surface Current Speed (knots)		8 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' Current speeds hide only 255. Codes 251 to 254 are shown raw, and lower codes are
            ' tenths, so raw 37 shows "3.7".
            vMostrar(j) = IIf(strVal(j) = 255, False, True)
            strVal(j) = IIf(Not strVal(j) >= 251, Format((CSng(strVal(j)) / 10), "#0.0"), strVal(j))
            strTexto(j) = "knots ,  251 = speed >= 25.1 knots,   255 = N/A (default)"
            j = j + 1

            'Surface Current Direction 1 (degrees)		9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            j = j + 1

            ' Surface Current Speed (knots)		8 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 255, False, True)
            strVal(j) = IIf(Not strVal(j) >= 251, Format((CSng(strVal(j)) / 10), "#0.0"), strVal(j))
            strTexto(j) = "knots ,  255 = N/A (default)"
            j = j + 1

            'Surface Current Direction 2 (degrees)		9 int	360 = DEGREE(S), 360 = N/A (default)
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            j = j + 1

            'Surface Current Speed (knots)		Current Speed/Direction #3	24	12*(0...2)	5 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 31, False, True)
            ' These 31-sentinel fields are formatted as whole numbers with "#0", and only 31
            ' itself is hidden.
            strVal(j) = IIf(Not strVal(j) >= 31, Format(CSng(strVal(j)), "#0"), strVal(j))
            strTexto(j) = "m, 31 = N/A (default)"
            j = j + 1

            'Surface Current Direction 1 (degrees)		9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 255, False, True)
            strVal(j) = IIf(Not strVal(j) >= 251, Format((CSng(strVal(j)) / 10), "#0.0"), strVal(j))
            strTexto(j) = "knots,    251 = speed >= 25.1 knots,     255 = N/A (default)"
            j = j + 1

            'Surface Current Speed (knots)		8 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            ' The same 360 test as the other direction fields hides only that exact code.
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            j = j + 1

            'Surface Current Direction 2 (degrees)		9 int	360 = DEGREE(S), 360 = N/A (default)
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 31, False, True)
            strVal(j) = IIf(Not strVal(j) >= 31, Format(CSng(strVal(j)), "#0"), strVal(j))
            strTexto(j) = "m, 31 = N/A (default)"
            j = j + 1

            'Surface Current Speed (knots)		29		Current Speed/Direction #4	24	12*(0...2)	5 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 255, False, True)
            ' As with the current speeds, 255 is hidden, 251 and above stay raw, and smaller codes
            ' are shown in tenths.
            strVal(j) = IIf(Not strVal(j) >= 251, Format((CSng(strVal(j)) / 10), "#0.0"), strVal(j))
            strTexto(j) = "m ,    251 = height >= 25.1m,    255 = N/A (default)"
            j = j + 1

            'Significant Wave Height (m)		8 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "s , 63 = N/A (default)"
            ' Raw 63 is the only hidden value for this field; the number is shown unscaled.
            vMostrar(j) = IIf(strVal(j) = 63, False, True)
            j = j + 1

            'Wave Direction (degrees)		Wave height 1	8 int		9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            j = j + 1

            'Wave Period (seconds)	    9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            vMostrar(j) = IIf(strVal(j) = 255, False, True)
            ' Tenths conversion applies below 251, so raw 42 shows "4.2".
            strVal(j) = IIf(Not strVal(j) >= 251, Format((CSng(strVal(j)) / 10), "#0.0"), strVal(j))
            strTexto(j) = "m ,     251 = height >= 25.1m,     255 = N/A (default)"
            j = j + 1

            'Wave height (m)		WavePeriod		8 int	Wave height 2	8 int	please see above 90
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "s, 63 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 63, False, True)
            j = j + 1

            'Wave Direction (degrees)		9 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "degree(s), 360 = N/A (default)"
            vMostrar(j) = IIf(strVal(j) = 360, False, True)
            j = j + 1

            'Wave Period (seconds)		Wave Period		Wave period #3	8 int
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' Raw 13 gets the default label and is hidden. Every other code shows the Beaufort
            ' text alongside the raw number.
            strTexto(j) = IIf(strVal(j) = 13, "Beaufort (default)", "Beaufort,  Beaufort scale")
            vMostrar(j) = IIf(strVal(j) = 13, False, True)
            j = j + 1

            ' Sensor data types 1	31		Integer	9 bit
            If FI = 31 Then
                strVal(j) = BitToInt_Signo(strBit, pos, vPos(j))
                pos = pos + vPos(j)
                vMostrar(j) = IIf(strVal(j) = 501, False, True)
                strVal(j) = IIf(Not strVal(j) >= 501, Format((strVal(j) / 10), "#0.0"), strVal(j))
                strTexto(j) = "degree(s) Celsius  -  501 = N/A (default)"
                j = j + 1
            Else
                strVal(j) = BitToInt(strBit, pos, vPos(j)) ' Presión cuando AL GOLFO DE CÁDIZ
                pos = pos + vPos(j)
                vMostrar(j) = IIf(strVal(j) = 1023, False, True)
                strVal(j) = IIf(Not strVal(j) >= 1023, Format((strVal(j) / 10), "#0.0"), strVal(j))
                strTexto(j) = "degree(s) Celsius  -  1023 = N/A (default)"
                j = j + 1
            End If

            'Precipitation Type	3	0=Reserved; 1=Rain; 2=Thunderstorm; 3=Freezing rain; 4=Mixed/ice; 5=Snow; 6=Reserved; 7=N/A (default)
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "0=Reserved; 1=Rain; 2=Thunderstorm; 3=Freezing rain; 4=Mixed/ice; 5=Snow; 6=Reserved; 7=N/A (default)"
            ' Only code 7 is hidden. The full legend is stored as text, so codes 0 to 6 are shown
            ' raw next to it.
            vMostrar(j) = IIf(strVal(j) = 7, False, True)
            j = j + 1

            'Salinity	9	tenth of a %, 501 = salinity >= 50.1%, 510 = N/A (default), 511 = sensor not available
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            ' Only 510 is hidden. 511 is still shown as a raw code, as are other codes of 501 and
            ' above, while lower codes are tenths of a percent.
            vMostrar(j) = IIf(strVal(j) = 510, False, True)
            strVal(j) = IIf(Not strVal(j) >= 501, Format((strVal(j) / 10), "#0.0"), strVal(j))
            strTexto(j) = "%  ,   501 = salinity >= 50.1%,     510 = N/A (default),    511 = sensor not available"
            j = j + 1

            'Ice	2
            strVal(j) = BitToInt(strBit, pos, vPos(j))
            pos = pos + vPos(j)
            strTexto(j) = "0 = No;  1 = Yes;  2 = (reserved for future use); 3 = not available = default"
            ' Codes 0 to 2 are shown and code 3 is hidden.
            vMostrar(j) = IIf(strVal(j) = 3, False, True)
            j = j + 1

            ' This writes one slot past the last decoded field, so vPos needs that extra entry.
            ' Otherwise the index error is caught below and reported like any decoding failure.
            strTexto(j) = "Not used"

            ' The MMSI string from slot 2 is passed together with the arrays and the number 3. The
            ' returned flag is forwarded unchanged to the details window call.
            Dim ExisteNombre As Boolean = Incluir_Nombre(vTextos, strVal, strTexto, strVal(2), 3, vMostrar)

            ' This runs after Incluir_Nombre and before the window is opened, and it receives the
            ' payload length in bits rather than the bits themselves.
            Procesar_Trama_NMEA(strNMEA, vTextos, strVal, strTexto, strBit.Length)

            ' ABRIR VENTANA DE LECTURA DE TRAMA
            Abrir_Ventana_Detalles(nFila, vTextos, strVal, strTexto, vMostrar, AbrirVentana, titulo, ExisteNombre)

            ' An empty return means decoding and the follow-up calls all finished without
            ' throwing.
            Return ""

        Catch ex As Exception
            ' When a window was requested, the error is shown to the user and "" is returned
            ' afterwards. Otherwise the message text is returned to the caller.
            If AbrirVentana = True Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
            Return ""
        End Try

    End Function

End Module
End Namespace
