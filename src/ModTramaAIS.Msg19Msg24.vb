' Decodes AIS message types 19 and 24 from a string of bits into three parallel arrays: values,
' descriptions and highlight flags. Both functions read fields strictly in order: vPos gives each
' field's width as a string, ContBit is the running bit offset and ContVec the field index, so
' vPos must list the widths in message order. Message 24 branches on its part number and, for Part
' B, on the MMSI prefix, which changes how many fields are shown. The filled arrays then go to
' Procesar_Trama_NMEA and Abrir_Ventana_Detalles. On failure, the error is either shown in a
' message box or returned as text.
Namespace BraviZa

    Partial Module ModTramaAIS

        ''' <summary>
        ''' Returns an empty string on success. On error it also returns an empty string when
        ''' AbrirVentana is True, and otherwise returns the exception message, so a caller
        ''' processing rows without a window gets the error text back.
        ''' </summary>
        Private Function ProcesarTrama_MSG_19(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String,
               ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
            'Lat/Long in 1/10 000 min (= 1/600 000 deg). 
            'The value 181 degrees (0x6791AC0 hex = 108 600 000) for lon and 91 degrees (0x3412140 hex = 54 600 000) for lat indicates not available 

            Try
                Dim strTitulo As String = "MESSAGE 19"
                ' Arrays are reference types, so vTextos is the caller's array itself, not a copy;
                ' anything written to it later is seen by the caller.
                Dim vTextos() As String = vTextosIn
                ' Every array is sized by the field count in vPos, and this function fills 23
                ' fields (indices 0 to 22), so vPos needs at least 23 entries or the next index
                ' fails and the Catch handles it.
                Dim vValores(vPos.Length - 1) As String, vDescrip(vPos.Length - 1) As String
                Dim vResaltado(vPos.Length - 1) As Boolean
                Dim ContBit As Integer = 0
                Dim ContVec As Integer = 0

                '6-bits in control
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ' vPos holds strings, so this addition relies on implicit numeric conversion; each
                ' step advances ContBit past the field just read, ready for the next one.
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = "Meteo Aids to Navigation Report"
                '2-bits Init
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' Only a repeat value of 3 is labelled "Do not repeat"; 0, 1 and 2 all read as
                ' repeatable.
                vDescrip(ContVec) = IIf(vValores(ContVec) = 3, "Do not repeat", "Repeatable")
                '30-Bits MMSI 30bits = Identificationi
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' Pads the MMSI to nine digits, e.g. 2300123 becomes 002300123.
                vValores(ContVec) = vValores(ContVec).ToString().PadLeft(9, "0")
                'Spare
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                'SOG
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' vValores holds strings, so these comparisons and the scaling below convert the
                ' text back to a number. The raw value is in tenths of a knot, except for the two
                ' reserved codes.
                If vValores(ContVec) = 1023 Then
                    vDescrip(ContVec) = " 1023 = Not available (default)"
                ElseIf vValores(ContVec) = 1022 Then
                    vDescrip(ContVec) = " 1022 = 102.2 knots or higher"
                Else
                    ' Raw 123 becomes 12.3 knots; the two reserved codes keep their raw value.
                    vValores(ContVec) = vValores(ContVec) * 0.1
                    vDescrip(ContVec) = "Knots"
                End If
                '1-bits Position accuracy
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' vDescrip starts empty (Nothing), which concatenates as an empty string, so only
                ' the accuracy text remains.
                vDescrip(ContVec) = vDescrip(ContVec) & IIf(vValores(ContVec) = 1, " high (<=10m)", " low (>10m) default")
                ContVec = ContVec + 1
                ' Longitude is decoded before latitude. Both results land in Lon, so each must be
                ' copied into vValores before the next call.
                Dim Lon As Double = 0
                ' Lon is reset before the longitude read; BitToPosicion writes the decoded
                ' position into it and returns the description text.
                Lon = 0
                ' False selects longitude here and True selects latitude in the next call; both
                ' use the same trailing argument 4.
                vDescrip(ContVec) = BitToPosicion(strBit, ContBit, CInt(vPos(ContVec)), False, Lon, 4)
                ContBit = ContBit + vPos(ContVec)
                vValores(ContVec) = Lon
                ContVec = ContVec + 1
                vDescrip(ContVec) = BitToPosicion(strBit, ContBit, CInt(vPos(ContVec)), True, Lon, 4)
                ContBit = ContBit + vPos(ContVec)
                vValores(ContVec) = Lon

                'COG
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' COG is in tenths of a degree. 3600 means not available, anything above it is
                ' flagged as unused, and e.g. raw 1234 becomes 123.4 degrees.
                If vValores(ContVec) = 3600 Then
                    vDescrip(ContVec) = " 3600 (E10h) = Not available (default)"
                ElseIf vValores(ContVec) > 3600 Then
                    vDescrip(ContVec) = " 3601 - 4095 should not be used"
                Else
                    vValores(ContVec) = vValores(ContVec) * 0.1
                    vDescrip(ContVec) = "degree(s)"
                End If
                'True heading
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' Heading is kept unscaled in whole degrees; only 511 gets the not-available text.
                vDescrip(ContVec) = vDescrip(ContVec) & IIf(vValores(ContVec) = 511, " not available (default)", " degree(s)")
                'Time stamp
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                'Spare
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                'Name
                ContVec = ContVec + 1
                vValores(ContVec) = BitToText(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' Removes "@", the six-bit text padding character, so a short name such as
                ' "BUOY@@@@" shows as "BUOY".
                vValores(ContVec) = vValores(ContVec).Replace("@", "")

                'Ship type
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' Values 1 to 99 index mvarTypeOfShips directly by the raw code; any value above
                ' 255 leaves the description empty.
                If vValores(ContVec) = 0 Then
                    vDescrip(ContVec) = "0 = not available or no ship = default"
                ElseIf vValores(ContVec) >= 1 And vValores(ContVec) <= 99 Then
                    vDescrip(ContVec) = mvarTypeOfShips(vValores(ContVec))
                ElseIf vValores(ContVec) >= 100 And vValores(ContVec) <= 199 Then
                    vDescrip(ContVec) = "100-199 = reserved, for regional use"
                ElseIf vValores(ContVec) >= 200 And vValores(ContVec) <= 255 Then
                    vDescrip(ContVec) = "200-255 = reserved, for future use"
                End If
                'Dimension A
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = "Meters"
                'Dimension B
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = "Meters"
                'Dimension C
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = "Meters"
                'Dimension D
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = "Meters"
                '4-bits EPfD device
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                Dim vEPfD = {"Undefined (default)", "GPS", "GLONASS", "combined GPS/GLONASS", "Loran-C", "Chayka", "integrated navigation system", "surveyed", "Galileo", "not used", "not used", "not used", "not used", "not used", "not used", "internal GNSS"}
                ' vEPfD has 16 entries (indices 0 to 15), so the guard stops a wider field from
                ' indexing past the table; larger values just get no description.
                If vValores(ContVec) <= 15 Then vDescrip(ContVec) = vEPfD(vValores(ContVec))
                '1-bits RAIM flag
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' These flag fields each map 0 and any nonzero value to two fixed texts.
                vDescrip(ContVec) = IIf(vValores(ContVec) = 0, "0 = RAIM Not in use = default", "1 = RAIM in use see Table 47 ")
                '1-bits DTE flag
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = IIf(vValores(ContVec) = 0, "0 = available", "1 = not available; = default")
                '1-bits assigned-mode flag
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = IIf(vValores(ContVec) = 0, "0 = Station operating in autonomous and continuous mode = default", "1 = Station operating in assigned mode")
                'Spare
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)

                ' Every row is highlighted; this loop reuses ContVec, so no field reads may follow
                ' it.
                For ContVec = 0 To vResaltado.Length - 1
                    vResaltado(ContVec) = True
                Next

                ' The total bit length is passed along with the decoded arrays before the details
                ' window is built from the same arrays.
                Procesar_Trama_NMEA(strNMEA, vTextos, vValores, vDescrip, strBit.Length)
                Abrir_Ventana_Detalles(nFila, vTextos, vValores, vDescrip, vResaltado, AbrirVentana, strTitulo, False)
                Return ""
            Catch ex As Exception
                If AbrirVentana = True Then
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Return ""
                Else
                    Return ex.Message
                End If
            End Try
        End Function

        ''' <summary>
        ''' Returns the same success and error strings as message 19. Fields 0 to 3 are shared. A
        ''' part number of 0 (Part A) adds only the name, and any other value is decoded as Part B.
        ''' </summary>
        Private Function ProcesarTrama_MSG_24(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String,
                   ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String

            Try
                Dim strTitulo As String = "MESSAGE 24 "
                ' Unlike message 19, the labels are copied into a new array sized to vPos, so
                ' later changes and ReDim calls here leave the caller's array untouched; vTextosIn
                ' must not be longer than vPos.
                Dim vTextos(vPos.Length - 1) As String
                For ContTexto As Integer = 0 To vTextosIn.Length - 1
                    vTextos(ContTexto) = vTextosIn(ContTexto)
                Next
                Dim vValores(vPos.Length - 1) As String, vDescrip(vPos.Length - 1) As String
                Dim vResaltado(vPos.Length - 1) As Boolean
                Dim ContBit As Integer = 0
                Dim ContVec As Integer = 0

                '6-bits in control
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = "Meteo Aids to Navigation Report"
                '2-bits Init
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vDescrip(ContVec) = IIf(vValores(ContVec) = 3, "Do not repeat", "Repeatable")
                '30-Bits MMSI 30bits = Identificationi
                ContVec = ContVec + 1
                vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                ' MMSI is kept as the padded nine-digit text, so the two-character prefix test
                ' further down always has enough characters.
                vValores(ContVec) = vValores(ContVec).ToString().PadLeft(9, "0")
                Dim MMSI As String = vValores(ContVec)
                ContVec = ContVec + 1
                ' The part number is also kept as an Integer in intPart, because the title, the
                ' field layout and the Incluir_Nombre call all branch on it.
                Dim intPart As Integer = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                ContBit = ContBit + vPos(ContVec)
                vValores(ContVec) = intPart
                vDescrip(ContVec) = IIf(vValores(ContVec) = 0, "Type 24 Part A", "Type 24 Part B")
                ContVec = ContVec + 1

                If intPart = 0 Then
                    ' The title becomes "MESSAGE 24 A" or "MESSAGE 24 B" thanks to the trailing
                    ' space above.
                    strTitulo = strTitulo + "A"

                    ' Part A reads only the name, so ContVec stops at 5 and the remaining slots up
                    ' to the vPos length stay empty.
                    vValores(ContVec) = BitToText(strBit, ContBit, CInt(vPos(ContVec)))
                    ContBit = ContBit + vPos(ContVec)
                    vValores(ContVec) = vValores(ContVec).Replace("@", "")
                    ContVec = ContVec + 1

                Else
                    strTitulo = strTitulo + "B"

                    'Ship type
                    vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                    ContBit = ContBit + vPos(ContVec)
                    ' Same ship-type mapping as message 19: 0, 1 to 99 from mvarTypeOfShips, and
                    ' the two reserved ranges; above 255 stays empty.
                    If vValores(ContVec) = 0 Then
                        vDescrip(ContVec) = "0 = not available or no ship = default"
                    ElseIf vValores(ContVec) >= 1 And vValores(ContVec) <= 99 Then
                        vDescrip(ContVec) = mvarTypeOfShips(vValores(ContVec))
                    ElseIf vValores(ContVec) >= 100 And vValores(ContVec) <= 199 Then
                        vDescrip(ContVec) = "100-199 = reserved, for regional use"
                    ElseIf vValores(ContVec) >= 200 And vValores(ContVec) <= 255 Then
                        vDescrip(ContVec) = "200-255 = reserved, for future use"
                    End If
                    ContVec = ContVec + 1
                    'Vendor ID
                    vValores(ContVec) = BitToText(strBit, ContBit, CInt(vPos(ContVec)))
                    ContBit = ContBit + vPos(ContVec)
                    ContVec = ContVec + 1
                    'Unit model
                    vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                    ContBit = ContBit + vPos(ContVec)
                    ContVec = ContVec + 1
                    'Serial number
                    vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                    ContBit = ContBit + vPos(ContVec)
                    ContVec = ContVec + 1
                    'Callsign number
                    vValores(ContVec) = BitToText(strBit, ContBit, CInt(vPos(ContVec)))
                    ContBit = ContBit + vPos(ContVec)
                    vValores(ContVec) = vValores(ContVec).Replace("@", "")
                    ContVec = ContVec + 1

                    ' In the AIS standard, the same 30 bits carry either the four dimensions or,
                    ' for an MMSI starting with 98, a mothership MMSI. So this test decides how
                    ' those bits are read.
                    If MMSI.Substring(0, 2) <> "98" Then
                        'Dimension A
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        vDescrip(ContVec) = "Meters"
                        ContVec = ContVec + 1
                        'Dimension B
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        vDescrip(ContVec) = "Meters"
                        ContVec = ContVec + 1
                        'Dimension C
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        vDescrip(ContVec) = "Meters"
                        ContVec = ContVec + 1
                        'Dimension D
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        vDescrip(ContVec) = "Meters"
                        ContVec = ContVec + 1
                        ' Slot 13 is a placeholder that consumes no bits, so the spare field below
                        ' is read using vPos(14) right after the dimensions.
                        vValores(ContVec) = " - "
                        vDescrip(ContVec) = " - "
                        ContVec = ContVec + 1
                        'Spare
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        ContVec = ContVec + 1
                        ' Moves the spare field from slot 14 into the placeholder slot 13, so the
                        ' dimension layout shows 14 rows with no empty mothership row.
                        vTextos(13) = vTextos(14)
                        vValores(13) = vValores(14)
                        vDescrip(13) = vDescrip(14)
                        vResaltado(13) = vResaltado(14)
                        ' ReDim Preserve keeps indices 0 to 13 and drops everything after, so all
                        ' four arrays must be cut to the same length to stay parallel.
                        ReDim Preserve vTextos(13)
                        ReDim Preserve vValores(13)
                        ReDim Preserve vDescrip(13)
                        ReDim Preserve vResaltado(13)

                    Else

                        ' The four dimension rows get "-" without reading any bits, so the
                        ' mothership MMSI below starts at the same offset the dimensions would
                        ' have used.
                        vValores(ContVec) = "-"
                        vDescrip(ContVec) = ""
                        ContVec = ContVec + 1
                        vValores(ContVec) = "-"
                        vDescrip(ContVec) = ""
                        ContVec = ContVec + 1
                        vValores(ContVec) = "-"
                        vDescrip(ContVec) = ""
                        ContVec = ContVec + 1
                        vValores(ContVec) = "-"
                        vDescrip(ContVec) = ""
                        ContVec = ContVec + 1

                        '30-Bits Mothership MMSI
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        ' The mothership MMSI is padded to nine digits just like the main MMSI.
                        vValores(ContVec) = vValores(ContVec).ToString().PadLeft(9, "0")
                        ContVec = ContVec + 1
                        'Spare
                        vValores(ContVec) = BitToInt(strBit, ContBit, CInt(vPos(ContVec)))
                        ContBit = ContBit + vPos(ContVec)
                        ContVec = ContVec + 1

                    End If

                End If
                ' Runs after any ReDim, so it covers the shortened length in the dimension case
                ' and the full vPos length otherwise.
                For ContVec = 0 To vResaltado.Length - 1
                    vResaltado(ContVec) = True
                Next
                ' Only Part B passes the arrays, the MMSI and the index 3 to Incluir_Nombre. It
                ' runs after the highlight loop, so the loop cannot overwrite anything it changes
                ' in vResaltado.
                If intPart = 1 Then
                    Incluir_Nombre(vTextos, vValores, vDescrip, MMSI, 3, vResaltado)

                End If
                ' The arrays passed here may be shorter than vPos after the Part B dimension
                ' branch, while the full bit length is still passed.
                Procesar_Trama_NMEA(strNMEA, vTextos, vValores, vDescrip, strBit.Length)
                Abrir_Ventana_Detalles(nFila, vTextos, vValores, vDescrip, vResaltado, AbrirVentana, strTitulo, False)
                Return ""
            Catch ex As Exception
                If AbrirVentana = True Then
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Return ""
                Else
                    Return ex.Message
                End If
            End Try
        End Function

    End Module

End Namespace
