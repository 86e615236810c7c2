' Decodes the binary payload of an AIS message 6 carrying DAC 1, FI 50, SID 1 (MsM monitoring data
' for aids to navigation) one field at a time. A single bit cursor, iCont, walks strBit and is
' advanced by the width held in vPos for each field. Each decoded value goes into vCampo and its
' readable meaning into vTexto, at the same index. Once the last field is read, the arrays go to
' the name lookup, then to the NMEA processing and finally to the details window, in that order.
' The function returns an empty string unless an error is caught while no window is to be opened.
Namespace BraviZa
Partial Module ModTramaAIS


#Region "Procesar Trama MSG_06 --> MsM (FI=50 SID=1)"
    Private Function ProcesarTrama_MSG_06_MSM_DAC1_FI50_SID1(ByVal nFila As Integer, ByVal Tipo As Integer, ByVal strNMEA As String, ByVal strBit As String, ByVal vTextosIn() As String, ByVal vPos() As String, ByVal AbrirVentana As Boolean) As String
        Try
            'https://www.navcen.uscg.gov/pdf/AIS/AISGuide.pdf
            'https://gpsd.gitlab.io/gpsd/AIVDM.html#_aid_to_navigation_report_msg_21

            Dim strTexto As String = "MESSAGE 6 MSM"
            ' Arrays are reference types, so vTextos is the caller's vTextosIn array itself, not a
            ' copy.
            Dim vTextos() As String = vTextosIn
            ' All three arrays are sized from vPos, and indices up to 24 are used below, so vPos
            ' needs at least 25 widths. With fewer, the IndexOutOfRangeException is handled by the
            ' Catch block.
            Dim vCampo(vPos.Length - 1) As String
            Dim vTexto(vPos.Length - 1) As String
            Dim vResaltado(vPos.Length - 1) As Boolean
            Dim iCont As Integer = 0

            'Message Header:
            vCampo(0) = BitToInt(strBit, iCont, vPos(0))                                                        'MessageID, DBN 6, Pos 1-6                
            iCont += vPos(0)
            vTexto(0) = "(DAC1, FI50, SID1) / MsM Format for AIS Aids to Navigation Monitoring Message"

            vCampo(1) = BitToInt(strBit, iCont, vPos(1))                              'Repeat Indicator, DBN 7, Length 02, Pos 7-8                
            iCont += vPos(1)
            vTexto(1) = IIf(CDbl(vCampo(1)) = 3, "Do not repeat", "Repeatable")

            'Source MMSI, DBN 8, Pos 9-38
            vCampo(2) = BitToInt(strBit, iCont, vPos(2))
            iCont += vPos(2)
            ' Left-pads the MMSI to nine digits, so 2470001 becomes "002470001".
            vCampo(2) = vCampo(2).ToString.PadLeft(9, "0")

            'Destination MMSI
            vCampo(3) = BitToInt(strBit, iCont, vPos(3))
            iCont += vPos(3)

            vCampo(4) = BitToInt(strBit, iCont, vPos(4))                                                        'Sequence Number
            iCont += vPos(4)

            vCampo(5) = BitToInt(strBit, iCont, vPos(5))                           'Retransmit flag
            iCont += vPos(5)
            vTexto(5) = IIf(CDbl(vCampo(5)) = 0, " no retransmit (default)", "retransmitted")

            vCampo(6) = BitToInt(strBit, iCont, vPos(6))                                                        'Spare
            iCont += vPos(6)

            vCampo(7) = BitToInt(strBit, iCont, vPos(7))                        'Day of the month UTC
            iCont += vPos(7)

            vCampo(8) = BitToInt(strBit, iCont, vPos(8))                        'Hour of the day UTC
            iCont += vPos(8)

            vCampo(9) = BitToInt(strBit, iCont, vPos(9))                        'Minute of the day UTC
            iCont += vPos(9)

            Dim dblValor As Double = 0
            ' vCampo(10) takes whatever dblValor holds after this call, while vTexto(10) keeps the
            ' returned text.
            vTexto(10) = BitToPosicion(strBit, iCont, vPos(10), False, dblValor, 4)       'Longitude, (En cada pasada, le añado 4 ceros a la derecha necesarios para el algoritmo)
            iCont += vPos(10)
            vCampo(10) = dblValor

            ' Reset so that the latitude never starts from the longitude's value.
            dblValor = 0
            vTexto(11) = BitToPosicion(strBit, iCont, vPos(11), True, dblValor, 4)        'Latitude, (En cada pasada, le añado 4 ceros a la derecha necesarios para el algoritmo)
            iCont += vPos(11)
            vCampo(11) = dblValor

            vCampo(12) = BitToInt(strBit, iCont, vPos(12))
            iCont += vPos(12)
            ' The raw count is in 0.05 V steps, so a raw value of 240 becomes 12 and is then
            ' formatted with two decimals as 12.00. The decimal separator depends on the current
            ' culture.
            vCampo(12) = CDbl(vCampo(12)) * 0.05
            vCampo(12) = FormatNumber(vCampo(12), 2)
            vTexto(12) = "0.05 to 36V, 0.05V steps"

            vCampo(13) = BitToInt(strBit, iCont, vPos(13))
            iCont += vPos(13)
            vCampo(13) = CDbl(vCampo(13)) * 0.05
            vCampo(13) = FormatNumber(vCampo(13), 2)
            vTexto(13) = "0.05 to 36V, 0.05V steps"

            vCampo(14) = BitToInt(strBit, iCont, vPos(14))
            iCont += vPos(14)
            vCampo(14) = CDbl(vCampo(14)) * 0.05
            vCampo(14) = FormatNumber(vCampo(14), 2)
            vTexto(14) = "0.05 to 36V, 0.05V steps"

            vCampo(15) = BitToInt(strBit, iCont, vPos(15))
            iCont += vPos(15)
            vCampo(15) = CDbl(vCampo(15)) * 0.05
            vCampo(15) = FormatNumber(vCampo(15), 2)
            vTexto(15) = "0.05 to 36V, 0.05V steps"

            vCampo(16) = BitToInt(strBit, iCont, vPos(16))
            iCont += vPos(16)
            vCampo(16) = CDbl(vCampo(16)) * 0.05
            vCampo(16) = FormatNumber(vCampo(16), 2)
            vTexto(16) = "0.05 to 36V, 0.05V steps"

            vCampo(17) = BitToInt(strBit, iCont, vPos(17))
            iCont += vPos(17)
            vCampo(17) = CDbl(vCampo(17)) * 0.05
            vCampo(17) = FormatNumber(vCampo(17), 2)
            vTexto(17) = "0.05 to 36V, 0.05V steps"

            vCampo(18) = BitToInt(strBit, iCont, vPos(18))
            iCont += vPos(18)
            vCampo(18) = CDbl(vCampo(18)) * 0.05
            vCampo(18) = FormatNumber(vCampo(18), 2)
            vTexto(18) = "0.05 to 36V, 0.05V steps"

            vCampo(19) = BitToInt(strBit, iCont, vPos(19))
            iCont += vPos(19)
            vCampo(19) = CDbl(vCampo(19)) * 0.05
            vCampo(19) = FormatNumber(vCampo(19), 2)
            vTexto(19) = "0.05 to 36V, 0.05V steps"

            ' The status field holds three subfields at fixed offsets of 0, 2 and 4 bits from the
            ' cursor: Racon (2 bits), Light (2 bits) and Health (1 bit). iCont is only advanced
            ' afterwards, by vPos(20).
            Dim strValor As String = BitToInt(strBit, iCont, 2)                     'Racon status
            ' vCampo(20) gathers the raw codes, and vTexto(20) gathers the wording for the same
            ' codes.
            vCampo(20) = "Racon status=" & strValor & ", "
            vTexto(20) = "Racon status="
            If CDbl(strValor) = 0 Then vTexto(20) = vTexto(20) & "no RACON installed, "
            If CDbl(strValor) = 1 Then vTexto(20) = vTexto(20) & "RACON Not monitored, "
            If CDbl(strValor) = 2 Then vTexto(20) = vTexto(20) & "RACON operational, "
            If CDbl(strValor) = 3 Then vTexto(20) = vTexto(20) & "RACON Error, "

            strValor = BitToInt(strBit, iCont + 2, 2)                                   'Light status
            vCampo(20) = vCampo(20) & "Light status=" & strValor & ", "
            vTexto(20) = vTexto(20) & "Light status="
            If CDbl(strValor) = 0 Then vTexto(20) = vTexto(20) & "no light or no monitoring, "
            If CDbl(strValor) = 1 Then vTexto(20) = vTexto(20) & "Light ON, "
            If CDbl(strValor) = 2 Then vTexto(20) = vTexto(20) & "Light OFF, "
            If CDbl(strValor) = 3 Then vTexto(20) = vTexto(20) & "Light ERROR, "

            strValor = BitToInt(strBit, iCont + 4, 1)   'Health status
            vCampo(20) = vCampo(20) & "Health status=" & strValor & ""
            vTexto(20) = vTexto(20) & "Health status="
            If CDbl(strValor) = 0 Then vTexto(20) = vTexto(20) & "Good Health"
            If CDbl(strValor) = 1 Then vTexto(20) = vTexto(20) & "Alarm"

            ' Moves past the whole status field by its configured width, not by the 5 bits read
            ' above.
            iCont += vPos(20)

            ' The first character of the substring is labelled with the highest input number. For
            ' example, "1000" gives "In3=1,In2=0,In1=0,In0=0,", which keeps its trailing comma.
            ' Substring throws if strBit is too short, and the Catch block handles that.
            Dim vEntradas1() As Char = strBit.Substring(iCont, vPos(21)).ToCharArray                                    'Digital Input
            For i As Integer = 0 To vEntradas1.Length - 1
                ' vCampo(21) starts as Nothing. VB string concatenation treats that as empty, so
                ' the first pass does not fail.
                vCampo(21) += "In" & (vEntradas1.Length - i - 1) & "=" & vEntradas1(i) & ","
            Next
            vTexto(21) = "Digital Input: 0=Off, 1=On"
            iCont += vPos(21)

            Dim vEntradas2() As Char = strBit.Substring(iCont, vPos(22)).ToCharArray
            For i As Integer = 0 To vEntradas2.Length - 1
                vCampo(22) += "In" & (vEntradas2.Length - i - 1) & "=" & vEntradas2(i) & ","
            Next
            vTexto(22) = "Digital Input: 0=Off, 1=On"
            iCont += vPos(22)

            vCampo(23) = BitToInt(strBit, iCont, vPos(23))                                                                                  'Enables
            vTexto(23) = "0=On position, 1=Off position"
            iCont += vPos(23)

            vCampo(24) = BitToInt(strBit, iCont, vPos(24))                                                        'Spare
            iCont += vPos(24)

            ' Every field is marked for highlighting, with no exceptions.
            For i As Integer = 0 To vResaltado.Length - 1 : vResaltado(i) = True : Next

            ' Uses the zero-padded MMSI from vCampo(2), so the name lookup sees the nine-digit
            ' form.
            Incluir_Nombre(vTextos, vCampo, vTexto, vCampo(2), 3, Nothing) 'MMSI

            ' Passes the total payload length in bits, not the position the cursor reached.
            Procesar_Trama_NMEA(strNMEA, vTextos, vCampo, vTexto, strBit.Length)
            ' This must run last, because it shows the arrays after the name lookup and the NMEA
            ' processing have finished with them.
            Abrir_Ventana_Detalles(nFila, vTextos, vCampo, vTexto, vResaltado, AbrirVentana, strTexto, False)

            Return ""
        Catch ex As Exception
            ' With a window expected, the error is shown in a message box and the function falls
            ' through to return an empty string. Otherwise the error text itself becomes the
            ' result.
            If AbrirVentana = True Then
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Else
                Return ex.Message                            ' -> Devuelve el mensaje del error
            End If
            Return ""
        End Try
    End Function
#End Region
End Module
End Namespace
