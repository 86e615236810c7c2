Namespace BraviZa
Partial Module ModTramaAIS

    ''' <summary>
    ''' Decodes two AIS binary message layouts into parallel rows of labels, values and unit texts,
    ''' then hands them to the shared display path. Both functions read fixed-width fields in
    ''' sequence and advance PosAIS by each width in vPos, so vPos must list the widths in the order
    ''' the fields are read. Each function pads the user ID at index 2 to nine digits and passes it
    ''' to Incluir_Nombre. It then calls Procesar_Trama_NMEA and Abrir_Ventana_Detalles in that
    ''' order, with every row highlighted. ProcesarTrama_MSG_12 ends with a free-text field, while
    ''' the other function lays out a variable number of rows and dumps the payload byte by byte. On
    ''' an exception, if the window was requested the message goes to a dialog and an empty string
    ''' is returned; otherwise the message text is returned.
    ''' </summary>
    Private Function ProcesarTrama_MSG_12(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try

            Dim nombreMensaje As String = "MESSAGE 12"
            Dim vTextos() As String = vTextosIn
            Dim vValores(vPos.Length - 1) As String
            Dim vUnidades(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean
            Dim PosAIS As Integer = 0

            '#1 Type 1 - 6 
            vValores(0) = BitToInt(strBit, PosAIS, vPos(0))
            PosAIS = PosAIS + vPos(0)

            '#2 Repeat Indicator 7 - 8 
            vUnidades(0) = "Meteo Aids to Navigation Report"
            vValores(1) = BitToInt(strBit, PosAIS, vPos(1))
            PosAIS = PosAIS + vPos(1)
            vUnidades(1) = IIf(vValores(1) = 3, "Do not repeat", "Repeatable")

            '#3 User ID 9 - 38
            vValores(2) = BitToInt(strBit, PosAIS, vPos(2))
            PosAIS = PosAIS + vPos(2)
            vValores(2) = vValores(2).ToString.PadLeft(9, "0")

            '#4 Sequence Number 39 – 40
            vValores(3) = BitToInt(strBit, PosAIS, vPos(3))
            PosAIS = PosAIS + vPos(3)

            '#5 Destination ID    41 – 70
            vValores(4) = BitToInt(strBit, PosAIS, vPos(4))
            PosAIS = PosAIS + vPos(4)

            '#6 Retransmit flag 71
            vValores(5) = BitToInt(strBit, PosAIS, vPos(5))
            PosAIS = PosAIS + vPos(5)
            vUnidades(5) = IIf(vValores(5) = 0, " no retransmit (default)", "retransmitted")

            '#7 Spare  72
            vValores(6) = BitToInt(strBit, PosAIS, vPos(6))
            PosAIS = PosAIS + vPos(6)

            '#8 Text 73-1008
            vValores(7) = BitToText(strBit, PosAIS, -1)
            ' The text is read last, after all fixed fields, with -1 passed to BitToText as its
            ' length, and every "@" in the result is removed before display.
            vValores(7) = vValores(7).Replace("@", "")

            For i As Integer = 0 To vResaltado.Length - 1
                vResaltado(i) = True
            Next

            Incluir_Nombre(vTextos, vValores, vUnidades, vValores(2), 3, Nothing)

            Procesar_Trama_NMEA(strNMEA, vTextos, vValores, vUnidades, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vValores, vUnidades, vResaltado, AbrirVentana, nombreMensaje, False)

            ProcesarTrama_MSG_12 = ""

        Catch ex As Exception

            If AbrirVentana = True Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message
            End If
            Return ""

        End Try
    End Function


    ''' <summary>
    ''' Decodes the ocean-data binary message. Its header has the same fields as message 12 plus
    ''' DAC, FI and a fragment number. The remaining payload is shown as three rows of characters,
    ''' hex bytes and decimal bytes, and a decoded summary row is added only when the fragment
    ''' number is 1.
    ''' </summary>
    Private Function ProcesarTrama_MSG_06_MSM_DAC1_FI60(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try

            Dim nombreMensaje As String = "MESSAGE 6 OCEAN"
            Dim vTextos() As String = vTextosIn
            Dim vValores(vPos.Length - 1) As String
            Dim vUnidades(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean


            ' Room for up to 101 rows is reserved because the row count depends on the payload;
            ' ReDim Preserve allocates new arrays, so later writes to vTextos do not reach the
            ' caller's vTextosIn, and all four arrays are trimmed back at the end.
            ReDim Preserve vTextos(100)
            ReDim Preserve vValores(100)
            ReDim Preserve vUnidades(100)
            ReDim Preserve vResaltado(100)

            Dim PosAIS As Integer = 0

            '#1 Type 1 - 6 
            vValores(0) = BitToInt(strBit, PosAIS, vPos(0))
            PosAIS = PosAIS + vPos(0)

            '#2 Repeat Indicator 7 - 8 
            vUnidades(0) = "Meteo Aids to Navigation Report"
            vValores(1) = BitToInt(strBit, PosAIS, vPos(1))
            PosAIS = PosAIS + vPos(1)
            vUnidades(1) = IIf(vValores(1) = 3, "Do not repeat", "Repeatable")

            '#3 User ID 9 - 38
            vValores(2) = BitToInt(strBit, PosAIS, vPos(2))
            PosAIS = PosAIS + vPos(2)
            vValores(2) = vValores(2).ToString.PadLeft(9, "0")

            '#4 Sequence Number 39 – 40
            vValores(3) = BitToInt(strBit, PosAIS, vPos(3))
            PosAIS = PosAIS + vPos(3)

            '#5 Destination ID    41 – 70
            vValores(4) = BitToInt(strBit, PosAIS, vPos(4))
            PosAIS = PosAIS + vPos(4)

            '#6 Retransmit flag 71
            vValores(5) = BitToInt(strBit, PosAIS, vPos(5))
            PosAIS = PosAIS + vPos(5)
            vUnidades(5) = IIf(vValores(5) = 0, " no retransmit (default)", "retransmitted")

            '#7 Spare  72
            vValores(6) = BitToInt(strBit, PosAIS, vPos(6))
            PosAIS = PosAIS + vPos(6)

            '#8 Designated Area Code. The MSM is independent of ITU administrative regions or conventions. 1 for Global Administrations  73-84:
            vValores(7) = BitToInt(strBit, PosAIS, vPos(7))
            PosAIS = PosAIS + vPos(7)

            '#9 Function Identifier 85-90
            vValores(8) = BitToInt(strBit, PosAIS, vPos(8))
            PosAIS = PosAIS + vPos(8)

            '#10 Fragment Number (nPart) 91-94 (Subtype = 1)
            vValores(9) = BitToInt(strBit, PosAIS, vPos(9))
            PosAIS = PosAIS + vPos(9)

            Dim tipoFragmento As Integer = vValores(9)
            Dim iBodyText As Integer = 10

            ' Fragment numbers 0 and 1 start the byte rows at index 10; 255 first adds an nPart
            ' row and a Packet Id row, consuming 24 bits; any other value adds no rows.
            Select Case tipoFragmento
                Case 0, 1
                    iBodyText = 10
                Case 255
                    vTextos(iBodyText) = "nPart"
                    ' The same 8 bits are read whole as the value and then as two 4-bit halves, so
                    ' PosAIS advances only by the two 4-bit steps.
                    vValores(iBodyText) = BitToInt(strBit, PosAIS, 8)
                    vUnidades(iBodyText) = BitToInt(strBit, PosAIS, 4)
                    PosAIS = PosAIS + 4

                    ' The second half is written before the slash, so halves 2 then 3 show as
                    ' "3/2".
                    vUnidades(iBodyText) = BitToInt(strBit, PosAIS, 4) & "/" & vUnidades(iBodyText)
                    PosAIS = PosAIS + 4
                    iBodyText = iBodyText + 1

                    vTextos(iBodyText) = "Packet Id"
                    vValores(iBodyText) = BitToInt(strBit, PosAIS, 16)
                    PosAIS = PosAIS + 16
                    iBodyText = iBodyText + 1

            End Select

            ' CHAR, HEX and DEC rows take consecutive indices right after the header rows; their
            ' unit texts start empty and the byte loop below appends to them.
            vValores(iBodyText) = "CHAR"
            vUnidades(iBodyText) = ""
            Dim CharPos As Integer
            CharPos = iBodyText
            iBodyText = iBodyText + 1

            vValores(iBodyText) = "HEX"
            vUnidades(iBodyText) = ""
            Dim HexPos As Integer
            HexPos = iBodyText
            iBodyText = iBodyText + 1

            vValores(iBodyText) = "DEC"
            vUnidades(iBodyText) = ""
            Dim DecPos As Integer
            DecPos = iBodyText
            iBodyText = iBodyText + 1


            Dim decChar As Integer = 0
            Dim MSG06Array() As Byte
            ReDim Preserve MSG06Array(8)
            Dim xx As Integer = 0
            ' Each step reads one payload byte, from PosAIS to the end of the bit string, and
            ' appends it to all three rows followed by a space, with hex padded to two digits,
            ' e.g. 10 gives "0A ".
            For i = PosAIS To strBit.Length - 1 Step 8  'message 6

                ' A read that throws is skipped, so that byte is missing from all three rows and
                ' from MSG06Array.
                Try
                    decChar = BitToInt(strBit, i, 8)
                    vUnidades(CharPos) = vUnidades(CharPos) & Chr(decChar) & " "
                    vUnidades(HexPos) = vUnidades(HexPos) & Hex(decChar).ToString.PadLeft(2, "0") & " "
                    vUnidades(DecPos) = vUnidades(DecPos) & decChar & " "

                    ' Only the first nine bytes are kept for the summary; with fewer bytes the
                    ' remaining entries stay 0.
                    If xx < 9 Then
                        MSG06Array(xx) = decChar
                        xx = xx + 1
                    End If

                Catch ex As Exception

                End Try
            Next

            If tipoFragmento = 1 Then

                ' Bytes 5 to 8 form a big-endian 32-bit number, e.g. bytes 0, 0, 1, 0 give 256.
                Dim value_Date As Long = CLng(MSG06Array(5)) * 256 * 256 * 256 + CLng(MSG06Array(6)) * 256 * 256 + MSG06Array(7) * 256 + MSG06Array(8)
                Dim FechabyTrama = value_Date.ToString.PadLeft(10, "0")
                ' The number is padded to ten digits and split into five two-digit groups as
                ' "aa/bb/cc dd:ee", e.g. 1234567890 becomes "12/34/56 78:90".
                FechabyTrama = FechabyTrama.Substring(0, 2) & "/" & FechabyTrama.Substring(2, 2) & "/" & FechabyTrama.Substring(4, 2) & " " & FechabyTrama.Substring(6, 2) & ":" & FechabyTrama.Substring(8, 2)

                ' The summary goes in the row just after DEC: byte 0 is IdTrama, while bytes 1-2
                ' and 3-4 are big-endian 16-bit values, e.g. bytes 1 and 4 give 260.
                vUnidades(iBodyText) = "IdTrama=" & MSG06Array(0) & ",   Id_Estación=" & (MSG06Array(1) * 256 + MSG06Array(2)) & ",   nPaq=" & (MSG06Array(3) * 256 + MSG06Array(4)) & ",   Fecha=" & FechabyTrama
            Else
                ' Without the summary row, DEC is the last row kept.
                iBodyText = DecPos
            End If

            ' Trimming to iBodyText drops the unused reserved slots, so only decoded rows reach
            ' the display calls.
            ReDim Preserve vTextos(iBodyText)
            ReDim Preserve vValores(iBodyText)
            ReDim Preserve vUnidades(iBodyText)
            ReDim Preserve vResaltado(iBodyText)

            For iVars = 0 To vResaltado.Length - 1 : vResaltado(iVars) = True : Next

            Incluir_Nombre(vTextos, vValores, vUnidades, vValores(2), 3, Nothing)

            Procesar_Trama_NMEA(strNMEA, vTextos, vValores, vUnidades, strBit.Length)
            Abrir_Ventana_Detalles(nFila, vTextos, vValores, vUnidades, vResaltado, AbrirVentana, nombreMensaje, False)

            ProcesarTrama_MSG_06_MSM_DAC1_FI60 = ""

        Catch ex As Exception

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
