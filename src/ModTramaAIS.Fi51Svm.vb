' Decodes one binary payload of an AIS message 6 into display rows: a bit string of at least 504
' bits is read field by field, left to right. A running bit offset advances by each field's width,
' which comes from the caller's width table. Each field's raw value is turned into a value and a
' comment, with scaling, sentinel checks or lookups. Afterwards, a paired-message id and section
' header rows are spliced into the row lists. The NMEA sentence fields are added, and the details
' window is opened or filled. Field order and widths must match the width table exactly, because
' any shift moves every later field.
Namespace BraviZa
Partial Module ModTramaAIS


#Region "MSG 6-18-19-24"

    ''' <summary>
    ''' Returns "" on success; on failure it returns the exception text tagged with the field index
    ''' I, or shows that text in a box when AbrirVentana is set. vPos holds the bit width of each
    ''' field and vTextosIn holds its label; both must have one entry per field, in order.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_MSM_DAC1_FI51_SID_FILIPINAS(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn As String(), ByVal vPos As String(), ByVal AbrirVentana As Boolean) As String
        Dim I As Integer = 0
        Try
            '                    504bits
            If strBit.Length < 504 And AbrirVentana Then
                MsgBox("Msg length = " & strBit.Length & " < 504")
            End If

            ' Only a warning is shown for short input, and only with the window; padding with "0"
            ' lets decoding go on, so missing trailing fields read as zero instead of Substring
            ' failing past the end.
            strBit = strBit.PadRight(504, "0")

            Dim strTitulo As String = "MESSAGE 6 - SVM"

            ' Arrays are reference types, so vTextos points at the caller's array rather than a
            ' copy.
            Dim vTextos = vTextosIn

            ' Values, comments and highlight flags are indexed like vPos, so field I's width is
            ' always vPos(I). vPos entries are strings and are converted implicitly wherever they
            ' are used as numbers.
            Dim Valores(vPos.Length - 1) As String
            Dim vComentario(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean
            Dim Pos As Integer = 0

            I = 0 ' 0
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = "(DAC1, FI50, SID3) / MsM Format for AIS Aids to Navigation Monitoring Message"

            I += 1 ' 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' The string value is compared numerically, so "3" matches 3.
            vComentario(I) = IIf(Valores(I) = 3, "Do not repeat", "Repeatable")

            I += 1 ' 2
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' Left-padding keeps leading zeros, so a decoded 2470001 is shown as 002470001; this
            ' padded text is also kept for the name lookup below.
            Valores(I) = Valores(I).ToString.PadLeft(9, "0")
            Dim strMMSI As String = Valores(I)

            I += 1 ' 3
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1 ' 4
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1 ' 5
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, " no retransmit (default)", "retransmitted")

            I += 1 ' 6
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1 ' 7
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1 ' 8
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I = 9
            ' This field is read with a fixed width that is not in vPos, so vPos(9) is the width
            ' of the first voltage field, not of this one. Its value becomes the "ID msg" row
            ' inserted later.
            Dim IdMsgEmparejado As Integer = BitToInt(strBit, Pos, CTE_NUM_BITS_EMPAREJADO_SVM)
            Pos += CTE_NUM_BITS_EMPAREJADO_SVM

            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' The raw count times 0.05 gives volts: for example, 240 becomes 12.00 after
            ' formatting to two decimals.
            Valores(I) = Valores(I) * 0.05
            Valores(I) = FormatNumber(Valores(I), 2)
            vComentario(I) = "0.05 to 36V, 0.05V steps"

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            Valores(I) = Valores(I) * 0.05
            Valores(I) = FormatNumber(Valores(I), 2)
            vComentario(I) = "0.05 to 36V, 0.05V steps"


            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            Valores(I) = Valores(I) * 0.05
            Valores(I) = FormatNumber(Valores(I), 2)
            vComentario(I) = "0.05 to 36V, 0.05V steps"


            I += 1
            ' This field is kept as its raw bit characters instead of a number, so each flag can
            ' be tested by position.
            Dim vBitStr = strBit.Substring(Pos, vPos(I)).ToCharArray
            vComentario(I) = "Digital Input 0=Off, 1=On.  "

            For w As Integer = 0 To vBitStr.Length - 1

                Valores(I) &= vBitStr(w)
                ' Only bit positions 0 to 5 add flag text; a set bit 0 adds only a separator.
                ' Positions 6 and 7 are read together as a number below.
                If w <= 5 And CStr(vBitStr(w)) = "1" Then

                    Select Case w

                        Case 0
                            vComentario(I) &= " - "

                        Case 1
                            vComentario(I) &= "External input 3 = On, "

                        Case 2
                            vComentario(I) &= "External input 2 = On,"

                        Case 3
                            vComentario(I) &= "External input 1 = On,"

                        Case 4
                            vComentario(I) &= "GPS Alarm, "
                        Case 5
                            vComentario(I) &= "Low battery alarm, "
                    End Select

                End If

            Next

            ' Bits 6 and 7 of this field are read as one integer before Pos moves past the field,
            ' so the offset Pos + 6 is relative to the field's start.
            vComentario(I) &= "Status panel solar = " & BitToInt(strBit, Pos + 6, 2)
            Pos += vPos(I)


            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' Scaled by 0.1 and shown with one decimal, so a raw 57 is shown as 5.7.
            Valores(I) = Valores(I) * 0.1
            Valores(I) = FormatNumber(Valores(I), 1)
            vComentario(I) = "R.O.E level (1-99.0 resolution 0.1)"

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' The sentinels 1023 and 1022 are left as raw numbers. Any other value is scaled, for
            ' example 125 becomes 12.5, and it is not formatted.
            If Valores(I) = 1023 Then
                vComentario(I) = "   1023 = Not available (default)"
            ElseIf Valores(I) = 1022 Then
                vComentario(I) = "   1022 = 102.2 knots or higher"
            Else
                Valores(I) = Valores(I) * 0.1
                vComentario(I) = "   knot"
            End If

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' The comment starts empty here, so appending with &= gives the text alone.
            vComentario(I) &= IIf(Valores(I) = 1, " high (<=10m)", " low (>10m) default")


            I += 1 ' 16
            Dim dPosicion As Double = 0

            ' dPosicion holds the longitude, then is reused for the latitude; each value is copied
            ' into Valores right after its call.
            vComentario(I) = BitToPosicion(strBit, Pos, CInt(vPos(I)), False, dPosicion, 4)
            Pos += vPos(I)
            Valores(I) = CStr(dPosicion)


            I += 1
            vComentario(I) = BitToPosicion(strBit, Pos, CInt(vPos(I)), True, dPosicion, 4)
            Pos += vPos(I)
            Valores(I) = CStr(dPosicion)

            I += 1 ' 18
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' 3600 and anything above it stay raw. Valid values are tenths of a degree, so a raw
            ' 1234 becomes 123.4.
            If Valores(I) = 3600 Then
                vComentario(I) = "   3600 (E10h) = Not available (default)"
            ElseIf Valores(I) > 3600 Then
                vComentario(I) = "   3601 - 4095 should not be used"
            Else
                Valores(I) = Valores(I) * 0.1
                vComentario(I) = " degree(s)"
            End If

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' 511 is the "not available" marker; every other value is shown unscaled, in whole
            ' degrees.
            vComentario(I) &= IIf(Valores(I) = 511, " not available (default)", " degree(s)")

            I += 1 ' Sec
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = "0 = Class B SOTDMA unit  1 = Class B 'CS' unit "


            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0 = No display available; Not capable of displaying Message 12 And 14", "1 = Equipped with integrated display displaying Message 12 And 14")

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0 = Not equipped with DSC function", "1 = Equipped with DSC function (dedicated Or time-shared)")

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0  = Capable of operating over the upper 525 kHz band of the marine band", "1  = Capable of operating over the whole marine band ")

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0 = No frequency management via Message 22 , operating on AIS1, AIS2 only", "1 = Frequency management via Message 22")


            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0 = Station operating in autonomous And continuous mode = default", "1 = Station operating in assigned mode")

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0 = RAIM Not In use = Default;", "1 = RAIM In use see Table 47")
            vComentario(I) &= " RAIM(Receiver autonomous integrity monitoring) flag Of electronic position fixing device; "
            ' 0 = RAIM not in use = default; 1 = RAIM in use 

            'Bit 150 = should be set to zero(0) for VDL messages
            'This bit corresponds to the Communications State, which is always present in position report from the ship stations.
            'Value:
            '0 = SOTDMA communication state follows 
            '1 = ITDMA communication state follows (always 1 for Class B/CS) 
            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = IIf(Valores(I) = 0, "0 = SOTDMA communication state follows", "1 = ITDMA communication state follows")
            vComentario(I) &= " (always '1' for Class-B 'CS')"


            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)


            I += 1
            Valores(I) = BitToText(strBit, Pos, vPos(I))
            Pos += vPos(I)
            ' "@" is the padding character of AIS six-bit text, so removing it trims unused
            ' trailing characters from the name.
            Valores(I) = Valores(I).Replace("@", "")

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            ' Values from 1 to 99 are looked up in the ship type table. A value above 255 matches
            ' no branch, so its comment stays empty.
            If Valores(I) = 0 Then
                vComentario(I) = "0 = not available or no ship = default"
            ElseIf Valores(I) >= 1 And Valores(I) <= 99 Then
                vComentario(I) = mvarTypeOfShips(Valores(I))
            ElseIf Valores(I) >= 100 And Valores(I) <= 199 Then
                vComentario(I) = "100-199 = reserved, for regional use"
            ElseIf Valores(I) >= 200 And Valores(I) <= 255 Then
                vComentario(I) = "200-255 = reserved, for future use"
            End If

            I += 1 : Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = "Meters"

            I += 1 : Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = "Meters"

            I += 1 : Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = "Meters"

            I += 1 : Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)
            vComentario(I) = "Meters"


            I += 1 : Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            ' There are sixteen labels, indexed 0 to 15 to match the raw value.
            Dim vTipoDispositivo = New String() {"Undefined (default)", "GPS", "GLONASS", "combined GPS/GLONASS",
                                                 "Loran-C", "Chayka", "integrated navigation system", "surveyed",
                                                 "Galileo", "not used", "not used", "not used", "not used",
                                                 "not used", "not used", "internal GNSS"}

            ' A value above 15 has no label, and its comment stays empty.
            If Valores(I) <= 15 Then vComentario(I) = vTipoDispositivo(CInt(Valores(I)))

            I += 1
            ' Unlike the other two text fields, this one is kept with its "@" padding.
            Valores(I) = BitToText(strBit, Pos, vPos(I))
            Pos += vPos(I)


            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1
            Valores(I) = BitToInt(strBit, Pos, vPos(I))
            Pos += vPos(I)

            I += 1
            Valores(I) = BitToText(strBit, Pos, vPos(I))
            Pos += vPos(I)
            Valores(I) = Valores(I).Replace("@", "")

            I += 1

            '*****************************************************************************

            For I = 0 To vResaltado.Length - 1
                ' Every row is marked for highlighting, whatever its value.
                vResaltado(I) = True
            Next

            ' The two branches differ only in their insertion indices, which are one higher when
            ' Incluir_Nombre returns True. Within each branch the calls are listed with ascending
            ' indices, so reordering them would move the headers.
            If Incluir_Nombre(vTextos, Valores, vComentario, strMMSI, 3, vResaltado) Then
                ' The paired id read outside the width table is shown as its own row, placed ahead
                ' of the message 6 section header.
                Insertar_Fila(vTextos, Valores, vComentario, "ID msg", IdMsgEmparejado, "", 10)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 6-MSM ", "--------------", "", 11)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 18 ", "--------------", "", 17)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 19 ", "--------------", "", 34)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 24 ", "--------------", "", 43)
            Else
                Insertar_Fila(vTextos, Valores, vComentario, "ID msg", IdMsgEmparejado, "", 9)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 6-MSM ", "--------------", "", 10)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 18 ", "--------------", "", 16)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 19 ", "--------------", "", 33)
                Insertar_Fila(vTextos, Valores, vComentario, " PARTE MSG 24 ", "--------------", "", 42)
            End If

            ' The length passed here is after padding, so it is never below 504 even when the
            ' received payload was shorter.
            Procesar_Trama_NMEA(strNMEA, vTextos, Valores, vComentario, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, Valores, vComentario, vResaltado, AbrirVentana, strTitulo, False)

            Return ""

        Catch ex As Exception
            If AbrirVentana Then
                ' When the window is being shown, the error goes to a box and the function still
                ' returns "", so the caller cannot tell success from failure by the return value.
                MsgBox(ex.Message & " " & "[ind=" & CStr(I) & "]", MsgBoxStyle.Critical)
            Else
                Return ex.Message & " " & "[ind=" & CStr(I) & "]"
            End If
            Return ""
        End Try
    End Function

#End Region


End Module
End Namespace
