' Decodes binary AIS message 6 payloads in two layouts into parallel arrays of labels, raw values
' and readable texts, then passes them to shared helpers for naming, NMEA details and the detail
' window. Each decoder walks the bit string with a running offset and reads each fixed field with
' BitToInt, using widths from vPos, so the widths must be in field order. The DAC 990 layout ends
' in comma-separated text whose items are hex numbers, a packed mode and gain byte, and
' coordinates, and HexToBits serves the packed byte. Both decoders return an empty string on
' success and return the error text only when no window is to be opened.
Imports System.Text

Namespace BraviZa
Partial Module ModTramaAIS

    ''' <summary>
    ''' Slots for values, texts and commit flags are sized from vPos, so vPos needs at least 20
    ''' entries for the indexes used below; fewer throws to the outer handler.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_SRB_DAC990_FI22(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String

        Try
            Const LONGITUD_TRAMA As Integer = 504
            Dim longitud_trama_real As Integer = strBit.Length

            ' Padding to 504 bits lets a short payload still be read field by field, with missing
            ' trailing bits read as zero bits.
            strBit = strBit.PadRight(LONGITUD_TRAMA, "0")

            Const nombre As String = "MESSAGE 6 SRB"

            ' Arrays are reference types, so vTextos is the caller's array, and any change the
            ' helpers make is seen by the caller.
            Dim vTextos = vTextosIn

            Dim vField(vPos.Length - 1) As String
            Dim vText(vPos.Length - 1) As String
            Dim vCommit(vPos.Length - 1) As Boolean


            'Vamos rellenando vFields, vTextos y vCommit
            Dim startFrom As Integer = 0
            'Message ID
            vField(0) = BitToInt(strBit, startFrom, vPos(0))
            ' Each width in vPos is a string converted to Integer when added, so a non-numeric
            ' width fails the whole message.
            startFrom += vPos(0)
            'Repeat indicator
            vField(1) = BitToInt(strBit, startFrom, vPos(1))
            startFrom += vPos(1)
            vText(1) = IIf(vField(1) = 3, "Do not repeat", "Repeatable")
            'Source ID
            vField(2) = BitToInt(strBit, startFrom, vPos(2))
            startFrom += vPos(2)
            ' Source IDs are shown as nine digits, so 2112345 becomes "002112345".
            vField(2) = vField(2).ToString.PadLeft(9, "0")
            'Acknowledge
            vField(3) = BitToInt(strBit, startFrom, vPos(3))
            startFrom += vPos(3)

            'DAC-fi
            vField(4) = BitToInt(strBit, startFrom, vPos(4))
            startFrom += vPos(4)
            'A
            vField(5) = BitToInt(strBit, startFrom, vPos(5))
            startFrom += vPos(5)
            vText(5) = IIf(vField(5) = 0, " no retransmit (default)", "retransmitted")
            'B
            vField(6) = BitToInt(strBit, startFrom, vPos(6))
            startFrom += vPos(6)
            'C
            vField(7) = BitToInt(strBit, startFrom, vPos(7))
            startFrom += vPos(7)
            'D
            vField(8) = BitToInt(strBit, startFrom, vPos(8))
            startFrom += vPos(8)
            'E
            vField(9) = BitToInt(strBit, startFrom, vPos(9))
            startFrom += vPos(9)
            'F
            vField(10) = BitToInt(strBit, startFrom, vPos(10))
            startFrom += vPos(10)
            'G
            vField(11) = BitToInt(strBit, startFrom, vPos(11))
            startFrom += vPos(11)
            vField(11) = vField(11).ToString.PadLeft(9, "0")

            'Mensaje largo
            vField(12) = BitToInt(strBit, startFrom, vPos(12))
            startFrom += vPos(12)

            ' Everything after the fixed header is read as 8-bit text, including any bits added by
            ' the padding.
            Dim Trama As String = strBit.Substring(startFrom)

            Dim vDecodificacion_radar() As String = Split(BitToString_8(strBit, startFrom, Trama.Length), ",")

            ' Growing the split result to 11 items lets a short reply use indexes 0 to 10 without
            ' errors; absent items are Nothing.
            ReDim Preserve vDecodificacion_radar(10)


            vField(13) = Mid(vDecodificacion_radar(0), 2)

            Try
                vField(14) = vDecodificacion_radar(1)
                ' The second item is hex and is shown in decimal, so "1F" gives 31; a missing or
                ' non-hex item gives an error text instead of failing the message.
                vText(14) = Integer.Parse(vField(14), Globalization.NumberStyles.HexNumber).ToString()
            Catch ex As Exception
                vText(14) = "ERROR: Conversion error: " & ex.Message
            End Try
            vField(15) = vDecodificacion_radar(2)
            ' Condensed Radar Video Data (1 byte = 2 Chars)
            Dim bytesOperation, bytesGain As Byte
            Dim Data_Intensity As Single
            Try
                Dim Operation_Mode_Intensity As String = HexToBits(vField(15))
                ' The first two bits are the operation mode and the rest are the gain. For "C5"
                ' the bits are 11000101, so the mode is 3 and the gain is 5, giving an intensity
                ' of 5 × 1.56 + 1.56 = 9.36. A gain of 0 gives 0, and more than eight gain bits
                ' overflow the Byte and reach the catch.
                bytesOperation = Convert.ToByte(Operation_Mode_Intensity.Substring(0, 2), 2)
                vText(15) = "Operation Mode= " & bytesOperation

                bytesGain = Convert.ToByte(Operation_Mode_Intensity.Substring(2), 2)
                Data_Intensity = 0.0
                If bytesGain = 0 Then
                    Data_Intensity = 0
                Else
                    Data_Intensity = bytesGain * 1.56F + 1.56F
                End If
                vText(15) += ", Intensity= " & Data_Intensity
            Catch ex As Exception
                ' If the mode was already written, the note follows it, as in "Operation Mode= 3
                ' (Conversion error)".
                vText(15) += " (Conversion error)"
            End Try

            Try
                vField(16) = vDecodificacion_radar(3)
                vText(16) = Integer.Parse(vField(16), Globalization.NumberStyles.HexNumber).ToString()
            Catch ex As Exception
                vText(16) = "ERROR: Conversion error: " & ex.Message
            End Try
            ' A missing voltage item leaves only " V".
            vField(17) = vDecodificacion_radar(4) & " V"
            vField(18) = vDecodificacion_radar(5)
            ' Two-digit degrees followed by minutes, so "4512.34" becomes "45º 12.34". CInt drops
            ' leading zeros, and a non-numeric prefix throws to the outer handler, which fails the
            ' whole message. A missing field or one of 3 characters or fewer gives empty text.
            vText(18) = If(Len(vField(18)) > 3, CInt(vField(18).Substring(0, 2)) & "º " & vField(18).Substring(2), "")
            vField(19) = vDecodificacion_radar(6)
            ' Three-digit degrees, so "00312.5" becomes "3º 12.5". A missing field or one of 4
            ' characters or fewer gives empty text.
            vText(19) = If(Len(vField(19)) > 4, CInt(vField(19).Substring(0, 3)) & "º " & vField(19).Substring(3), "")

            For i = 0 To vCommit.Length - 1
                vCommit(i) = True
            Next

            Incluir_Nombre(vTextos, vField, vText, vField(2), 3, Nothing)

            ' The length passed here is the padded length, at least 504, not the number of bits
            ' received.
            Procesar_Trama_NMEA(strNMEA, vTextos, vField, vText, strBit.Length)

            Abrir_Ventana_Detalles(nFila, vTextos, vField, vText, vCommit, AbrirVentana, nombre, False)

            Return ""

        Catch ex As Exception

            ' When a window is requested, the error goes to a message box and an empty string is
            ' returned.
            If AbrirVentana = True Then

                MsgBox(ex.Message, vbCritical)

            Else

                Return ex.Message

            End If

            Return ""

        End Try

    End Function


    ''' <summary>
    ''' Ignores vTextosIn and fills its own labels; the arrays start at 5001 slots and are cut down
    ''' to the 13 used.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_SRB_DAC11_FI11(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        'MSG 6 Slot Reservation Block DAC=11 FI=11 - Telegram 1 (Table A General)
        Try
            Const nombre As String = "MESSAGE 6 - 11-11"

            Dim vTextos(5000) As String
            Dim vField(5000) As String
            Dim vText(5000) As String
            Dim vCommit(5000) As Boolean

            'Motor de 6bits or nothing
            If IsNothing(vPos) Then
                ' Resize vPos array
                ReDim Preserve vPos(5000)
                ' vPos is passed ByVal, so this resized array is local and the caller's reference
                ' stays Nothing.
                For i As Integer = 0 To 8
                    vPos(i) = POS_MSG_06_SRB(i)
                Next
            End If
            'Vamos rellenando vFields, vTextos y vCommit
            Dim startFrom As Integer = 0
            'Message ID
            vTextos(0) = "Message ID"
            vField(0) = BitToInt(strBit, startFrom, vPos(0))
            startFrom += vPos(0)
            vText(0) = "MsM Format for AIS Aids to Navigation Monitoring Message"
            'Repeat indicator
            vTextos(1) = "Repeat Indicator"
            vField(1) = BitToInt(strBit, startFrom, vPos(1))
            startFrom += vPos(1)
            vText(1) = IIf(vField(1) = 3, "Do not repeat", "Repeatable")
            'Source ID
            vTextos(2) = "Source ID"
            vField(2) = BitToInt(strBit, startFrom, vPos(2))
            startFrom += vPos(2)
            vField(2) = vField(2).ToString.PadLeft(9, "0")
            'Sequence Number
            vTextos(3) = "Sequence Number"
            vField(3) = BitToInt(strBit, startFrom, vPos(3))
            startFrom += vPos(3)
            'Destination ID
            vTextos(4) = "Destination ID"
            vField(4) = BitToInt(strBit, startFrom, vPos(4))
            startFrom += vPos(4)

            vText(4) = "Destination ID"
            'Retransmit Flag
            vTextos(5) = "Retransmit Flag"
            vField(5) = BitToInt(strBit, startFrom, vPos(5))
            startFrom += vPos(5)
            vText(5) = IIf(vField(5) = 0, " no retransmit (default)", "retransmitted")
            'Spare
            vTextos(6) = "Spare"
            vField(6) = BitToInt(strBit, startFrom, vPos(6))
            startFrom += vPos(6)
            vText(6) = "Spare"
            'DAC
            vTextos(7) = "DAC"
            vField(7) = BitToInt(strBit, startFrom, vPos(7))
            startFrom += vPos(7)
            vText(7) = ""
            'FI
            vTextos(8) = "FI"
            vField(8) = BitToInt(strBit, startFrom, vPos(8))
            startFrom += vPos(8)
            vText(8) = "FI"

            'La parte del mensaje de respuesta
            vTextos(9) = "nPart"
            ' The whole part byte is kept as the value without moving the offset, then read again
            ' as two 4-bit halves shown as second/first. For example, bits 00010011 give the value
            ' 19 and the text "3/1".
            vField(9) = BitToInt(strBit, startFrom, 8)
            vText(9) = BitToInt(strBit, startFrom, 4)
            startFrom += 4
            vText(9) = BitToInt(strBit, startFrom, 4) & "/" & vText(9)
            startFrom += 4

            vField(10) = "CHAR"
            vText(10) = ""
            vField(11) = "HEX"
            vText(11) = ""
            vField(12) = "DEC"
            vText(12) = ""
            Dim tmpByte As Integer = 0
            ' Each remaining 8-bit group is added as a character, a two-digit hex value and a
            ' decimal value, each followed by a space, so 65 adds "A ", "41 " and "65 ". A group
            ' whose read throws is skipped silently.
            For z As Integer = startFrom To strBit.Length - 1 Step 8
                Try
                    tmpByte = BitToInt(strBit, z, 8)
                    vText(10) = vText(10) & Chr(tmpByte) & " "
                    vText(11) = vText(11) & Hex(tmpByte).ToString.PadLeft(2, "0") & " "
                    vText(12) = vText(12) & tmpByte.ToString() & " "
                Catch ex As Exception

                End Try
            Next
            ' Trimming to 13 entries passes only the filled slots to the helpers.
            ReDim Preserve vTextos(12), vField(12), vText(12), vCommit(12)

            For i = 0 To vCommit.Length - 1
                vCommit(i) = True
            Next
            Incluir_Nombre(vTextos, vField, vText, vField(2), 3, Nothing)
            Procesar_Trama_NMEA(strNMEA, vTextos, vField, vText, strBit.Length)

            Abrir_Ventana_Detalles(nFila, vTextos, vField, vText, vCommit, AbrirVentana, nombre, False)

            Return ""

        Catch ex As Exception

            If AbrirVentana = True Then

                MsgBox(ex.Message, vbCritical)

            Else

                Return ex.Message

            End If

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Expands each hex digit to four bits, so "A3" gives "10100011". A non-hex character or a
    ''' Nothing input returns the input unchanged.
    ''' </summary>
    Private Function HexToBits(HexIn As String) As String
        Try
            Dim result = New StringBuilder()
            For Each c As Char In HexIn
                result.Append(Convert.ToString(Convert.ToInt32(c, 16), 2).PadLeft(4, "0"))
            Next
            Return result.ToString()
        Catch ex As Exception
            Return HexIn
        End Try
    End Function


End Module
End Namespace
